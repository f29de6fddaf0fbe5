' Vertical slider (tool opacity in 002 Board, 006, 007): top is maxValue. Range, value and mouse
' rules are those of mTrack.TrackBarBase.
Namespace Global.mTrack
    Public Class vTrackBar
        Inherits TrackBarBase

        ''' <summary>
        ''' The value is measured upward from the bottom margin, so a smaller Y gives a larger
        ''' value. With height 127, len is 111; y 119 gives minValue, and y -50 gives 169/111*100,
        ''' about 152, which setValue clamps to 100.
        ''' </summary>
        Protected Overrides Function ValueAt(ByVal p As Point) As Integer
            Dim len As Integer = Math.Max(1, Me.Height - 2 * Edge)
            Return mMin + CInt(Math.Round((Me.Height - Edge - p.Y) / len * (mMax - mMin)))
        End Function

        ''' <summary>
        ''' This is the y of the thumb's centre, counted down from the top. An empty range puts the
        ''' thumb at the bottom margin instead of dividing by zero.
        ''' </summary>
        Private Function PosOf() As Integer
            If mMax = mMin Then Return Me.Height - Edge
            Return Me.Height - Edge - CInt((mValue - mMin) / (mMax - mMin) * (Me.Height - 2 * Edge))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim x As Integer = Me.Width \ 2
            Dim pos As Integer = PosOf()
            g.FillRectangle(Brushes.DarkGray, x - 2, Edge, 4, Math.Max(1, Me.Height - 2 * Edge))
            ' The blue part runs from the thumb down to the bottom margin, so it grows upward as
            ' the value rises.
            g.FillRectangle(Brushes.SteelBlue, x - 2, pos, 4, Math.Max(0, Me.Height - Edge - pos))
            Dim r As New Rectangle(6, pos - 5, Math.Max(4, Me.Width - 12), 10)
            g.FillRectangle(Brushes.White, r)
            g.DrawRectangle(Pens.DimGray, r)
        End Sub
    End Class
End Namespace
