Imports AppBasics

''' <summary>
''' Editor of a Doughnut3D: start and sweep, the section and its smoothness, the inner radius, the
''' gaps between sectors and blocks, the layout of the blocks, lights and faces, and the view, which
''' the preview turns when dragged with the mouse. Every change is stored at once and notified
''' through Doughnut3D_RemoteNotificationStatusChanged; closing without OK restores the chart as it
''' was when the form opened.
''' </summary>
Public Class DoughnutEditorForm
    Inherits LinkedChart3DEditorForm

    Public Doughnut3D As Doughnut3D
    Public Doughnut3D_RemoteNotificationStatusChanged As EventHandler

    Private WithEvents NumericAngoloInizio As New NumericUpDown With {.Minimum = -360, .Maximum = 360}
    Private WithEvents NumericTotalSweep As New NumericUpDown With {.Minimum = 1, .Maximum = 360}
    Private WithEvents NumericNumeroFacceSuSezione As New NumericUpDown With {.Minimum = 3, .Maximum = 100}
    Private WithEvents NumericTotaleFacceLaterali As New NumericUpDown With {.Minimum = 8, .Maximum = 1000}
    Private WithEvents NumericLunghezzaSezioneX As New NumericUpDown With {.Minimum = 1, .Maximum = 5000}
    Private WithEvents NumericLunghezzaSezioneY As New NumericUpDown With {.Minimum = 1, .Maximum = 5000}
    Private WithEvents NumericRaggioInterno As New NumericUpDown With {.Minimum = 0, .Maximum = 5000}
    Private WithEvents NumericDistanzaTraSettori As New NumericUpDown With {.Minimum = 0, .Maximum = 100, .DecimalPlaces = 1}
    Private WithEvents NumericDistanzaTraBlocchi As New NumericUpDown With {.Minimum = 0, .Maximum = 100, .DecimalPlaces = 1}
    Private WithEvents CheckBoxMakeBlocksByColumn As New CheckBox With {.Text = "Blocks are the columns of the grid", .AutoSize = True}
    Private WithEvents CheckBoxEqualizeBlockSectors As New CheckBox With {.Text = "Each block fills the same angle", .AutoSize = True}

    Public Sub New()
        Dim Tabella As TableLayoutPanel = NuovaTabella()
        AggiungiRiga(Tabella, "Start angle (degrees)", NumericAngoloInizio)
        AggiungiRiga(Tabella, "Total sweep (degrees)", NumericTotalSweep)
        AggiungiRiga(Tabella, "Sides of the section", NumericNumeroFacceSuSezione)
        AggiungiRiga(Tabella, "Sides of the whole ring", NumericTotaleFacceLaterali)
        AggiungiRiga(Tabella, "Section width", NumericLunghezzaSezioneX)
        AggiungiRiga(Tabella, "Section height", NumericLunghezzaSezioneY)
        AggiungiRiga(Tabella, "Inner radius", NumericRaggioInterno)
        AggiungiRiga(Tabella, "Gap between sectors (%)", NumericDistanzaTraSettori)
        AggiungiRiga(Tabella, "Gap between blocks (%)", NumericDistanzaTraBlocchi)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMakeBlocksByColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualizeBlockSectors)
        CostruisciFinestra(Tabella, "Doughnut", Nothing, "3D Doughnut")
    End Sub

    Protected Overrides ReadOnly Property Chart3D As LinkedChart3D
        Get
            Return Doughnut3D
        End Get
    End Property

    Protected Overrides ReadOnly Property Chart3D_RemoteNotificationStatusChanged As EventHandler
        Get
            Return Doughnut3D_RemoteNotificationStatusChanged
        End Get
    End Property

    Protected Overrides Function CreaRuntimeLinks() As Object
        Return New RuntimeLinks_Doughnut3D(Doughnut3D.MultichartLinkedToGrid, Doughnut3D.TreeNodesAssociated, Doughnut3D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
    End Function

    Protected Overrides Sub CaricaImpostazioniChart()
        With Doughnut3D
            NumericAngoloInizio.Value = Limitato(NumericAngoloInizio, CDec(.AngoloInizioDoughnut * 180 / Math.PI))
            NumericTotalSweep.Value = Limitato(NumericTotalSweep, CDec(.TotalSweepAngle * 180 / Math.PI))
            NumericNumeroFacceSuSezione.Value = Limitato(NumericNumeroFacceSuSezione, .NumeroFacceSuSezione)
            NumericTotaleFacceLaterali.Value = Limitato(NumericTotaleFacceLaterali, .TotaleFacceLaterali)
            NumericLunghezzaSezioneX.Value = Limitato(NumericLunghezzaSezioneX, .LunghezzaSezioneX)
            NumericLunghezzaSezioneY.Value = Limitato(NumericLunghezzaSezioneY, .LunghezzaSezioneY)
            NumericRaggioInterno.Value = Limitato(NumericRaggioInterno, .RaggioInterno)
            NumericDistanzaTraSettori.Value = Limitato(NumericDistanzaTraSettori, CDec(.DistanzaTraSettori_Percentuale))
            NumericDistanzaTraBlocchi.Value = Limitato(NumericDistanzaTraBlocchi, CDec(.DistanzaTraBlocchi_Percentuale))
            CheckBoxMakeBlocksByColumn.Checked = .MakeBlocksByColumn
            CheckBoxEqualizeBlockSectors.Checked = .EqualizeBlockSectors
        End With
    End Sub

    Protected Overrides Sub MemorizzaImpostazioniChart()
        With Doughnut3D
            .AngoloInizioDoughnut = CDbl(NumericAngoloInizio.Value) * Math.PI / 180
            .TotalSweepAngle = CDbl(NumericTotalSweep.Value) * Math.PI / 180
            .NumeroFacceSuSezione = CInt(NumericNumeroFacceSuSezione.Value)
            .TotaleFacceLaterali = CInt(NumericTotaleFacceLaterali.Value)
            .LunghezzaSezioneX = CInt(NumericLunghezzaSezioneX.Value)
            .LunghezzaSezioneY = CInt(NumericLunghezzaSezioneY.Value)
            .RaggioInterno = CInt(NumericRaggioInterno.Value)
            .DistanzaTraSettori_Percentuale = CDbl(NumericDistanzaTraSettori.Value)
            .DistanzaTraBlocchi_Percentuale = CDbl(NumericDistanzaTraBlocchi.Value)
            .MakeBlocksByColumn = CheckBoxMakeBlocksByColumn.Checked
            .EqualizeBlockSectors = CheckBoxEqualizeBlockSectors.Checked
        End With
    End Sub

    Private Sub ImpostazioneChart_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericAngoloInizio.ValueChanged, NumericTotalSweep.ValueChanged, NumericNumeroFacceSuSezione.ValueChanged, _
            NumericTotaleFacceLaterali.ValueChanged, NumericLunghezzaSezioneX.ValueChanged, NumericLunghezzaSezioneY.ValueChanged, _
            NumericRaggioInterno.ValueChanged, NumericDistanzaTraSettori.ValueChanged, NumericDistanzaTraBlocchi.ValueChanged, _
            CheckBoxMakeBlocksByColumn.CheckedChanged, CheckBoxEqualizeBlockSectors.CheckedChanged
        InteractiveControls(sender, e)
    End Sub

End Class
