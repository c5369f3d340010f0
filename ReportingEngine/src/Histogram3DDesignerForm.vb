Imports AppBasics

''' <summary>
''' Editor of a Histogram3D: the bars (base size, number of sides, start and sweep of the section),
''' the layout of groups and series, the coordinate system, lights and faces, and the view, which
''' the preview turns when dragged with the mouse. Every change is stored at once and notified
''' through Histogram3D_RemoteNotificationStatusChanged; closing without OK restores the chart as
''' it was when the form opened.
''' </summary>
Public Class Histogram3DDesignerForm
    Inherits LinkedChart3DEditorForm

    Public Histogram3D As Histogram3D
    Public Histogram3D_RemoteNotificationStatusChanged As EventHandler

    Private WithEvents NumericBaseWidth As New NumericUpDown With {.Minimum = 1, .Maximum = 5000}
    Private WithEvents NumericBaseHeight As New NumericUpDown With {.Minimum = 1, .Maximum = 5000}
    Private WithEvents NumericFacceLaterali As New NumericUpDown With {.Minimum = 3, .Maximum = 100}
    Private WithEvents NumericAngoloStart As New NumericUpDown With {.Minimum = -360, .Maximum = 360}
    Private WithEvents NumericAngoloSweep As New NumericUpDown With {.Minimum = 1, .Maximum = 360}
    Private WithEvents CheckBoxMakeBlocksByColumn As New CheckBox With {.Text = "Groups are the columns of the grid", .AutoSize = True}
    Private WithEvents CheckBoxMapColumnsToX As New CheckBox With {.Text = "Columns along the X axis", .AutoSize = True}
    Private WithEvents CheckBoxEqualizeBlockSectors As New CheckBox With {.Text = "Scale each group to its own maximum", .AutoSize = True}
    Private PropertiesCoordinateSystemControl As New PropertiesLinkedChart3DConCoordinateSystemControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        Dim Tabella As TableLayoutPanel = NuovaTabella()
        AggiungiRiga(Tabella, "Base width", NumericBaseWidth)
        AggiungiRiga(Tabella, "Base depth", NumericBaseHeight)
        AggiungiRiga(Tabella, "Number of sides", NumericFacceLaterali)
        AggiungiRiga(Tabella, "Section start (degrees)", NumericAngoloStart)
        AggiungiRiga(Tabella, "Section sweep (degrees)", NumericAngoloSweep)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMakeBlocksByColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMapColumnsToX)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualizeBlockSectors)
        CostruisciFinestra(Tabella, "Bars", PropertiesCoordinateSystemControl, "3D Histogram")
    End Sub

    Protected Overrides ReadOnly Property Chart3D As LinkedChart3D
        Get
            Return Histogram3D
        End Get
    End Property

    Protected Overrides ReadOnly Property Chart3D_RemoteNotificationStatusChanged As EventHandler
        Get
            Return Histogram3D_RemoteNotificationStatusChanged
        End Get
    End Property

    Protected Overrides Function CreaRuntimeLinks() As Object
        Return New RuntimeLinks_Histogram3D(Histogram3D.MultichartLinkedToGrid, Histogram3D.TreeNodesAssociated, Histogram3D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
    End Function

    Protected Overrides Sub InizializzaSottoControlli()
        With PropertiesCoordinateSystemControl
            .CoordinateSystem3D = Histogram3D.CoordinateSystem3D
            .ImpostazioniLinkedChart3DConCoordinateSystem = Histogram3D.ImpostazioniLinkedChart3DConCoordinateSystem
            .CoordinateSystem3D_RemoteNotificationStatusChanged = AddressOf SottoControllo_RemoteNotificationStatusChanged
            .InitializePropertiesLinkedChart3DConCoordinateSystemControl(MessagingSystemForWinforms)
        End With
    End Sub

    Protected Overrides Sub CaricaImpostazioniChart()
        With Histogram3D
            NumericBaseWidth.Value = Limitato(NumericBaseWidth, .SizeBasePoliedri.Width)
            NumericBaseHeight.Value = Limitato(NumericBaseHeight, .SizeBasePoliedri.Height)
            NumericFacceLaterali.Value = Limitato(NumericFacceLaterali, .NumeroFacceLateraliPoliedri)
            NumericAngoloStart.Value = Limitato(NumericAngoloStart, CDec(.AngoloRadiantiStart * 180 / Math.PI))
            NumericAngoloSweep.Value = Limitato(NumericAngoloSweep, CDec(.AngoloRadiantiSweep * 180 / Math.PI))
            CheckBoxMakeBlocksByColumn.Checked = .MakeBlocksByColumn
            CheckBoxMapColumnsToX.Checked = .MapColumnsToX
            CheckBoxEqualizeBlockSectors.Checked = .EqualizeBlockSectors
        End With
    End Sub

    Protected Overrides Sub MemorizzaImpostazioniChart()
        With Histogram3D
            .SizeBasePoliedri = New Size(CInt(NumericBaseWidth.Value), CInt(NumericBaseHeight.Value))
            .NumeroFacceLateraliPoliedri = CInt(NumericFacceLaterali.Value)
            .AngoloRadiantiStart = CDbl(NumericAngoloStart.Value) * Math.PI / 180
            .AngoloRadiantiSweep = CDbl(NumericAngoloSweep.Value) * Math.PI / 180
            .MakeBlocksByColumn = CheckBoxMakeBlocksByColumn.Checked
            .MapColumnsToX = CheckBoxMapColumnsToX.Checked
            .EqualizeBlockSectors = CheckBoxEqualizeBlockSectors.Checked
        End With
    End Sub

    Private Sub ImpostazioneChart_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericBaseWidth.ValueChanged, NumericBaseHeight.ValueChanged, NumericFacceLaterali.ValueChanged, _
            NumericAngoloStart.ValueChanged, NumericAngoloSweep.ValueChanged, CheckBoxMakeBlocksByColumn.CheckedChanged, _
            CheckBoxMapColumnsToX.CheckedChanged, CheckBoxEqualizeBlockSectors.CheckedChanged
        InteractiveControls(sender, e)
    End Sub

End Class
