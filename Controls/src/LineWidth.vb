' Line-width row of the width panels (002 Board, 006, 007): a line LinWidth pixels thick and its
' number; a click hands the number to ClickEvent.
Namespace Global.LineWidth
    Public Class LineWidth
        Inherits System.Windows.Forms.UserControl

        Public ClickEvent As EventHandler
        Private mWidth As Integer = 1
        Private mSelect As Boolean
        Private painted As String

        Public Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property LinWidth() As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal v As Integer)
                mWidth = v
                NormalRefresh()
            End Set
        End Property

        ''' <summary>Shows the row of the chosen width highlighted.</summary>
        Public Property isSelect() As Boolean
            Get
                Return mSelect
            End Get
            Set(ByVal v As Boolean)
                mSelect = v
                NormalRefresh()
            End Set
        End Property

        Private Function State() As String
            Return mWidth & "|" & mSelect
        End Function

        ''' <summary>
        ''' Repaints only when the shown state is not the current one. The row is transparent, so
        ''' painting it paints the parent panel, whose Paint calls this again.
        ''' </summary>
        Public Sub NormalRefresh()
            If painted <> State() Then Me.Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            painted = State()
            Dim g As Graphics = e.Graphics
            If mSelect Then g.FillRectangle(Brushes.LightGreen, Me.ClientRectangle)
            Dim textW As Integer = 40
            Dim y As Integer = Me.Height \ 2
            Using p As New Pen(Me.ForeColor, Math.Max(1, mWidth))
                g.DrawLine(p, 8, y, Math.Max(9, Me.Width - textW - 8), y)
            End Using
            Using f As New StringFormat()
                f.Alignment = StringAlignment.Far
                f.LineAlignment = StringAlignment.Center
                Using b As New SolidBrush(Me.ForeColor)
                    g.DrawString(CStr(mWidth), Me.Font, b, New RectangleF(Me.Width - textW, 0, textW - 4, Me.Height), f)
                End Using
            End Using
        End Sub

        Private Sub LineWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            If ClickEvent IsNot Nothing Then ClickEvent.Invoke(CStr(mWidth), Nothing)
        End Sub
    End Class
End Namespace
