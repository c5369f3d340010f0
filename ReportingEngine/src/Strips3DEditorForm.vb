Imports AppBasics

''' <summary>
''' Editor of a Strips3D: strip width and central elevation, the layout of the strips, the
''' coordinate system, lights and faces, and the view, which the preview turns when dragged with
''' the mouse. Every change is stored at once and notified through
''' Strips3D_RemoteNotificationStatusChanged; closing without OK restores the chart as it was when
''' the form opened.
''' </summary>
Public Class Strips3DEditorForm
    Inherits LinkedChart3DEditorForm

    Public Strips3D As Strips3D
    Public Strips3D_RemoteNotificationStatusChanged As EventHandler

    Private WithEvents NumericLarghezzaBande As New NumericUpDown With {.Minimum = 1, .Maximum = 5000}
    Private WithEvents NumericCentralElevation As New NumericUpDown With {.Minimum = -5000, .Maximum = 5000}
    Private WithEvents CheckBoxMakeBlocksByColumn As New CheckBox With {.Text = "One strip per column of the grid", .AutoSize = True}
    Private WithEvents CheckBoxMapColumnsToX As New CheckBox With {.Text = "Columns along the X axis", .AutoSize = True}
    Private WithEvents CheckBoxEqualizeBlockSectors As New CheckBox With {.Text = "Scale each strip to its own maximum", .AutoSize = True}
    Private PropertiesCoordinateSystemControl As New PropertiesLinkedChart3DConCoordinateSystemControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        Dim Tabella As TableLayoutPanel = NuovaTabella()
        AggiungiRiga(Tabella, "Strip width", NumericLarghezzaBande)
        AggiungiRiga(Tabella, "Central elevation", NumericCentralElevation)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMakeBlocksByColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMapColumnsToX)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualizeBlockSectors)
        CostruisciFinestra(Tabella, "Strips", PropertiesCoordinateSystemControl, "3D Strips")
    End Sub

    Protected Overrides ReadOnly Property Chart3D As LinkedChart3D
        Get
            Return Strips3D
        End Get
    End Property

    Protected Overrides ReadOnly Property Chart3D_RemoteNotificationStatusChanged As EventHandler
        Get
            Return Strips3D_RemoteNotificationStatusChanged
        End Get
    End Property

    Protected Overrides Function CreaRuntimeLinks() As Object
        Return New RuntimeLinks_Strips3D(Strips3D.MultichartLinkedToGrid, Strips3D.TreeNodesAssociated, Strips3D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
    End Function

    Protected Overrides Sub InizializzaSottoControlli()
        With PropertiesCoordinateSystemControl
            .CoordinateSystem3D = Strips3D.CoordinateSystem3D
            .ImpostazioniLinkedChart3DConCoordinateSystem = Strips3D.ImpostazioniLinkedChart3DConCoordinateSystem
            .CoordinateSystem3D_RemoteNotificationStatusChanged = AddressOf SottoControllo_RemoteNotificationStatusChanged
            .InitializePropertiesLinkedChart3DConCoordinateSystemControl(MessagingSystemForWinforms)
        End With
    End Sub

    Protected Overrides Sub CaricaImpostazioniChart()
        With Strips3D
            NumericLarghezzaBande.Value = Limitato(NumericLarghezzaBande, .LarghezzaBande)
            NumericCentralElevation.Value = Limitato(NumericCentralElevation, .CentralElevation)
            CheckBoxMakeBlocksByColumn.Checked = .MakeBlocksByColumn
            CheckBoxMapColumnsToX.Checked = .MapColumnsToX
            CheckBoxEqualizeBlockSectors.Checked = .EqualizeBlockSectors
        End With
    End Sub

    Protected Overrides Sub MemorizzaImpostazioniChart()
        With Strips3D
            .LarghezzaBande = CInt(NumericLarghezzaBande.Value)
            .CentralElevation = CInt(NumericCentralElevation.Value)
            .MakeBlocksByColumn = CheckBoxMakeBlocksByColumn.Checked
            .MapColumnsToX = CheckBoxMapColumnsToX.Checked
            .EqualizeBlockSectors = CheckBoxEqualizeBlockSectors.Checked
        End With
    End Sub

    Private Sub ImpostazioneChart_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericLarghezzaBande.ValueChanged, NumericCentralElevation.ValueChanged, CheckBoxMakeBlocksByColumn.CheckedChanged, _
            CheckBoxMapColumnsToX.CheckedChanged, CheckBoxEqualizeBlockSectors.CheckedChanged
        InteractiveControls(sender, e)
    End Sub

End Class
