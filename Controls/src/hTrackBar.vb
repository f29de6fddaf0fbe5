' Horizontal slider (camera properties in 007): left is minValue, ranges may be negative. Same rules
' as mTrack.vTrackBar: pressing sets isScroll, dragging updates value before MouseMove is raised,
' MouseUp is raised with isScroll still set and clears it afterwards; setValue raises nothing.
Namespace Global.hTrackBar
    Public Class hTrackBar
        Inherits System.Windows.Forms.UserControl

        ''' <summary>True from a left press until the release has been handed to MouseUp.</summary>
        Public isScroll As Boolean
        Private mMin As Integer = 0
        Private mMax As Integer = 100
        Private mValue As Integer = 0
        Private Const Edge As Integer = 8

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

        Private Function ValueAt(ByVal x As Integer) As Integer
            Dim len As Integer = Math.Max(1, Me.Width - 2 * Edge)
            Return mMin + CInt(Math.Round((x - Edge) / len * (mMax - mMin)))
        End Function

        Private Function PosOf() As Integer
            If mMax = mMin Then Return Edge
            Return Edge + CInt((mValue - mMin) / (mMax - mMin) * (Me.Width - 2 * Edge))
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                isScroll = True
                setValue(ValueAt(e.X))
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso isScroll Then setValue(ValueAt(e.X))
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso isScroll Then setValue(ValueAt(e.X))
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left Then isScroll = False
        End Sub

        ''' <summary>Always opaque: the host sets the slider from the parent's Paint.</summary>
        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            e.Graphics.Clear(If(Me.BackColor.A = 255, Me.BackColor, SystemColors.Control))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim y As Integer = Me.Height \ 2
            Dim pos As Integer = PosOf()
            g.FillRectangle(Brushes.DarkGray, Edge, y - 2, Math.Max(1, Me.Width - 2 * Edge), 4)
            g.FillRectangle(Brushes.SteelBlue, Edge, y - 2, Math.Max(0, pos - Edge), 4)
            Dim r As New Rectangle(pos - 5, 6, 10, Math.Max(4, Me.Height - 12))
            g.FillRectangle(Brushes.White, r)
            g.DrawRectangle(Pens.DimGray, r)
        End Sub
    End Class
End Namespace
