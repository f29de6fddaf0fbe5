' Line-type row of the type panels (002 Board, 006, 007): a sample of LinType (1 straight,
' 2 dashed, 3 arrow, 4 freehand) and its caption mStr; a click hands the type number to ClickEvent.
Namespace Global.LineType
    ''' <summary>
    ''' Draws a line sample for the type in LinType, puts the caption to its right, and fills the
    ''' whole row light green when isSelect is set. Each property setter stores its value and calls
    ''' NormalRefresh. NormalRefresh compares a text key made from the current state with the key
    ''' that the last OnPaint saved, so a setter that leaves the shown state unchanged causes no
    ''' repaint.
    ''' </summary>
    Public Class LineType
        Inherits System.Windows.Forms.UserControl

        Public ClickEvent As EventHandler
        Private mType As Integer = 1
        Private mText As String = ""
        Private mSelect As Boolean
        Private painted As String

        Public Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property LinType() As Integer
            Get
                Return mType
            End Get
            Set(ByVal v As Integer)
                mType = v
                NormalRefresh()
            End Set
        End Property

        Public Property mStr() As String
            Get
                Return mText
            End Get
            Set(ByVal v As String)
                mText = v
                NormalRefresh()
            End Set
        End Property

        ''' <summary>Shows the row of the chosen type highlighted.</summary>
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
        ''' Type, selection and caption are joined with "|" into one key, for example
        ''' "3|True|Arrow".
        ''' </summary>
        Private Function State() As String
            Return mType & "|" & mSelect & "|" & mText
        End Function

        ''' <summary>Repaints only when the shown state is not the current one (see LineWidth).</summary>
        Public Sub NormalRefresh()
            ' painted is Nothing until the first paint, and the key always contains "|", so the
            ' first call always invalidates.
            If painted <> State() Then Me.Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' The key is saved at paint time, so it describes what is on screen and not the last
            ' value that was set.
            painted = State()
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If mSelect Then g.FillRectangle(Brushes.LightGreen, Me.ClientRectangle)
            Dim x1 As Integer = 8
            ' The sample ends at 60% of the width, but at least 20 pixels after x1. A 100-wide row
            ' gives x2 = 60, and a 30-wide row gives 28.
            Dim x2 As Integer = Math.Max(x1 + 20, Me.Width * 6 \ 10)
            Dim y As Integer = Me.Height \ 2
            Using p As New Pen(Me.ForeColor, 2)
                Select Case mType
                    Case 2
                        p.DashStyle = Drawing2D.DashStyle.Dash
                        g.DrawLine(p, x1, y, x2, y)
                    Case 3
                        ' The shaft stops 6 pixels short of x2, so the filled head, 10 long and 12
                        ' high, covers its end.
                        g.DrawLine(p, x1, y, x2 - 6, y)
                        Using b As New SolidBrush(Me.ForeColor)
                            g.FillPolygon(b, New Point() {New Point(x2, y), New Point(x2 - 10, y - 6), New Point(x2 - 10, y + 6)})
                        End Using
                    Case 4
                        ' Freehand is a Bezier curve whose control points sit 2h above and below
                        ' the middle. With Height 24, h is 6, so they are 12 pixels off.
                        Dim h As Integer = Math.Max(2, Me.Height \ 4)
                        g.DrawBezier(p, New Point(x1, y), New Point(x1 + (x2 - x1) \ 3, y - 2 * h), New Point(x1 + 2 * (x2 - x1) \ 3, y + 2 * h), New Point(x2, y))
                    Case Else
                        g.DrawLine(p, x1, y, x2, y)
                End Select
            End Using
            Using f As New StringFormat()
                f.LineAlignment = StringAlignment.Center
                Using b As New SolidBrush(Me.ForeColor)
                    ' The caption starts 8 pixels after the sample, and its width is kept at 1 or
                    ' more on narrow rows.
                    g.DrawString(mText, Me.Font, b, New RectangleF(x2 + 8, 0, Math.Max(1, Me.Width - x2 - 8), Me.Height), f)
                End Using
            End Using
        End Sub

        Private Sub LineType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            If ClickEvent IsNot Nothing Then ClickEvent.Invoke(CStr(mType), Nothing)
        End Sub
    End Class
End Namespace
