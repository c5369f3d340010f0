Imports AppBasics

''' <summary>
''' Editor of a Strips3D: strip width and central elevation, the layout of the strips, the
''' coordinate system, lights and faces, and the view, which the preview turns when dragged with
''' the mouse. Every change is stored at once and notified through
''' Strips3D_RemoteNotificationStatusChanged; closing without OK restores the chart as it was when
''' the form opened.
''' </summary>
Public Class Strips3DEditorForm
    Inherits System.Windows.Forms.Form

    Public Strips3D As Strips3D
    Public Strips3D_RemoteNotificationStatusChanged As EventHandler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents NumericLarghezzaBande As New NumericUpDown With {.Minimum = 1, .Maximum = 5000}
    Private WithEvents NumericCentralElevation As New NumericUpDown With {.Minimum = -5000, .Maximum = 5000}
    Private WithEvents CheckBoxMakeBlocksByColumn As New CheckBox With {.Text = "One strip per column of the grid", .AutoSize = True}
    Private WithEvents CheckBoxMapColumnsToX As New CheckBox With {.Text = "Columns along the X axis", .AutoSize = True}
    Private WithEvents CheckBoxEqualizeBlockSectors As New CheckBox With {.Text = "Scale each strip to its own maximum", .AutoSize = True}
    Private WithEvents NumericZoom As New NumericUpDown With {.Minimum = 0.01D, .Maximum = 20, .DecimalPlaces = 2, .Increment = 0.05D}
    Private WithEvents ButtonResetRotation As New Button With {.Text = "Reset view", .AutoSize = True}
    Private WithEvents PictureBoxAnteprima As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White, .Cursor = Cursors.Hand}
    Private PropertiesCoordinateSystemControl As New PropertiesLinkedChart3DConCoordinateSystemControl With {.Dock = DockStyle.Fill}
    Private LightAndOpacityControl1 As New LightAndOpacityControl With {.Dock = DockStyle.Fill}
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Private PuntoMouseDown As Point
    Private RotazioneInCorso As Boolean

    Public Sub New()
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, "Strip width", NumericLarghezzaBande)
        AggiungiRiga(Tabella, "Central elevation", NumericCentralElevation)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMakeBlocksByColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMapColumnsToX)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualizeBlockSectors)
        AggiungiRiga(Tabella, "Zoom", NumericZoom)
        AggiungiRiga(Tabella, String.Empty, ButtonResetRotation)

        Dim TabControl1 As New TabControl With {.Dock = DockStyle.Fill}
        Dim TabBars As New TabPage("Strips")
        TabBars.Controls.Add(Tabella)
        Dim TabCoordinateSystem As New TabPage("Coordinate system") With {.AutoScroll = True}
        TabCoordinateSystem.Controls.Add(PropertiesCoordinateSystemControl)
        Dim TabLights As New TabPage("Lights and faces") With {.AutoScroll = True}
        TabLights.Controls.Add(LightAndOpacityControl1)
        TabControl1.TabPages.AddRange(New TabPage() {TabBars, TabCoordinateSystem, TabLights})

        Dim GroupBoxAnteprima As New GroupBox With {.Text = "Preview (drag to turn)", .Dock = DockStyle.Fill}
        GroupBoxAnteprima.Controls.Add(PictureBoxAnteprima)
        Dim Divisore As New SplitContainer With {.Dock = DockStyle.Fill}
        Divisore.Panel1.Controls.Add(TabControl1)
        Divisore.Panel2.Controls.Add(GroupBoxAnteprima)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Divisore)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(860, 580)
        Divisore.SplitterDistance = 420
        Text = "3D Strips"
    End Sub

    Private Sub AggiungiRiga(ByVal Tabella As TableLayoutPanel, ByVal Etichetta As String, ByVal Controllo As Control)
        Tabella.Controls.Add(New Label With {.Text = Etichetta, .AutoSize = True, .Anchor = AnchorStyles.Left})
        Tabella.Controls.Add(Controllo)
    End Sub

    Private Sub Strips3DEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim RuntimeLinks_Strips3D As New RuntimeLinks_Strips3D(Strips3D.MultichartLinkedToGrid, Strips3D.TreeNodesAssociated, Strips3D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, Strips3D, Strips3D_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks_Strips3D)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            With PropertiesCoordinateSystemControl
                .CoordinateSystem3D = Strips3D.CoordinateSystem3D
                .ImpostazioniLinkedChart3DConCoordinateSystem = Strips3D.ImpostazioniLinkedChart3DConCoordinateSystem
                .CoordinateSystem3D_RemoteNotificationStatusChanged = AddressOf SottoControllo_RemoteNotificationStatusChanged
                .InitializePropertiesLinkedChart3DConCoordinateSystemControl(MessagingSystemForWinforms)
            End With
            With LightAndOpacityControl1
                .LinkedChart3D = Strips3D
                .LinkedChart3D_RemoteNotificationStatusChanged = AddressOf SottoControllo_RemoteNotificationStatusChanged
                .InitializeOpacityAnd3DLightsPropertiesControl()
            End With
            Initialized = True
            AggiornaAnteprima()
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Shared Function Limitato(ByVal Controllo As NumericUpDown, ByVal Valore As Decimal) As Decimal
        Return Math.Max(Controllo.Minimum, Math.Min(Controllo.Maximum, Valore))
    End Function

    Private Sub LoadClassToInterface()
        With Strips3D
            NumericLarghezzaBande.Value = Limitato(NumericLarghezzaBande, .LarghezzaBande)
            NumericCentralElevation.Value = Limitato(NumericCentralElevation, .CentralElevation)
            CheckBoxMakeBlocksByColumn.Checked = .MakeBlocksByColumn
            CheckBoxMapColumnsToX.Checked = .MapColumnsToX
            CheckBoxEqualizeBlockSectors.Checked = .EqualizeBlockSectors
            NumericZoom.Value = Limitato(NumericZoom, CDec(.IngrandimentoProiezione))
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericLarghezzaBande.ValueChanged, NumericCentralElevation.ValueChanged, CheckBoxMakeBlocksByColumn.CheckedChanged, CheckBoxMapColumnsToX.CheckedChanged, CheckBoxEqualizeBlockSectors.CheckedChanged, NumericZoom.ValueChanged
        If InteractiveInterfaceInfo Is Nothing OrElse Not Initialized Then Exit Sub
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        AggiornaAnteprima()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With Strips3D
            .LarghezzaBande = CInt(NumericLarghezzaBande.Value)
            .CentralElevation = CInt(NumericCentralElevation.Value)
            .MakeBlocksByColumn = CheckBoxMakeBlocksByColumn.Checked
            .MapColumnsToX = CheckBoxMapColumnsToX.Checked
            .EqualizeBlockSectors = CheckBoxEqualizeBlockSectors.Checked
            .IngrandimentoProiezione = CDbl(NumericZoom.Value)
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' The coordinate system and light panels write into the chart themselves; here the change is
    ''' only passed on and shown.
    ''' </summary>
    Private Sub SottoControllo_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        If InteractiveInterfaceInfo Is Nothing OrElse Not Initialized Then Exit Sub
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
        AggiornaAnteprima()
    End Sub

    ''' <summary>
    ''' Redraws the chart image of the multichart, as the document shows it, and copies it into the
    ''' preview. Only the chart the multichart currently shows can be drawn.
    ''' </summary>
    Private Sub AggiornaAnteprima()
        Dim VecchiaImmagine As Image = PictureBoxAnteprima.Image
        With Strips3D.MultichartLinkedToGrid
            If .ChartCorrente IsNot Strips3D Then Exit Sub
            .Crea_Bitmap_DaVettoriale(MessagingSystemForWinforms)
            If .Image Is Nothing Then Exit Sub
            PictureBoxAnteprima.Image = New Bitmap(.Image)
        End With
        If VecchiaImmagine IsNot Nothing Then VecchiaImmagine.Dispose()
    End Sub

    ''' <summary>
    ''' Dragging turns the view like a trackball: QuatNow holds the turn of the current drag and is
    ''' folded into QuatStart when the button is released. The preview maps onto the 600 x 600
    ''' square the trackball works in.
    ''' </summary>
    Private Sub PictureBoxAnteprima_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAnteprima.MouseDown
        If e.Button <> MouseButtons.Left OrElse Not Initialized Then Exit Sub
        PuntoMouseDown = e.Location
        RotazioneInCorso = True
    End Sub

    Private Sub PictureBoxAnteprima_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAnteprima.MouseMove
        If Not RotazioneInCorso Then Exit Sub
        With Strips3D
            .QuatNow = Quaternione.QuaternioneNow(ScalaTrackball(e.X, PictureBoxAnteprima.Width), ScalaTrackball(e.Y, PictureBoxAnteprima.Height), ScalaTrackball(PuntoMouseDown.X, PictureBoxAnteprima.Width), ScalaTrackball(PuntoMouseDown.Y, PictureBoxAnteprima.Height))
            .MatriceRotazione = Quaternione.Prodotto(.QuatNow, .QuatStart).ConversioneMatrice()
        End With
        AggiornaAnteprima()
    End Sub

    Private Sub PictureBoxAnteprima_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAnteprima.MouseUp
        If Not RotazioneInCorso Then Exit Sub
        RotazioneInCorso = False
        With Strips3D
            .QuatStart = Quaternione.Prodotto(.QuatNow, .QuatStart)
            .QuatNow = New Quaternione
            .MatriceRotazione = .QuatStart.ConversioneMatrice()
        End With
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
        AggiornaAnteprima()
    End Sub

    Private Shared Function ScalaTrackball(ByVal Coordinata As Integer, ByVal Dimensione As Integer) As Double
        Return Coordinata * 600.0 / Math.Max(1, Dimensione)
    End Function

    Private Sub ButtonResetRotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonResetRotation.Click
        If InteractiveInterfaceInfo Is Nothing Then Exit Sub
        With Strips3D
            .QuatStart = New Quaternione
            .QuatNow = New Quaternione
            .MatriceRotazione = .QuatStart.ConversioneMatrice()
        End With
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
        AggiornaAnteprima()
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Public Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

End Class
