Imports AppBasics

''' <summary>
''' Editor of a text box of a report page: its name, its text, the font and colours of its style,
''' its size, and how it is published on web pages. Changes are stored at once and reported
''' through ObjectInReportDocumentReportTextBox_RemoteNotificationStatusChanged; closing without OK
''' undoes them.
''' </summary>
Public Class ReportTextBoxEditorForm
    Inherits System.Windows.Forms.Form

    Public ReportTextBox As ReportTextBox
    Public ObjectInReportDocumentReportTextBox_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxTesto As New TextBox
    Private FontChooserControl1 As New FontChooserControl
    Private Color_Forecolor As New DrawStyleColorEditorControl
    Private Color_BackColor As New DrawStyleColorEditorControl
    Private Color_BorderColor As New DrawStyleColorEditorControl
    Private WithEvents CheckBoxShowBackColor As New CheckBox
    Private WithEvents NumericUpDownWidth As New NumericUpDown
    Private WithEvents NumericUpDownHeight As New NumericUpDown
    Private WithEvents CheckBoxRenderAsImage As New CheckBox
    Private WithEvents NumericUpDownQuality As New NumericUpDown

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Text box"
        ClientSize = New Size(520, 470)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Name", 12, 15)
        TextBoxUserName.SetBounds(100, 12, 405, 20)
        With TextBoxTesto
            .SetBounds(12, 40, 493, 150)
            .Multiline = True
            .AcceptsReturn = True
            .ScrollBars = ScrollBars.Vertical
        End With

        Dim GroupBoxStyle As New GroupBox
        GroupBoxStyle.Text = "Style"
        GroupBoxStyle.SetBounds(12, 196, 493, 120)
        FontChooserControl1.Location = New Point(10, 20)
        GroupBoxStyle.Controls.Add(FontChooserControl1)
        AggiungiColore(GroupBoxStyle, "Text", Color_Forecolor, PublicEnumerations.ColorSelectedForEdit.Forecolor, 270, 20)
        AggiungiColore(GroupBoxStyle, "Background", Color_BackColor, PublicEnumerations.ColorSelectedForEdit.BackColor, 270, 54)
        AggiungiColore(GroupBoxStyle, "Border", Color_BorderColor, PublicEnumerations.ColorSelectedForEdit.BorderColor, 380, 20)
        CheckBoxShowBackColor.Text = "Show background"
        CheckBoxShowBackColor.SetBounds(270, 90, 200, 20)
        GroupBoxStyle.Controls.Add(CheckBoxShowBackColor)

        AggiungiEtichetta(Me, "Width", 12, 329)
        NumericUpDownWidth.SetBounds(100, 326, 70, 20)
        AggiungiEtichetta(Me, "Height", 190, 329)
        NumericUpDownHeight.SetBounds(240, 326, 70, 20)
        For Each Numeric As NumericUpDown In New NumericUpDown() {NumericUpDownWidth, NumericUpDownHeight}
            Numeric.Minimum = 1
            Numeric.Maximum = 10000
        Next
        CheckBoxRenderAsImage.Text = "Publish as an image on web pages, quality"
        CheckBoxRenderAsImage.SetBounds(12, 356, 290, 20)
        NumericUpDownQuality.SetBounds(305, 355, 60, 20)
        NumericUpDownQuality.Minimum = 1
        NumericUpDownQuality.Maximum = 100

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(349, 410)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(430, 410)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {TextBoxUserName, TextBoxTesto, GroupBoxStyle, NumericUpDownWidth, NumericUpDownHeight, CheckBoxRenderAsImage, NumericUpDownQuality, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub ReportTextBoxEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With ReportTextBox
                InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ReportTextBox, ObjectInReportDocumentReportTextBox_RemoteNotificationStatusChanged,
                                                                        AddressOf LoadClassToInterface,
                                                                        AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                        AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                        New RuntimeLinks_ReportTextBox(.ReportDocument, .TreeNodesAssociated, .StringaEDrawStyle.DrawStyle.TreeNodesAssociated_DrawStyle))
                Text &= " [" & .UserName_ObjectInReportDocument & "]"
            End With
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            FontChooserControl1.DrawStyle = ReportTextBox.StringaEDrawStyle.DrawStyle
            FontChooserControl1.DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            FontChooserControl1.Initialize_FontChooser(MessagingSystemForWinforms)
            For Each Controllo As DrawStyleColorEditorControl In New DrawStyleColorEditorControl() {Color_Forecolor, Color_BackColor, Color_BorderColor}
                Controllo.DrawStyle = ReportTextBox.StringaEDrawStyle.DrawStyle
                Controllo.DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
                Controllo.Initialize_DrawStyleColorEditorControl(MessagingSystemForWinforms)
            Next
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With ReportTextBox
            TextBoxUserName.Text = .UserName_ObjectInReportDocument
            TextBoxTesto.Text = .StringaEDrawStyle.Stringa
            CheckBoxShowBackColor.Checked = .StringaEDrawStyle.DrawStyle.ShowBackColor
            NumericUpDownWidth.Value = Math.Max(1, Math.Min(10000, .Size.Width))
            NumericUpDownHeight.Value = Math.Max(1, Math.Min(10000, .Size.Height))
            CheckBoxRenderAsImage.Checked = .RenderAsImageOnWebPages
            NumericUpDownQuality.Value = Math.Max(1, Math.Min(100, .QualityForWebOutput))
        End With
    End Sub

    ''' <summary>
    ''' A new text, style or size changes how the box is drawn, so its page portions are made again.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()
        With ReportTextBox
            .StringaEDrawStyle.Stringa = TextBoxTesto.Text
            .StringaEDrawStyle.DrawStyle.ShowBackColor = CheckBoxShowBackColor.Checked
            .StringaEDrawStyle.DrawStyle.RecomputeFormatFlags_CreateBrushesAndPens()
            .Size = New Size(CInt(NumericUpDownWidth.Value), CInt(NumericUpDownHeight.Value))
            .Portions_Invalidate()
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        With ReportTextBox
            .UserName_ObjectInReportDocument = TextBoxUserName.Text.Trim
            .RenderAsImageOnWebPages = CheckBoxRenderAsImage.Checked
            .QualityForWebOutput = CLng(NumericUpDownQuality.Value)
        End With
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        NumericUpDownQuality.Enabled = ReportTextBox.RenderAsImageOnWebPages
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxTesto.Validated, CheckBoxShowBackColor.CheckedChanged, NumericUpDownWidth.ValueChanged, NumericUpDownHeight.ValueChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxUserName.Validated, CheckBoxRenderAsImage.CheckedChanged, NumericUpDownQuality.ValueChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Validate()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub

    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
End Class
