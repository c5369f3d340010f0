Imports AppBasics

''' <summary>
''' Editor of one DrawStyleWithAlternate: its name and description, the main style (font, colours,
''' alignment) and the colours of the alternate style used on alternating rows or columns. Every
''' change is stored at once and reported through
''' DrawStyleWithAlternate_RemoteNotificationStatusChanged; closing without OK undoes the changes.
''' </summary>
Public Class DrawStyleWithAlternateEditorForm
    Inherits System.Windows.Forms.Form

    Public DrawStyleWithAlternate As DrawStyleWithAlternate
    Public DrawStyleWithAlternate_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxDescrizione As New TextBox
    Private WithEvents CheckBoxAlternateEnabled As New CheckBox
    Private WithEvents CheckBoxExceptForecolor As New CheckBox
    Private WithEvents CheckBoxExceptBackcolor As New CheckBox

    Private FontChooserControlMain As New FontChooserControl
    Private ColorMain_Forecolor As New DrawStyleColorEditorControl
    Private ColorMain_BackColor As New DrawStyleColorEditorControl
    Private ColorMain_BorderColor As New DrawStyleColorEditorControl
    Private WithEvents CheckBoxShowBackColor As New CheckBox
    Private WithEvents ComboBoxAlignment As New ComboBox
    Private WithEvents ComboBoxLineAlignment As New ComboBox

    Private GroupBoxAlternate As New GroupBox
    Private ColorAlternate_Forecolor As New DrawStyleColorEditorControl
    Private ColorAlternate_BackColor As New DrawStyleColorEditorControl
    Private ColorAlternate_BorderColor As New DrawStyleColorEditorControl

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Style"
        ClientSize = New Size(520, 470)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Name", 12, 15)
        TextBoxUserName.SetBounds(110, 12, 395, 20)
        AggiungiEtichetta(Me, "Description", 12, 41)
        TextBoxDescrizione.SetBounds(110, 38, 395, 20)
        Controls.AddRange(New Control() {TextBoxUserName, TextBoxDescrizione})

        Dim GroupBoxMain As New GroupBox
        GroupBoxMain.Text = "Main style"
        GroupBoxMain.SetBounds(12, 68, 493, 190)
        FontChooserControlMain.Location = New Point(10, 20)
        GroupBoxMain.Controls.Add(FontChooserControlMain)
        AggiungiColore(GroupBoxMain, "Text", ColorMain_Forecolor, PublicEnumerations.ColorSelectedForEdit.Forecolor, 300, 22)
        AggiungiColore(GroupBoxMain, "Background", ColorMain_BackColor, PublicEnumerations.ColorSelectedForEdit.BackColor, 300, 58)
        AggiungiColore(GroupBoxMain, "Border", ColorMain_BorderColor, PublicEnumerations.ColorSelectedForEdit.BorderColor, 300, 94)
        CheckBoxShowBackColor.Text = "Show background"
        CheckBoxShowBackColor.SetBounds(300, 130, 180, 20)
        AggiungiEtichetta(GroupBoxMain, "Horizontal", 10, 123)
        ComboBoxAlignment.SetBounds(90, 120, 140, 21)
        AggiungiEtichetta(GroupBoxMain, "Vertical", 10, 153)
        ComboBoxLineAlignment.SetBounds(90, 150, 140, 21)
        For Each Combo As ComboBox In New ComboBox() {ComboBoxAlignment, ComboBoxLineAlignment}
            Combo.DropDownStyle = ComboBoxStyle.DropDownList
            Combo.Items.AddRange(New Object() {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far})
        Next
        GroupBoxMain.Controls.AddRange(New Control() {CheckBoxShowBackColor, ComboBoxAlignment, ComboBoxLineAlignment})
        Controls.Add(GroupBoxMain)

        CheckBoxAlternateEnabled.Text = "Alternate rows or columns with the style below"
        CheckBoxAlternateEnabled.SetBounds(12, 266, 400, 20)
        Controls.Add(CheckBoxAlternateEnabled)
        GroupBoxAlternate.Text = "Alternate style"
        GroupBoxAlternate.SetBounds(12, 290, 493, 110)
        AggiungiColore(GroupBoxAlternate, "Text", ColorAlternate_Forecolor, PublicEnumerations.ColorSelectedForEdit.Forecolor, 10, 22)
        AggiungiColore(GroupBoxAlternate, "Background", ColorAlternate_BackColor, PublicEnumerations.ColorSelectedForEdit.BackColor, 10, 58)
        AggiungiColore(GroupBoxAlternate, "Border", ColorAlternate_BorderColor, PublicEnumerations.ColorSelectedForEdit.BorderColor, 250, 22)
        CheckBoxExceptForecolor.Text = "Except forecolor"
        CheckBoxExceptForecolor.SetBounds(250, 58, 200, 20)
        CheckBoxExceptBackcolor.Text = "Except backcolor"
        CheckBoxExceptBackcolor.SetBounds(250, 80, 200, 20)
        GroupBoxAlternate.Controls.AddRange(New Control() {CheckBoxExceptForecolor, CheckBoxExceptBackcolor})
        Controls.Add(GroupBoxAlternate)

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(349, 410)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(430, 410)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {ButtonOK, ButtonCancel, StatusStrip1})
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
    End Sub

    Private Sub DrawStyleWithAlternateEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With DrawStyleWithAlternate
                InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, DrawStyleWithAlternate, DrawStyleWithAlternate_RemoteNotificationStatusChanged,
                                                                        AddressOf LoadClassToInterface,
                                                                        AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                        AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                        New RuntimeLinks_DrawStyleWithAlternate(.ReportGridVisual, .TreeNodesAssociated, .DrawStyleAlternate.TreeNodesAssociated_DrawStyle, .DrawStyleMain.TreeNodesAssociated_DrawStyle))
                Text &= " [" & .UserName_DrawStyleWithAlternate & "]"
            End With
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            ' The style controls edit the two DrawStyle objects directly and report back here.
            FontChooserControlMain.DrawStyle = DrawStyleWithAlternate.DrawStyleMain
            FontChooserControlMain.DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            FontChooserControlMain.Initialize_FontChooser(MessagingSystemForWinforms)
            For Each Controllo As DrawStyleColorEditorControl In New DrawStyleColorEditorControl() {ColorMain_Forecolor, ColorMain_BackColor, ColorMain_BorderColor}
                Controllo.DrawStyle = DrawStyleWithAlternate.DrawStyleMain
                Controllo.DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
                Controllo.Initialize_DrawStyleColorEditorControl(MessagingSystemForWinforms)
            Next
            For Each Controllo As DrawStyleColorEditorControl In New DrawStyleColorEditorControl() {ColorAlternate_Forecolor, ColorAlternate_BackColor, ColorAlternate_BorderColor}
                Controllo.DrawStyle = DrawStyleWithAlternate.DrawStyleAlternate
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
        With DrawStyleWithAlternate
            TextBoxUserName.Text = .UserName_DrawStyleWithAlternate
            TextBoxDescrizione.Text = .Descrizione
            CheckBoxAlternateEnabled.Checked = .AlternateEnabled
            CheckBoxExceptForecolor.Checked = .ExceptForecolor
            CheckBoxExceptBackcolor.Checked = .ExceptBackcolor
            CheckBoxShowBackColor.Checked = .DrawStyleMain.ShowBackColor
            ComboBoxAlignment.SelectedItem = .DrawStyleMain.Alignment
            ComboBoxLineAlignment.SelectedItem = .DrawStyleMain.LineAlignment
        End With
    End Sub

    ''' <summary>
    ''' Setting StatusChanged rebuilds the brushes and pens of both styles, so the grid can be
    ''' redrawn with them.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()
        With DrawStyleWithAlternate
            .AlternateEnabled = CheckBoxAlternateEnabled.Checked
            .ExceptForecolor = CheckBoxExceptForecolor.Checked
            .ExceptBackcolor = CheckBoxExceptBackcolor.Checked
            .DrawStyleMain.ShowBackColor = CheckBoxShowBackColor.Checked
            If ComboBoxAlignment.SelectedItem IsNot Nothing Then .DrawStyleMain.Alignment = CType(ComboBoxAlignment.SelectedItem, StringAlignment)
            If ComboBoxLineAlignment.SelectedItem IsNot Nothing Then .DrawStyleMain.LineAlignment = CType(ComboBoxLineAlignment.SelectedItem, StringAlignment)
            .StatusChanged = True
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        With DrawStyleWithAlternate
            .UserName_DrawStyleWithAlternate = TextBoxUserName.Text.Trim
            .Descrizione = TextBoxDescrizione.Text
        End With
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        GroupBoxAlternate.Enabled = DrawStyleWithAlternate.AlternateEnabled
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CheckBoxAlternateEnabled.CheckedChanged, CheckBoxExceptForecolor.CheckedChanged, CheckBoxExceptBackcolor.CheckedChanged,
                CheckBoxShowBackColor.CheckedChanged, ComboBoxAlignment.SelectionChangeCommitted, ComboBoxLineAlignment.SelectionChangeCommitted
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated, TextBoxDescrizione.Validated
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
