Imports AppBasics

''' <summary>
''' Editor of a graphic text of a report page, a text drawn as an image: its name, its text and the
''' font and colours of its style. Each change makes the image be drawn again. Changes are stored
''' at once and reported through ObjectInReportDocumentGraphicText_RemoteNotificationStatusChanged;
''' closing without OK undoes them.
''' </summary>
Public Class GraphicTextEditorForm
    Inherits System.Windows.Forms.Form

    Public GraphicText As GraphicText
    Public ObjectInReportDocumentGraphicText_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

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

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Graphic text"
        ClientSize = New Size(520, 380)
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

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(349, 322)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(430, 322)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {TextBoxUserName, TextBoxTesto, GroupBoxStyle, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub GraphicTextEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With GraphicText
                InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, GraphicText, ObjectInReportDocumentGraphicText_RemoteNotificationStatusChanged,
                                                                        AddressOf LoadClassToInterface,
                                                                        AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                        AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                        New RuntimeLinks_GraphicText(.ReportDocument, .TreeNodesAssociated, .DrawStyleTransparent.TreeNodesAssociated_DrawStyle,
                                                                                                     If(.TextChart.DrawStyleBoundingBox Is Nothing, Nothing, .TextChart.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle),
                                                                                                     .TextChart.TreeNodesAssociated, .TextChart.StringaEDrawStyle.DrawStyle.TreeNodesAssociated_DrawStyle))
                Text &= " [" & .UserName_ObjectInReportDocument & "]"
            End With
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            FontChooserControl1.DrawStyle = GraphicText.TextChart.StringaEDrawStyle.DrawStyle
            FontChooserControl1.DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            FontChooserControl1.Initialize_FontChooser(MessagingSystemForWinforms)
            For Each Controllo As DrawStyleColorEditorControl In New DrawStyleColorEditorControl() {Color_Forecolor, Color_BackColor, Color_BorderColor}
                Controllo.DrawStyle = GraphicText.TextChart.StringaEDrawStyle.DrawStyle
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
        With GraphicText
            TextBoxUserName.Text = .UserName_ObjectInReportDocument
            TextBoxTesto.Text = .TextChart.StringaEDrawStyle.Stringa
            CheckBoxShowBackColor.Checked = .TextChart.StringaEDrawStyle.DrawStyle.ShowBackColor
        End With
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With GraphicText
            .TextChart.StringaEDrawStyle.Stringa = TextBoxTesto.Text
            .TextChart.StringaEDrawStyle.DrawStyle.ShowBackColor = CheckBoxShowBackColor.Checked
            .TextChart.StringaEDrawStyle.DrawStyle.RecomputeFormatFlags_CreateBrushesAndPens()
            .Bitmap_Invalidate()
            .Portions_Invalidate()
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        GraphicText.UserName_ObjectInReportDocument = TextBoxUserName.Text.Trim
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTesto.Validated, CheckBoxShowBackColor.CheckedChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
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
