Partial Public Class FunzionalitaMovimentoRettangolo

    ''' <summary>
    ''' Thickness of the sensitive bands just outside each side and corner of RettangoloDaMuovere.
    ''' </summary>
    Private Const SpessoreBanda As Integer = 6

    Private Sub ControlloSensibile_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloSensibile.MouseMove
        If MouseMove_SR Then Exit Sub
        MouseMove_SR = True
        Try
            CalcolaBande()
            ImpostaFormaMouseDuranteMouseMove(e)
            If Not MovimentoAbilitato OrElse e.Button = MouseButtons.None Then Exit Sub

            Dim PosizioneMouse As Point = ControlloSensibile.PointToScreen(New Point(e.X, e.Y))
            Dim dx As Integer = PosizioneMouse.X - MousePositionAtMouseDown.X
            Dim dy As Integer = PosizioneMouse.Y - MousePositionAtMouseDown.Y
            Dim Nuovo As Rectangle = RettangoloAtMouseDown

            If DraggingMove = 1 Then
                Nuovo.Offset(dx, dy)
            ElseIf DraggingResize = 1 Then
                Nuovo.Width += dx
                Nuovo.Height += dy
            Else
                If DraggingN + DraggingNE + DraggingNW > 0 Then
                    Nuovo.Y += dy
                    Nuovo.Height -= dy
                End If
                If DraggingS + DraggingSE + DraggingSW > 0 Then Nuovo.Height += dy
                If DraggingW + DraggingNW + DraggingSW > 0 Then
                    Nuovo.X += dx
                    Nuovo.Width -= dx
                End If
                If DraggingE + DraggingNE + DraggingSE > 0 Then Nuovo.Width += dx
            End If
            If DraggingN + DraggingS + DraggingW + DraggingE + DraggingNE + DraggingSW + DraggingNW + DraggingSE + DraggingMove + DraggingResize = 0 Then Exit Sub

            ' The side being dragged stops where the minimum size is reached.
            If Nuovo.Width < MinimaWidth Then
                If DraggingW + DraggingNW + DraggingSW > 0 Then Nuovo.X = Nuovo.Right - MinimaWidth
                Nuovo.Width = MinimaWidth
            End If
            If Nuovo.Height < MinimaHeight Then
                If DraggingN + DraggingNE + DraggingNW > 0 Then Nuovo.Y = Nuovo.Bottom - MinimaHeight
                Nuovo.Height = MinimaHeight
            End If

            RettangoloDaMuovere = Nuovo
            ControlloCoperto.Bounds = Nuovo
        Finally
            MouseMove_SR = False
        End Try
    End Sub

    ''' <summary>
    ''' Places the eight resize bands around RettangoloDaMuovere, in ControlloSensibile coordinates.
    ''' </summary>
    Private Sub CalcolaBande()
        Dim R As Rectangle = RettangoloDaMuovere
        Dim S As Integer = SpessoreBanda
        BandaN = New Rectangle(R.Left, R.Top - S, R.Width, S)
        BandaS = New Rectangle(R.Left, R.Bottom, R.Width, S)
        BandaW = New Rectangle(R.Left - S, R.Top, S, R.Height)
        BandaE = New Rectangle(R.Right, R.Top, S, R.Height)
        BandaNW = New Rectangle(R.Left - S, R.Top - S, S, S)
        BandaNE = New Rectangle(R.Right, R.Top - S, S, S)
        BandaSW = New Rectangle(R.Left - S, R.Bottom, S, S)
        BandaSE = New Rectangle(R.Right, R.Bottom, S, S)
    End Sub

End Class
