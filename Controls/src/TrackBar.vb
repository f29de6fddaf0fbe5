' What the sliders mTrack.vTrackBar and hTrackBar.hTrackBar share: range (may be negative), value
' and the mouse rules. Pressing sets isScroll, dragging updates value before MouseMove is raised,
' MouseUp is raised with isScroll still set and clears it afterwards; setValue moves the thumb
' without raising anything.
Namespace Global.mTrack
    Public MustInherit Class TrackBarBase
        Inherits System.Windows.Forms.UserControl

        ''' <summary>True from a left press until the release has been handed to MouseUp.</summary>
        Public isScroll As Boolean
        Protected mMin As Integer = 0
        Protected mMax As Integer = 100
        Protected mValue As Integer = 0
        Protected Const Edge As Integer = 8

        Public Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property minValue() As Integer
            Get
                Return mMin
            End Get
            Set(ByVal v As Integer)
                If v <> mMin Then mMin = v : Me.Invalidate()
                setValue(mValue)
            End Set
        End Property

        Public Property maxValue() As Integer
            Get
                Return mMax
            End Get
            Set(ByVal v As Integer)
                If v <> mMax Then mMax = v : Me.Invalidate()
                setValue(mValue)
            End Set
        End Property

        Public ReadOnly Property value() As Integer
            Get
                Return mValue
            End Get
        End Property

        ''' <summary>Moves the thumb to v, kept within the range; repaints only on a change.</summary>
        Public Sub setValue(ByVal v As Integer)
            v = Math.Max(Math.Min(mMin, mMax), Math.Min(Math.Max(mMin, mMax), v))
            If v <> mValue Then
                mValue = v
                Me.Invalidate()
            End If
        End Sub

        ''' <summary>The value under the pointer at p.</summary>
        Protected MustOverride Function ValueAt(ByVal p As Point) As Integer

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                isScroll = True
                setValue(ValueAt(e.Location))
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso isScroll Then setValue(ValueAt(e.Location))
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso isScroll Then setValue(ValueAt(e.Location))
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left Then isScroll = False
        End Sub

        ''' <summary>Always opaque: the hosts set and refresh the slider from the parent's Paint.</summary>
        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            e.Graphics.Clear(If(Me.BackColor.A = 255, Me.BackColor, SystemColors.Control))
        End Sub
    End Class
End Namespace
