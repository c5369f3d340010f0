Partial Public Class Frame

    ''' <summary>
    ''' Copies from Bmp the four strips, Radius pixels on each side of the border of Rect, that a
    ''' frame drawn on Rect will cover; RestoreFrame draws them back. Strips are clipped to Bmp.
    ''' </summary>
    Private Sub SaveFrame(ByVal Rect As Rectangle, ByVal Radius As Integer)
        Dim Limiti As New Rectangle(Point.Empty, Bmp.Size)
        Lr = Rectangle.Intersect(New Rectangle(Rect.Left - Radius, Rect.Top - Radius, 2 * Radius, Rect.Height + 2 * Radius), Limiti)
        Rr = Rectangle.Intersect(New Rectangle(Rect.Right - Radius, Rect.Top - Radius, 2 * Radius, Rect.Height + 2 * Radius), Limiti)
        Tr = Rectangle.Intersect(New Rectangle(Rect.Left - Radius, Rect.Top - Radius, Rect.Width + 2 * Radius, 2 * Radius), Limiti)
        Br = Rectangle.Intersect(New Rectangle(Rect.Left - Radius, Rect.Bottom - Radius, Rect.Width + 2 * Radius, 2 * Radius), Limiti)
        L = CopiaStriscia(Lr)
        R = CopiaStriscia(Rr)
        T = CopiaStriscia(Tr)
        B = CopiaStriscia(Br)
    End Sub

    Private Function CopiaStriscia(ByVal Striscia As Rectangle) As Bitmap
        If Striscia.Width <= 0 OrElse Striscia.Height <= 0 Then Return Nothing
        Return Bmp.Clone(Striscia, Bmp.PixelFormat)
    End Function

End Class
