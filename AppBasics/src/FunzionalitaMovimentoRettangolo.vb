Imports System.Drawing
Imports System.Windows.Forms


Partial Public Class FunzionalitaMovimentoRettangolo

    ''' <summary>
    ''' Raised on MouseUp only when a drag flag was set at MouseDown, with ControlloCoperto as
    ''' sender and the mouse arguments as e.
    ''' </summary>
    Public Event DragTerminato(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Refreshed from ControlloCoperto.Bounds whenever that control is resized or moved, and copied
    ''' into RettangoloAtMouseDown when a press starts.
    ''' </summary>
    Public RettangoloDaMuovere As Rectangle 'Il rettangolo che viene mosso

    'ControlloCoperto: Viene mantenuto aggiornato con RettangoloDaMuovere, IN MODO UNIDIREZIONALE 
    Public WithEvents ControlloCoperto As Control
    'ControlloSensibile: E´ l´area SENSIBILE al Mouse su ControlloCoperto. Di solito e´ es.ControlloCoperto.Parent
    Public WithEvents ControlloSensibile As Control
    ''' <summary>
    ''' Gates only left-button presses; a right-button resize depends on RidimensionamentoAbilitato
    ''' alone.
    ''' </summary>
    Public MovimentoAbilitato As Boolean 'Se e´ True, gestisce il Resize e il Move dell´oggetto
    ''' <summary>
    ''' When False, edge bands are neither tested at MouseDown nor used for cursor hints, and the
    ''' right-button resize is off.
    ''' </summary>
    Public RidimensionamentoAbilitato As Boolean 'Se e´ False, gestisce solo il Move dell´oggetto
    Public MinimaWidth As Integer 'Per il resize
    Public MinimaHeight As Integer 'Per il resize
    Public PressioneControlNonNecessariaPerResize As Boolean
    Public PressioneControlNonNecessariaPerMove As Boolean

    Private RettangoloAtMouseDown As Rectangle 'Le coordinate del rettangolo al MouseDown
    ''' <summary>
    ''' Screen coordinates do not change when controls move, so later pointer positions can be
    ''' compared against this one.
    ''' </summary>
    Private MousePositionAtMouseDown As Point  'Le coordinate del mouse al MouseDown in relazione allo schermo

    ''' <summary>
    ''' Edge and corner areas tested against points in ControlloSensibile client coordinates; a
    ''' point inside none of them leaves the matching flags at 0.
    ''' </summary>
    Private BandaN As Rectangle
    Private BandaS As Rectangle
    Private BandaW As Rectangle
    Private BandaE As Rectangle
    Private BandaNE As Rectangle
    Private BandaSW As Rectangle
    Private BandaNW As Rectangle
    Private BandaSE As Rectangle

    ''' <summary>
    ''' Each flag is 0 or 1, and the handlers sum all ten: a sum above 0 means a press started a
    ''' drag.
    ''' </summary>
    Private DraggingN As Integer
    Private DraggingS As Integer
    Private DraggingW As Integer
    Private DraggingE As Integer
    Private DraggingNE As Integer
    Private DraggingSW As Integer
    Private DraggingNW As Integer
    Private DraggingSE As Integer
    Private DraggingMove As Integer
    Private DraggingResize As Integer

    Private MouseMove_SR As Boolean

    Private Sub ControlloSensibile_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloSensibile.MouseDown

        MousePositionAtMouseDown = ControlloSensibile.PointToScreen(New Point(e.X, e.Y))
        RettangoloAtMouseDown = RettangoloDaMuovere

        ' Flags are set before the cursor is chosen because ImpostaFormaMouseAlMouseDown reads
        ' them.
        ImpostaIndicatoriDiDrag(e)
        ImpostaFormaMouseAlMouseDown(e)

        ControlloCoperto.BringToFront()

    End Sub

    Private Sub ControlloSensibile_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloSensibile.MouseUp

        Dim SommaFlags As Integer
        SommaFlags = DraggingN + DraggingS + DraggingW + DraggingE + DraggingNE + DraggingSW + DraggingNW + DraggingSE + DraggingMove + DraggingResize
        ' A release with no flag set, such as a click without Ctrl when Ctrl is required, clears
        ' nothing and raises no event.
        If SommaFlags > 0 Then
            ResetFlagDiDrag()
            ImpostaFormaMouseAlMouseDown(e)
            RaiseEvent DragTerminato(ControlloCoperto, e)
        End If

    End Sub


    Private Sub ImpostaFormaMouseDuranteMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim PuntoCorrente As Point = New Point(e.X, e.Y)

        Dim SommaFlags As Integer
        SommaFlags = DraggingN + DraggingS + DraggingW + DraggingE + DraggingNE + DraggingSW + DraggingNW + DraggingSE + DraggingMove + DraggingResize

        ' Resize cursors are hinted only while idle; bands are checked in the order N/S, W/E,
        ' NE/SW, NW/SE, the first match wins, and a point outside all bands leaves the cursor
        ' unchanged.
        If SommaFlags = 0 Then
            If RidimensionamentoAbilitato Then
                If BandaN.Contains(PuntoCorrente) OrElse BandaS.Contains(PuntoCorrente) Then
                    Cursor.Current = Cursors.SizeNS
                ElseIf BandaW.Contains(PuntoCorrente) OrElse BandaE.Contains(PuntoCorrente) Then
                    Cursor.Current = Cursors.SizeWE
                ElseIf BandaNE.Contains(PuntoCorrente) OrElse BandaSW.Contains(PuntoCorrente) Then
                    Cursor.Current = Cursors.SizeNESW
                ElseIf BandaNW.Contains(PuntoCorrente) OrElse BandaSE.Contains(PuntoCorrente) Then
                    Cursor.Current = Cursors.SizeNWSE
                End If
            End If
        Else
            Cursor.Current = Cursors.Default
        End If


    End Sub


    ''' <summary>
    ''' Hand marks a move started with the left button and SizeAll a resize started with the right
    ''' button; move is checked first.
    ''' </summary>
    Private Sub ImpostaFormaMouseAlMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If DraggingMove = 1 Then
            Cursor.Current = Cursors.Hand

        ElseIf DraggingResize = 1 Then
            Cursor.Current = Cursors.SizeAll

        ElseIf DraggingN + DraggingS + DraggingW + DraggingE + DraggingNE + DraggingSW + DraggingNW + DraggingSE = 1 Then

        End If

    End Sub

    Private Sub ImpostaIndicatoriDiDrag(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim PuntoCorrente As Point = New Point(e.X, e.Y)

        With ControlloSensibile
            If e.Button = MouseButtons.Left AndAlso MovimentoAbilitato Then
                If RidimensionamentoAbilitato Then
                    ' Negating the Boolean gives the flag: True converts to -1, so the flag
                    ' becomes 1, and False gives 0.
                    DraggingN = -BandaN.Contains(PuntoCorrente)
                    DraggingS = -BandaS.Contains(PuntoCorrente)
                    DraggingW = -BandaW.Contains(PuntoCorrente)
                    DraggingE = -BandaE.Contains(PuntoCorrente)
                    DraggingNE = -BandaNE.Contains(PuntoCorrente)
                    DraggingSW = -BandaSW.Contains(PuntoCorrente)
                    DraggingNW = -BandaNW.Contains(PuntoCorrente)
                    DraggingSE = -BandaSE.Contains(PuntoCorrente)
                End If
                ' A move starts only when no band was hit, so pressing on an edge never moves;
                ' Keys.Control must be the only modifier held, so Ctrl+Shift does not start a
                ' move.
                If DraggingN + DraggingS + DraggingW + DraggingE + DraggingNE + DraggingSW + DraggingNW + DraggingSE = 0 Then
                    If Control.ModifierKeys = Keys.Control OrElse PressioneControlNonNecessariaPerMove Then
                        DraggingMove = 1
                    End If
                End If

            ElseIf e.Button = MouseButtons.Right AndAlso RidimensionamentoAbilitato Then
                If Control.ModifierKeys = Keys.Control OrElse PressioneControlNonNecessariaPerResize Then
                    DraggingResize = 1
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns every flag to 0, which the sums in the mouse handlers read as no drag in progress.
    ''' </summary>
    Private Sub ResetFlagDiDrag()

        DraggingMove = 0
        DraggingResize = 0
        DraggingN = 0
        DraggingS = 0
        DraggingW = 0
        DraggingE = 0
        DraggingNE = 0
        DraggingSW = 0
        DraggingNW = 0
        DraggingSE = 0

    End Sub


    ''' <summary>
    ''' Keeps RettangoloDaMuovere in step with the control one way only: changing the field does not
    ''' move or resize ControlloCoperto.
    ''' </summary>
    Private Sub ControlloCopertoChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloCoperto.SizeChanged, ControlloCoperto.LocationChanged
        RettangoloDaMuovere = ControlloCoperto.Bounds
    End Sub

End Class
