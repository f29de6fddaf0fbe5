' Vertical slider (tool opacity in 002 Board, 006, 007): top is maxValue. Pressing sets isScroll,
' dragging updates value before MouseMove is raised, MouseUp is raised with isScroll still set and
' clears it afterwards; setValue moves the thumb without raising anything.
Namespace Global.mTrack
    Public Class vTrackBar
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

        Private Function ValueAt(ByVal y As Integer) As Integer
            Dim len As Integer = Math.Max(1, Me.Height - 2 * Edge)
            Return mMin + CInt(Math.Round((Me.Height - Edge - y) / len * (mMax - mMin)))
        End Function

        Private Function PosOf() As Integer
            If mMax = mMin Then Return Me.Height - Edge
            Return Me.Height - Edge - CInt((mValue - mMin) / (mMax - mMin) * (Me.Height - 2 * Edge))
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                isScroll = True
                setValue(ValueAt(e.Y))
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso isScroll Then setValue(ValueAt(e.Y))
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso isScroll Then setValue(ValueAt(e.Y))
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left Then isScroll = False
        End Sub

        ''' <summary>Always opaque: the hosts refresh the slider from the parent's Paint.</summary>
        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            e.Graphics.Clear(If(Me.BackColor.A = 255, Me.BackColor, SystemColors.Control))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim x As Integer = Me.Width \ 2
            Dim pos As Integer = PosOf()
            g.FillRectangle(Brushes.DarkGray, x - 2, Edge, 4, Math.Max(1, Me.Height - 2 * Edge))
            g.FillRectangle(Brushes.SteelBlue, x - 2, pos, 4, Math.Max(0, Me.Height - Edge - pos))
            Dim r As New Rectangle(6, pos - 5, Math.Max(4, Me.Width - 12), 10)
            g.FillRectangle(Brushes.White, r)
            g.DrawRectangle(Pens.DimGray, r)
        End Sub
    End Class
End Namespace
