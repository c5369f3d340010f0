Imports AppBasics
Imports AppBasics.Procedures_TextBox

''' <summary>
''' Editor of a TextLayer of a MultiGauge (a free text layer, or the automatic text of a scale):
''' name, visibility, text, position shift, font and colours. Every change is stored at once and
''' notified through TextLayer_RemoteNotificationStatusChanged; closing without OK restores the
''' layer as it was when the form opened.
''' </summary>
Public Class TextLayerPropertiesForm
    Inherits System.Windows.Forms.Form

    Public TextLayer As TextLayer
    Public TextLayer_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents TextBoxNameLayer As New TextBox
    Private WithEvents CheckBoxVisible As New CheckBox With {.Text = "Show", .AutoSize = True}
    Private WithEvents TextBoxText As New TextBox With {.Width = 240}
    Private WithEvents NumericShiftX As New NumericUpDown With {.Minimum = -200, .Maximum = 200}
    Private WithEvents NumericShiftY As New NumericUpDown With {.Minimum = -200, .Maximum = 200}
    Private FontChooserText As New FontChooserControl
    Private DrawStyleControlForecolor As New DrawStyleControlWithOpacityTrack
    Private DrawStyleControlBackColor As New DrawStyleControlWithOpacityTrack
    Private WithEvents CheckBoxShowBackColor As New CheckBox With {.Text = "Show background", .AutoSize = True}
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        TextBoxNameLayer.Width = 240
        DrawStyleControlForecolor.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        DrawStyleControlBackColor.ColorSelectedForEdit = ColorSelectedForEdit.BackColor
        AggiungiRiga(Tabella, "Name", TextBoxNameLayer)
        AggiungiRiga(Tabella, String.Empty, CheckBoxVisible)
        AggiungiRiga(Tabella, "Text", TextBoxText)
        AggiungiRiga(Tabella, "Shift X (% of half width)", NumericShiftX)
        AggiungiRiga(Tabella, "Shift Y (% of half height, up)", NumericShiftY)
        AggiungiRiga(Tabella, "Font", FontChooserText)
        AggiungiRiga(Tabella, "Text color", DrawStyleControlForecolor)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowBackColor)
        AggiungiRiga(Tabella, "Background color", DrawStyleControlBackColor)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(460, 560)
        Text = "Text Layer"
    End Sub

    Private Sub TextLayerPropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ' The layer goes back to its own gauge when a cancelled edit is undone.
            Dim RuntimeLinks_TextLayer As New RuntimeLinks_TextLayer(TextLayer.MultiGauge, TextLayer.TreeNodesAssociated, TextLayer.DrawStyleText.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, TextLayer, TextLayer_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks_TextLayer)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        Me.Text = "Text Layer [" & TextLayer.Name_Layer & "]"
        With FontChooserText
            .DrawStyle = TextLayer.DrawStyleText
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_FontChooser(MessagingSystemForWinforms)
        End With
        With DrawStyleControlForecolor
            .DrawStyle = TextLayer.DrawStyleText
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlBackColor
            .DrawStyle = TextLayer.DrawStyleText
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With TextLayer
            TextBoxNameLayer.Text = .Name_Layer
            CheckBoxVisible.Checked = .Visible
            TextBoxText.Text = .Testo_TextLayer
            NumericShiftX.Value = Math.Max(NumericShiftX.Minimum, Math.Min(NumericShiftX.Maximum, .ShiftX))
            NumericShiftY.Value = Math.Max(NumericShiftY.Minimum, Math.Min(NumericShiftY.Maximum, .ShiftY))
            CheckBoxShowBackColor.Checked = .DrawStyleText.ShowBackColor
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxVisible.CheckedChanged, TextBoxText.TextChanged, NumericShiftX.ValueChanged, NumericShiftY.ValueChanged, CheckBoxShowBackColor.CheckedChanged
        ' Control events raised before Load creates InteractiveInterfaceInfo store nothing.
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    ''' <summary>
    ''' The layer name is stored without a redraw.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNameLayer.TextChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With TextLayer
            .Visible = CheckBoxVisible.Checked
            .Testo_TextLayer = TextBoxText.Text
            .ShiftX = CInt(NumericShiftX.Value)
            .ShiftY = CInt(NumericShiftY.Value)
            .DrawStyleText.ShowBackColor = CheckBoxShowBackColor.Checked
            .DrawStyleText.RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        TextLayer.Name_Layer = TextBoxNameLayer.Text
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        DrawStyleControlBackColor.Enabled = TextLayer.DrawStyleText.ShowBackColor
    End Sub

    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.ChainReact(RemoteRealTimeEffectType)
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A layer name used by another layer of the same gauge keeps the form open. The automatic
    ''' text of a scale is not in the gauge's layer list, so only free text layers are checked.
    ''' </summary>
    Public Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If TextLayer.MultiGauge.Layers.Contains(TextLayer) AndAlso TextLayer.MultiGauge.NamesOfLayerInUseExceptThisLayer(TextLayer).ContainsKey(TextLayer.Name_Layer) Then
            MsgBox("Layer name is already used", MsgBoxStyle.Information)
            TextBoxNameLayer.Focus()
            e.Cancel = True
        End If
    End Sub

    Private Sub TextBoxNameLayer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxNameLayer.KeyPress
        ASCIIFilter(e, vbCrLf & vbTab)
    End Sub

End Class
