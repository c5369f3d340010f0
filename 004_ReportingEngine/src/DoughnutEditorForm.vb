Imports AppBasics

''' <summary>
''' Editor of a Doughnut3D: start and sweep, the section and its smoothness, the inner radius, the
''' gaps between sectors and blocks, the layout of the blocks, lights and faces, and the view, which
''' the preview turns when dragged with the mouse. Every change is stored at once and notified
''' through Doughnut3D_RemoteNotificationStatusChanged; closing without OK restores the chart as it
''' was when the form opened.
''' </summary>
Public Class DoughnutEditorForm
    Inherits System.Windows.Forms.Form

    Public Doughnut3D As Doughnut3D
    Public Doughnut3D_RemoteNotificationStatusChanged As EventHandler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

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
    Private WithEvents NumericZoom As New NumericUpDown With {.Minimum = 0.01D, .Maximum = 20, .DecimalPlaces = 2, .Increment = 0.05D}
    Private WithEvents ButtonResetRotation As New Button With {.Text = "Reset view", .AutoSize = True}
    Private WithEvents PictureBoxAnteprima As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White, .Cursor = Cursors.Hand}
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
        AggiungiRiga(Tabella, "Zoom", NumericZoom)
        AggiungiRiga(Tabella, String.Empty, ButtonResetRotation)

        Dim TabControl1 As New TabControl With {.Dock = DockStyle.Fill}
        Dim TabBars As New TabPage("Doughnut")
        TabBars.Controls.Add(Tabella)
        Dim TabLights As New TabPage("Lights and faces") With {.AutoScroll = True}
        TabLights.Controls.Add(LightAndOpacityControl1)
        TabControl1.TabPages.AddRange(New TabPage() {TabBars, TabLights})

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
        Text = "3D Doughnut"
    End Sub

    Private Sub AggiungiRiga(ByVal Tabella As TableLayoutPanel, ByVal Etichetta As String, ByVal Controllo As Control)
        Tabella.Controls.Add(New Label With {.Text = Etichetta, .AutoSize = True, .Anchor = AnchorStyles.Left})
        Tabella.Controls.Add(Controllo)
    End Sub

    Private Sub DoughnutEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim RuntimeLinks_Doughnut3D As New RuntimeLinks_Doughnut3D(Doughnut3D.MultichartLinkedToGrid, Doughnut3D.TreeNodesAssociated, Doughnut3D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, Doughnut3D, Doughnut3D_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks_Doughnut3D)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            With LightAndOpacityControl1
                .LinkedChart3D = Doughnut3D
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
            NumericZoom.Value = Limitato(NumericZoom, CDec(.IngrandimentoProiezione))
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericAngoloInizio.ValueChanged, NumericTotalSweep.ValueChanged, NumericNumeroFacceSuSezione.ValueChanged, NumericTotaleFacceLaterali.ValueChanged, NumericLunghezzaSezioneX.ValueChanged, NumericLunghezzaSezioneY.ValueChanged, NumericRaggioInterno.ValueChanged, NumericDistanzaTraSettori.ValueChanged, NumericDistanzaTraBlocchi.ValueChanged, CheckBoxMakeBlocksByColumn.CheckedChanged, CheckBoxEqualizeBlockSectors.CheckedChanged, NumericZoom.ValueChanged
        If InteractiveInterfaceInfo Is Nothing OrElse Not Initialized Then Exit Sub
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        AggiornaAnteprima()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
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
            .IngrandimentoProiezione = CDbl(NumericZoom.Value)
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' The light panel writes into the chart themselves; here the change is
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
        With Doughnut3D.MultichartLinkedToGrid
            If .ChartCorrente IsNot Doughnut3D Then Exit Sub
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
        With Doughnut3D
            .QuatNow = Quaternione.QuaternioneNow(ScalaTrackball(e.X, PictureBoxAnteprima.Width), ScalaTrackball(e.Y, PictureBoxAnteprima.Height), ScalaTrackball(PuntoMouseDown.X, PictureBoxAnteprima.Width), ScalaTrackball(PuntoMouseDown.Y, PictureBoxAnteprima.Height))
            .MatriceRotazione = Quaternione.Prodotto(.QuatNow, .QuatStart).ConversioneMatrice()
        End With
        AggiornaAnteprima()
    End Sub

    Private Sub PictureBoxAnteprima_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAnteprima.MouseUp
        If Not RotazioneInCorso Then Exit Sub
        RotazioneInCorso = False
        With Doughnut3D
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
        With Doughnut3D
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
