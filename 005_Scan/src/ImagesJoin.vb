''' <summary>
''' Moves the whole window when the user drags either of its two picture boxes with the left button,
''' and clears three check boxes on the Scan form when it closes. Both picture boxes share one drag
''' state: isdown gates movement between MouseDown and MouseUp, and fx, fy hold the last cursor
''' position. Each move event shifts the form by the cursor delta since the previous event. Before
''' moving, the form's position is checked against the primary screen's working area, and a form
''' past an edge is pushed back to that edge instead of moved.
''' </summary>
Public Class ImagesJoin
    ''' <summary>
    ''' True only between a left-button press and release on either picture box; MouseMove ignores
    ''' motion otherwise.
    ''' </summary>
    Dim isdown As Boolean = False
    ''' <summary>
    ''' Last cursor position in screen coordinates (Cursor.Position), not control coordinates, so
    ''' the delta stays right while the form moves under the pointer.
    ''' </summary>
    Dim fx As Integer, fy As Integer
    Private Sub ImagesJoin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Unchecks the Scan form's three check boxes whenever this window closes, whichever way it
        ' is closed.
        Scan.CheckBox水平.Checked = False
        Scan.CheckBox垂直.Checked = False
        Scan.CheckBox图像合并.Checked = False
    End Sub

    Private Sub ImagesJoin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isdown = True
            ' Starts the drag from the cursor's current screen position.
            fx = Cursor.Position.X
            fy = Cursor.Position.Y
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And Me.isdown Then
            ' Only one branch runs per event. If the form is past an edge it is snapped back and
            ' not moved, and fx, fy keep the old point, so the next in-bounds event applies the
            ' whole cursor offset built up meanwhile.
            If Me.Top < 0 Then
                Me.Top = 0
            ElseIf Me.Top > Screen.PrimaryScreen.WorkingArea.Height - Me.Height Then
                Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
            ElseIf Me.Left < 0 Then
                Me.Left = 0
            ElseIf Me.Left > Screen.PrimaryScreen.WorkingArea.Width - Me.Width Then
                Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
            Else
                ' Example: with fx 500 and the cursor now at 530, Left grows by 30. fx then
                ' becomes 530, so the next event adds only new motion.
                Me.Top += Cursor.Position.Y - fy
                Me.Left += Cursor.Position.X - fx
                fx = Cursor.Position.X
                fy = Cursor.Position.Y
            End If
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isdown = False
        End If
    End Sub

    ''' <summary>
    ''' Same drag handling as PictureBox1, sharing isdown, fx and fy, so a drag behaves the same
    ''' from either box.
    ''' </summary>
    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isdown = True
            fx = Cursor.Position.X
            fy = Cursor.Position.Y
        End If
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And Me.isdown Then
            If Me.Top < 0 Then
                Me.Top = 0
            ElseIf Me.Top > Screen.PrimaryScreen.WorkingArea.Height - Me.Height Then
                Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
            ElseIf Me.Left < 0 Then
                Me.Left = 0
            ElseIf Me.Left > Screen.PrimaryScreen.WorkingArea.Width - Me.Width Then
                Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
            Else
                Me.Top += Cursor.Position.Y - fy
                Me.Left += Cursor.Position.X - fx
                fx = Cursor.Position.X
                fy = Cursor.Position.Y
            End If
        End If
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isdown = False
        End If
    End Sub

    Private Sub ImagesJoin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

    End Sub

    Private Sub ImagesJoin_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

    End Sub

    Private Sub ImagesJoin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

    End Sub
End Class
