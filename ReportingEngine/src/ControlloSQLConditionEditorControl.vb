''' <summary>
''' Forwards the end of a rectangle drag to whichever handler is assigned to TerminatoDragControllo.
''' </summary>
Public Class ControlloSQLConditionEditorControl
    Public TerminatoDragControllo As EventHandler
    Public PuntoGriglia As PuntoGriglia

    Private Sub FunzionalitaMovimentoRettangolo_DragTerminato(ByVal sender As Object, ByVal e As System.EventArgs) Handles FunzionalitaMovimentoRettangolo.DragTerminato
        ' Passes Me rather than sender, so the handler sees this control as the event's source.
        TerminatoDragControllo.Invoke(Me, e)
    End Sub
End Class
