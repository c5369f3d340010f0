Imports AppBasics

''' <summary>
''' Editor of a Pie3D: start and sweep, smoothness, size and thickness, the gaps between sectors
''' and blocks, the layout of the blocks, lights and faces, and the view, which the preview turns
''' when dragged with the mouse. Every change is stored at once and notified through
''' Pie3D_RemoteNotificationStatusChanged; closing without OK restores the chart as it was when the
''' form opened.
''' </summary>
Public Class Pie3DEditorForm
    Inherits LinkedChart3DEditorForm

    Public Pie3D As Pie3D
    Public Pie3D_RemoteNotificationStatusChanged As EventHandler

    Private WithEvents NumericAngoloInizio As New NumericUpDown With {.Minimum = -360, .Maximum = 360}
    Private WithEvents NumericTotalSweep As New NumericUpDown With {.Minimum = 1, .Maximum = 360}
    Private WithEvents NumericTotaleFacceLaterali As New NumericUpDown With {.Minimum = 8, .Maximum = 1000}
    Private WithEvents NumericLunghezzaAsseX As New NumericUpDown With {.Minimum = 10, .Maximum = 10000}
    Private WithEvents NumericLunghezzaAsseY As New NumericUpDown With {.Minimum = 10, .Maximum = 10000}
    Private WithEvents NumericSpessore As New NumericUpDown With {.Minimum = 1, .Maximum = 5000}
    Private WithEvents NumericDistanzaDaCentro As New NumericUpDown With {.Minimum = 0, .Maximum = 5000}
    Private WithEvents NumericDistanzaTraSettori As New NumericUpDown With {.Minimum = 0, .Maximum = 100, .DecimalPlaces = 1}
    Private WithEvents NumericDistanzaTraBlocchi As New NumericUpDown With {.Minimum = 0, .Maximum = 100, .DecimalPlaces = 1}
    Private WithEvents CheckBoxMakeBlocksByColumn As New CheckBox With {.Text = "Blocks are the columns of the grid", .AutoSize = True}
    Private WithEvents CheckBoxEqualizeBlockSectors As New CheckBox With {.Text = "Each block fills the same angle", .AutoSize = True}

    Public Sub New()
        Dim Tabella As TableLayoutPanel = NuovaTabella()
        AggiungiRiga(Tabella, "Start angle (degrees)", NumericAngoloInizio)
        AggiungiRiga(Tabella, "Total sweep (degrees)", NumericTotalSweep)
        AggiungiRiga(Tabella, "Sides of the whole circle", NumericTotaleFacceLaterali)
        AggiungiRiga(Tabella, "Width", NumericLunghezzaAsseX)
        AggiungiRiga(Tabella, "Depth", NumericLunghezzaAsseY)
        AggiungiRiga(Tabella, "Thickness", NumericSpessore)
        AggiungiRiga(Tabella, "Distance of the sectors from the centre", NumericDistanzaDaCentro)
        AggiungiRiga(Tabella, "Gap between sectors (%)", NumericDistanzaTraSettori)
        AggiungiRiga(Tabella, "Gap between blocks (%)", NumericDistanzaTraBlocchi)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMakeBlocksByColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualizeBlockSectors)
        CostruisciFinestra(Tabella, "Pie", Nothing, "3D Pie")
    End Sub

    Protected Overrides ReadOnly Property Chart3D As LinkedChart3D
        Get
            Return Pie3D
        End Get
    End Property

    Protected Overrides ReadOnly Property Chart3D_RemoteNotificationStatusChanged As EventHandler
        Get
            Return Pie3D_RemoteNotificationStatusChanged
        End Get
    End Property

    Protected Overrides Function CreaRuntimeLinks() As Object
        Return New RuntimeLinks_Pie3D(Pie3D.MultichartLinkedToGrid, Pie3D.TreeNodesAssociated, Pie3D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
    End Function

    Protected Overrides Sub CaricaImpostazioniChart()
        With Pie3D
            NumericAngoloInizio.Value = Limitato(NumericAngoloInizio, CDec(.AngoloInizioPie * 180 / Math.PI))
            NumericTotalSweep.Value = Limitato(NumericTotalSweep, CDec(.TotalSweepAngle * 180 / Math.PI))
            NumericTotaleFacceLaterali.Value = Limitato(NumericTotaleFacceLaterali, .TotaleFacceLaterali)
            NumericLunghezzaAsseX.Value = Limitato(NumericLunghezzaAsseX, .LunghezzaAsseX)
            NumericLunghezzaAsseY.Value = Limitato(NumericLunghezzaAsseY, .LunghezzaAsseY)
            NumericSpessore.Value = Limitato(NumericSpessore, .Spessore)
            NumericDistanzaDaCentro.Value = Limitato(NumericDistanzaDaCentro, .DistanzaDaCentro)
            NumericDistanzaTraSettori.Value = Limitato(NumericDistanzaTraSettori, CDec(.DistanzaTraSettori_Percentuale))
            NumericDistanzaTraBlocchi.Value = Limitato(NumericDistanzaTraBlocchi, CDec(.DistanzaTraBlocchi_Percentuale))
            CheckBoxMakeBlocksByColumn.Checked = .MakeBlocksByColumn
            CheckBoxEqualizeBlockSectors.Checked = .EqualizeBlockSectors
        End With
    End Sub

    Protected Overrides Sub MemorizzaImpostazioniChart()
        With Pie3D
            .AngoloInizioPie = CDbl(NumericAngoloInizio.Value) * Math.PI / 180
            .TotalSweepAngle = CDbl(NumericTotalSweep.Value) * Math.PI / 180
            .TotaleFacceLaterali = CInt(NumericTotaleFacceLaterali.Value)
            .LunghezzaAsseX = CInt(NumericLunghezzaAsseX.Value)
            .LunghezzaAsseY = CInt(NumericLunghezzaAsseY.Value)
            .Spessore = CInt(NumericSpessore.Value)
            .DistanzaDaCentro = CInt(NumericDistanzaDaCentro.Value)
            .DistanzaTraSettori_Percentuale = CDbl(NumericDistanzaTraSettori.Value)
            .DistanzaTraBlocchi_Percentuale = CDbl(NumericDistanzaTraBlocchi.Value)
            .MakeBlocksByColumn = CheckBoxMakeBlocksByColumn.Checked
            .EqualizeBlockSectors = CheckBoxEqualizeBlockSectors.Checked
        End With
    End Sub

    Private Sub ImpostazioneChart_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericAngoloInizio.ValueChanged, NumericTotalSweep.ValueChanged, NumericTotaleFacceLaterali.ValueChanged, _
            NumericLunghezzaAsseX.ValueChanged, NumericLunghezzaAsseY.ValueChanged, NumericSpessore.ValueChanged, _
            NumericDistanzaDaCentro.ValueChanged, NumericDistanzaTraSettori.ValueChanged, NumericDistanzaTraBlocchi.ValueChanged, _
            CheckBoxMakeBlocksByColumn.CheckedChanged, CheckBoxEqualizeBlockSectors.CheckedChanged
        InteractiveControls(sender, e)
    End Sub

End Class
