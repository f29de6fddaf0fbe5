' Horizontal slider (camera properties in 007): left is minValue. Range, value and mouse rules are
' those of mTrack.TrackBarBase, as for mTrack.vTrackBar.
Namespace Global.hTrackBar
    Public Class hTrackBar
        Inherits Global.mTrack.TrackBarBase

        ''' <summary>
        ''' The pointer's x is mapped linearly onto the range across the track between the two Edge
        ''' margins, and the result is not clamped here because setValue does that. With width 210,
        ''' len is 194; for range -13 to -1 and x 105, (105-8)/194*12 is 6, so the value is -13+6 =
        ''' -7.
        ''' </summary>
        Protected Overrides Function ValueAt(ByVal p As Point) As Integer
            Dim len As Integer = Math.Max(1, Me.Width - 2 * Edge)
            Return mMin + CInt(Math.Round((p.X - Edge) / len * (mMax - mMin)))
        End Function

        ''' <summary>
        ''' This is the x of the thumb's centre. An empty range returns the left margin, which
        ''' avoids dividing by mMax - mMin = 0.
        ''' </summary>
        Private Function PosOf() As Integer
            If mMax = mMin Then Return Edge
            Return Edge + CInt((mValue - mMin) / (mMax - mMin) * (Me.Width - 2 * Edge))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim y As Integer = Me.Height \ 2
            Dim pos As Integer = PosOf()
            g.FillRectangle(Brushes.DarkGray, Edge, y - 2, Math.Max(1, Me.Width - 2 * Edge), 4)
            ' The blue part runs from the left margin to the thumb, so its length shows how far
            ' the value is above minValue.
            g.FillRectangle(Brushes.SteelBlue, Edge, y - 2, Math.Max(0, pos - Edge), 4)
            Dim r As New Rectangle(pos - 5, 6, 10, Math.Max(4, Me.Height - 12))
            g.FillRectangle(Brushes.White, r)
            g.DrawRectangle(Pens.DimGray, r)
        End Sub
    End Class
End Namespace
