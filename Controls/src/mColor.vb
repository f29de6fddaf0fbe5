' Colour swatch of the colour panels (002 Board, 006, 007). The swatch is the control's BackColor,
' myColor its name; a click hands the name to ClickEvent.
Namespace Global.mColor
    Public Class mColor
        Inherits System.Windows.Forms.UserControl

        Public ClickEvent As EventHandler
        Public myColor As String = ""
        Private mSelect As Boolean
        Private painted As Boolean?

        Public Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>Shows the frame of the chosen colour.</summary>
        Public Property isSelect() As Boolean
            Get
                Return mSelect
            End Get
            Set(ByVal v As Boolean)
                mSelect = v
                NormalRefresh()
            End Set
        End Property

        ''' <summary>
        ''' Repaints only when the shown state is not the current one: the hosts call this from their
        ''' panel's Paint, so an unconditional repaint would never end.
        ''' </summary>
        Public Sub NormalRefresh()
            If painted Is Nothing OrElse painted.Value <> mSelect Then Me.Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            painted = mSelect
            Dim g As Graphics = e.Graphics
            If mSelect Then
                Using p As New Pen(Color.DimGray, 3)
                    g.DrawRectangle(p, 1, 1, Me.Width - 3, Me.Height - 3)
                End Using
                Using p As New Pen(Color.White, 1)
                    g.DrawRectangle(p, 4, 4, Me.Width - 9, Me.Height - 9)
                End Using
            Else
                g.DrawRectangle(Pens.Gray, 0, 0, Me.Width - 1, Me.Height - 1)
            End If
        End Sub

        Private Sub mColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            If ClickEvent IsNot Nothing Then ClickEvent.Invoke(myColor, Nothing)
        End Sub
    End Class
End Namespace
