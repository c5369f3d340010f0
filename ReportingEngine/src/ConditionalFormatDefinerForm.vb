Imports AppBasics

''' <summary>
''' Editor of a conditional format (AlarmInReportGrid): its name, the condition that decides
''' where it applies and the effect it has there, both chosen among the grid's conditions and
''' effects. The selectors write the keys into the alarm themselves; each change marks the alarm
''' changed and is reported through AlarmInReportGrid_RemoteNotificationStatusChanged.
''' </summary>
Public Class ConditionalFormatDefinerForm
    Inherits System.Windows.Forms.Form

    Public AlarmInReportGrid As AlarmInReportGrid
    Public AlarmInReportGrid_RemoteNotificationStatusChanged As EventHandler

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Private WithEvents TextBoxUserName As New TextBox
    Private FunctionForGrid_SelectorControl1 As New FunctionForGrid_SelectorControl
    Private EffectControl_SelectorControl1 As New EffectControl_SelectorControl

    Private WithEvents ButtonClose As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Conditional format"
        ClientSize = New Size(510, 470)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        Dim LabelUserName As New Label
        LabelUserName.Text = "Name"
        LabelUserName.AutoSize = True
        LabelUserName.Location = New Point(12, 15)
        TextBoxUserName.SetBounds(100, 12, 395, 20)
        Dim GroupBoxCondition As New GroupBox
        GroupBoxCondition.Text = "Condition"
        GroupBoxCondition.SetBounds(12, 40, 490, 176)
        FunctionForGrid_SelectorControl1.Location = New Point(4, 18)
        GroupBoxCondition.Controls.Add(FunctionForGrid_SelectorControl1)
        Dim GroupBoxEffect As New GroupBox
        GroupBoxEffect.Text = "Effect"
        GroupBoxEffect.SetBounds(12, 222, 490, 176)
        EffectControl_SelectorControl1.Location = New Point(4, 18)
        GroupBoxEffect.Controls.Add(EffectControl_SelectorControl1)

        ButtonClose.Text = "Close"
        ButtonClose.Location = New Point(423, 410)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {LabelUserName, TextBoxUserName, GroupBoxCondition, GroupBoxEffect, ButtonClose, StatusStrip1})
        CancelButton = ButtonClose
    End Sub

    Private Sub ConditionalFormatDefinerForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Text &= " [" & AlarmInReportGrid.UserName_AlarmInReportGrid & "]"
            TextBoxUserName.Text = AlarmInReportGrid.UserName_AlarmInReportGrid
            With FunctionForGrid_SelectorControl1
                .IsAConditionSelector = True
                .IObjectWithFunctionForGridKeyName = AlarmInReportGrid
                .FunctionForGrid_Added = AddressOf SelettoreCambiato
                .FunctionForGrid_Removed = AddressOf SelettoreCambiato
                .FunctionForGrid_SelezioneChanged = AddressOf SelettoreCambiato
                .FunctionForGrid_RemoteNotificationStatusChanged = AddressOf FunctionForGrid_RemoteNotificationStatusChanged
                .Initialize_FunctionForGrid_SelectorControl(MessagingSystemForWinforms, AlarmInReportGrid.ReportGridVisual)
            End With
            With EffectControl_SelectorControl1
                .IObjectWithAlarmEffectKeyName = AlarmInReportGrid
                .AlarmEffect_Added = AddressOf SelettoreCambiato
                .AlarmEffect_Removed = AddressOf SelettoreCambiato
                .AlarmEffect_SelezioneChanged = AddressOf SelettoreCambiato
                .AlarmEffect_RemoteNotificationStatusChanged = AddressOf SelettoreCambiato
                .Initialize_ManagerSelettoreAlarmEffectControl(MessagingSystemForWinforms, AlarmInReportGrid.ReportGridVisual)
            End With
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' The selectors have already written the key into the alarm, or changed the grid's
    ''' conditions and effects.
    ''' </summary>
    Private Sub SelettoreCambiato(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialized Then Exit Sub
        AlarmInReportGrid.StatusChanged = True
        AlarmInReportGrid_RemoteNotificationStatusChanged.Invoke(AlarmInReportGrid, EventArgs.Empty)
    End Sub

    Private Sub FunctionForGrid_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        SelettoreCambiato(ObjectChanged, EventArgs.Empty)
    End Sub

    Private Sub TextBoxUserName_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If Not Initialized OrElse AlarmInReportGrid.UserName_AlarmInReportGrid = TextBoxUserName.Text.Trim Then Exit Sub
        AlarmInReportGrid.UserName_AlarmInReportGrid = TextBoxUserName.Text.Trim
        AlarmInReportGrid.RefreshAllTreeNodes(True)
        SelettoreCambiato(sender, e)
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.Click
        Validate()
        Close()
    End Sub
End Class
