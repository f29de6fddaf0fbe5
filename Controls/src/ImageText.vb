' Icon-and-caption item of 007: settings buttons (ControlType 2, bmp = state icon), device rows
' (ControlType 1) and resolution cells (0), where bmp is the check mark or Nothing. A click hands
' ClickEvent the id for a device row, else the caption.
Namespace Global.ImageText
    Public Class ImageText
        Inherits System.Windows.Forms.UserControl

        Public ClickEvent As EventHandler
        Public id As Integer
        Public ControlType As Integer
        Private mBmp As Image
        Private mTxt As String = ""

        Public Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property bmp() As Image
            Get
                Return mBmp
            End Get
            Set(ByVal v As Image)
                If v IsNot mBmp Then
                    mBmp = v
                    Me.Invalidate()
                End If
            End Set
        End Property

        Public Property txt() As String
            Get
                Return mTxt
            End Get
            Set(ByVal v As String)
                If v <> mTxt Then
                    mTxt = v
                    Me.Invalidate()
                End If
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim s As Integer = Math.Max(1, Me.Height - 8)
            If mBmp IsNot Nothing Then g.DrawImage(mBmp, New Rectangle(4, (Me.Height - s) \ 2, s, s))
            ' Device names come from a fixed-size buffer: only the part before the first NUL is the name.
            Dim shown As String = If(mTxt, "")
            If shown.IndexOf(ChrW(0)) >= 0 Then shown = shown.Substring(0, shown.IndexOf(ChrW(0)))
            Using f As New StringFormat()
                f.LineAlignment = StringAlignment.Center
                f.Trimming = StringTrimming.EllipsisCharacter
                f.FormatFlags = StringFormatFlags.NoWrap
                Using b As New SolidBrush(Me.ForeColor)
                    g.DrawString(shown, Me.Font, b, New RectangleF(s + 8, 0, Math.Max(1, Me.Width - s - 10), Me.Height), f)
                End Using
            End Using
        End Sub

        Private Sub ImageText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            If ClickEvent IsNot Nothing Then ClickEvent.Invoke(If(ControlType = 1, CStr(id), mTxt), Nothing)
        End Sub
    End Class
End Namespace
