Imports AppBasics

''' <summary>
''' Editor of a Legenda: which labels the legend lists (rows or columns), with or without values,
''' the order and spacing of the items, round or square icons, and the font and colours of the text.
''' Every change is stored at once and notified through Legenda_RemoteNotificationStatusChanged;
''' closing without OK restores the legend as it was when the form opened.
''' </summary>
Public Class LegendEditorForm
    Inherits System.Windows.Forms.Form

    Public Legenda As Legenda
    Public Legenda_RemoteNotificationStatusChanged As EventHandler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents CheckBoxRappresentaRighe As New CheckBox With {.Text = "List the row labels (otherwise the column labels)", .AutoSize = True}
    Private WithEvents CheckBoxShowValues As New CheckBox With {.Text = "Show the values after each label", .AutoSize = True}
    Private WithEvents CheckBoxDrawRowsFirst As New CheckBox With {.Text = "Fill the rows first", .AutoSize = True}
    Private WithEvents CheckBoxDrawFlushBottom As New CheckBox With {.Text = "Fill each column down to the bottom", .AutoSize = True}
    Private WithEvents NumericSpaziaturaRighe As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents NumericSpaziaturaColonne As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents NumericSpaziaturaIconaLabel As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents CheckBoxUseRoundIcons As New CheckBox With {.Text = "Round icons", .AutoSize = True}
    Private FontChooserComune As New FontChooserControl
    Private DrawStyleControlComuneForecolor As New DrawStyleControlWithOpacityTrack
    Private WithEvents CheckBoxComuneShowBackColor As New CheckBox With {.Text = "Show the background of the text", .AutoSize = True}
    Private DrawStyleControlComuneBackColor As New DrawStyleControlWithOpacityTrack
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        DrawStyleControlComuneForecolor.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        DrawStyleControlComuneBackColor.ColorSelectedForEdit = ColorSelectedForEdit.BackColor
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, String.Empty, CheckBoxRappresentaRighe)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowValues)
        AggiungiRiga(Tabella, String.Empty, CheckBoxDrawRowsFirst)
        AggiungiRiga(Tabella, String.Empty, CheckBoxDrawFlushBottom)
        AggiungiRiga(Tabella, "Space between rows", NumericSpaziaturaRighe)
        AggiungiRiga(Tabella, "Space between columns", NumericSpaziaturaColonne)
        AggiungiRiga(Tabella, "Space between icon and text", NumericSpaziaturaIconaLabel)
        AggiungiRiga(Tabella, String.Empty, CheckBoxUseRoundIcons)
        AggiungiRiga(Tabella, "Font", FontChooserComune)
        AggiungiRiga(Tabella, "Text and outline color", DrawStyleControlComuneForecolor)
        AggiungiRiga(Tabella, String.Empty, CheckBoxComuneShowBackColor)
        AggiungiRiga(Tabella, "Background of the text", DrawStyleControlComuneBackColor)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(480, 620)
        Text = "Legend"
    End Sub

    Private Sub LegendEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ' The chart goes back to its own multichart when a cancelled edit is undone.
            Dim RuntimeLinks As Object = New RuntimeLinks_Legenda(Legenda.MultichartLinkedToGrid, Legenda.TreeNodesAssociated, Legenda.DrawStyleComune.TreeNodesAssociated_DrawStyle, Legenda.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, Legenda, Legenda_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chart again after it was changed from outside this form, for example by a font
    ''' size change on the multichart.
    ''' </summary>
    Public Sub ReLoadClassToInterface()
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.ReLoadClassToInterfaceBecauseChange_SkipClone()
    End Sub

    Private Sub LoadClassToInterface()
        With FontChooserComune
            .DrawStyle = Legenda.DrawStyleComune
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_FontChooser(MessagingSystemForWinforms)
        End With
        With DrawStyleControlComuneForecolor
            .DrawStyle = Legenda.DrawStyleComune
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlComuneBackColor
            .DrawStyle = Legenda.DrawStyleComune
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With Legenda
            CheckBoxRappresentaRighe.Checked = .RappresentaRighe
            CheckBoxShowValues.Checked = .ShowValues
            CheckBoxDrawRowsFirst.Checked = .DrawRowsFirst
            CheckBoxDrawFlushBottom.Checked = .DrawFlushBottom
            NumericSpaziaturaRighe.Value = Limitato(NumericSpaziaturaRighe, CDec(.SpaziaturaRighe))
            NumericSpaziaturaColonne.Value = Limitato(NumericSpaziaturaColonne, CDec(.SpaziaturaColonne))
            NumericSpaziaturaIconaLabel.Value = Limitato(NumericSpaziaturaIconaLabel, CDec(.SpaziaturaIconaLabel))
            CheckBoxUseRoundIcons.Checked = .UseRoundIcons
            CheckBoxComuneShowBackColor.Checked = .DrawStyleComune.ShowBackColor
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxRappresentaRighe.CheckedChanged, CheckBoxShowValues.CheckedChanged, CheckBoxDrawRowsFirst.CheckedChanged, CheckBoxDrawFlushBottom.CheckedChanged, _
            NumericSpaziaturaRighe.ValueChanged, NumericSpaziaturaColonne.ValueChanged, NumericSpaziaturaIconaLabel.ValueChanged, CheckBoxUseRoundIcons.CheckedChanged, _
            CheckBoxComuneShowBackColor.CheckedChanged
        ' Control events raised before Load creates InteractiveInterfaceInfo store nothing.
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With Legenda
            .RappresentaRighe = CheckBoxRappresentaRighe.Checked
            .ShowValues = CheckBoxShowValues.Checked
            .DrawRowsFirst = CheckBoxDrawRowsFirst.Checked
            .DrawFlushBottom = CheckBoxDrawFlushBottom.Checked
            .SpaziaturaRighe = CInt(NumericSpaziaturaRighe.Value)
            .SpaziaturaColonne = CInt(NumericSpaziaturaColonne.Value)
            .SpaziaturaIconaLabel = CInt(NumericSpaziaturaIconaLabel.Value)
            .UseRoundIcons = CheckBoxUseRoundIcons.Checked
            .DrawStyleComune.ShowBackColor = CheckBoxComuneShowBackColor.Checked
            .DrawStyleComune.RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With Legenda
            CheckBoxDrawFlushBottom.Enabled = Not .DrawRowsFirst
            DrawStyleControlComuneBackColor.Enabled = .DrawStyleComune.ShowBackColor
        End With
    End Sub

    ''' <summary>
    ''' Font and colour panels write into the draw style themselves; the change is stored and
    ''' passed on like any other.
    ''' </summary>
    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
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
