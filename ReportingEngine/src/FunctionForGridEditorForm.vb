Imports AppBasics

''' <summary>
''' Editor of a FunctionForGrid: a grid function computing the value of each cell of a field, or
''' (IsAConditionEditor) a condition deciding where an alert applies. It edits the name and the VB
''' code compiled into the function (see the GridFunction and ConditionFunction resources) and, for
''' grid functions, the percentage computed over the strata of a dimension. Compile builds the code
''' again; Test runs it on the cells of the chosen field. Changes are stored at once and reported
''' through FunctionForGrid_RemoteNotificationStatusChanged; closing without OK undoes them.
''' </summary>
Public Class FunctionForGridEditorForm
    Inherits System.Windows.Forms.Form

    Public FunctionForGrid As FunctionForGrid
    Public FunctionForGrid_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Public IsAConditionEditor As Boolean

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean
    ''' <summary>
    ''' Fields listed in ComboBoxDimensionPercentuali and ComboBoxTestField, in the same order.
    ''' </summary>
    Private Dimensioni As New List(Of ReportField)
    Private CampiTest As New List(Of ReportField)

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxCode As New TextBox
    Private PanelPercentage As New Panel
    Private WithEvents CheckBoxIsPercentage As New CheckBox
    Private WithEvents ComboBoxTipoPercentuale As New ComboBox
    Private WithEvents ComboBoxDimensionPercentuali As New ComboBox
    Private RichTextBoxMessages As New RichTextBox
    Private ComboBoxTestField As New ComboBox
    Private WithEvents ButtonCompile As New Button
    Private WithEvents ButtonTest As New Button
    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Grid function"
        ClientSize = New Size(700, 600)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Name", 8, 11)
        TextBoxUserName.SetBounds(60, 8, 300, 20)
        With TextBoxCode
            .SetBounds(8, 36, 684, 330)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .Multiline = True
            .AcceptsReturn = True
            .AcceptsTab = True
            .WordWrap = False
            .ScrollBars = ScrollBars.Both
            .Font = New Font(FontFamily.GenericMonospace, 9)
        End With

        PanelPercentage.SetBounds(8, 372, 684, 30)
        PanelPercentage.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        CheckBoxIsPercentage.Text = "Percentage"
        CheckBoxIsPercentage.SetBounds(0, 4, 90, 20)
        ComboBoxTipoPercentuale.SetBounds(95, 3, 180, 21)
        ComboBoxTipoPercentuale.DropDownStyle = ComboBoxStyle.DropDownList
        For Each Valore As PublicEnumerations.TipoPercentuale In [Enum].GetValues(GetType(PublicEnumerations.TipoPercentuale))
            If Valore <> PublicEnumerations.TipoPercentuale.NonImpostato Then ComboBoxTipoPercentuale.Items.Add(Valore)
        Next
        AggiungiEtichetta(PanelPercentage, "over the strata of", 285, 6)
        ComboBoxDimensionPercentuali.SetBounds(390, 3, 290, 21)
        ComboBoxDimensionPercentuali.DropDownStyle = ComboBoxStyle.DropDownList
        PanelPercentage.Controls.AddRange(New Control() {CheckBoxIsPercentage, ComboBoxTipoPercentuale, ComboBoxDimensionPercentuali})

        With RichTextBoxMessages
            .SetBounds(8, 408, 560, 150)
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .ReadOnly = True
        End With
        ComboBoxTestField.SetBounds(576, 408, 116, 21)
        ComboBoxTestField.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxTestField.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        ButtonCompile.Text = "Compile"
        ButtonTest.Text = "Test on field"
        ButtonOK.Text = "OK"
        ButtonCancel.Text = "Cancel"
        Dim Y As Integer = 436
        For Each Bottone As Button In New Button() {ButtonTest, ButtonCompile, ButtonOK, ButtonCancel}
            Bottone.SetBounds(576, Y, 116, 23)
            Bottone.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
            Y += 30
        Next
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {TextBoxUserName, TextBoxCode, PanelPercentage, RichTextBoxMessages, ComboBoxTestField, ButtonCompile, ButtonTest, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub FunctionForGridEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, RichTextBoxMessages)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            If IsAConditionEditor Then Text = "Condition"
            Text &= " [" & FunctionForGrid.UserName_FunctionForGrid & "]"
            ' A condition returns True or False for each cell: it has no percentage.
            PanelPercentage.Visible = Not IsAConditionEditor

            ' Percentages are taken over the strata of a dimension; tests run on dimensions and
            ' measures, as TestCondizione accepts.
            For Each ReportField As ReportField In FunctionForGrid.ReportGridVisual.ReportGridEngine.OggettiFieldReport.Values
                Select Case ReportField.TipoReportField
                    Case PublicEnumerations.TipoReportField.Dimension
                        Dimensioni.Add(ReportField)
                        ComboBoxDimensionPercentuali.Items.Add(ReportField.UserName)
                        CampiTest.Add(ReportField)
                        ComboBoxTestField.Items.Add(ReportField.UserName)
                    Case PublicEnumerations.TipoReportField.Measure
                        CampiTest.Add(ReportField)
                        ComboBoxTestField.Items.Add(ReportField.UserName)
                End Select
            Next
            If ComboBoxTestField.Items.Count > 0 Then ComboBoxTestField.SelectedIndex = 0

            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, FunctionForGrid, FunctionForGrid_RemoteNotificationStatusChanged,
                                                                    AddressOf LoadClassToInterface,
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                    New RuntimeLinks_FunctionForGrid(FunctionForGrid.ReportGridVisual, FunctionForGrid.TreeNodesAssociated))
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With FunctionForGrid
            TextBoxUserName.Text = .UserName_FunctionForGrid
            TextBoxCode.Text = .CodiceInternoFunzione
            CheckBoxIsPercentage.Checked = .IsPercentage
            ComboBoxTipoPercentuale.SelectedItem = .TipoPercentuale
            ComboBoxDimensionPercentuali.SelectedIndex = Dimensioni.IndexOf(.ReportFieldDimensionPercentuali)
        End With
    End Sub

    ''' <summary>
    ''' New code or a new percentage changes every value, so the compiled function is dropped and
    ''' the grid is asked to refresh.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()
        With FunctionForGrid
            If .CodiceInternoFunzione <> TextBoxCode.Text Then
                .CodiceInternoFunzione = TextBoxCode.Text
                .ResetFunction()
            End If
            .IsPercentage = CheckBoxIsPercentage.Checked
            If ComboBoxTipoPercentuale.SelectedItem IsNot Nothing Then .TipoPercentuale = CType(ComboBoxTipoPercentuale.SelectedItem, PublicEnumerations.TipoPercentuale)
            If ComboBoxDimensionPercentuali.SelectedIndex >= 0 Then .ReportFieldDimensionPercentuali = Dimensioni(ComboBoxDimensionPercentuali.SelectedIndex)
        End With
    End Sub

    ''' <summary>
    ''' The name is also the name of the compiled class, so the compiled function is dropped when
    ''' it changes.
    ''' </summary>
    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        With FunctionForGrid
            If .UserName_FunctionForGrid <> TextBoxUserName.Text.Trim Then
                .UserName_FunctionForGrid = TextBoxUserName.Text.Trim
                .ResetFunction()
            End If
        End With
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        ComboBoxTipoPercentuale.Enabled = FunctionForGrid.IsPercentage
        ComboBoxDimensionPercentuali.Enabled = FunctionForGrid.IsPercentage
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxCode.Validated, CheckBoxIsPercentage.CheckedChanged, ComboBoxTipoPercentuale.SelectionChangeCommitted, ComboBoxDimensionPercentuali.SelectionChangeCommitted
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Private Sub ButtonCompile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCompile.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCompile_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Compile errors are stored in the messages by the compile itself.
    ''' </summary>
    Public Sub ButtonCompile_Click_IC()
        Validate()
        FunctionForGrid.ResetFunction()
        FunctionForGrid.CompileFunctionForGridIfNecessary(MessagingSystemForWinforms)
        If FunctionForGrid.MethodInfo IsNot Nothing Then MessagingSystemForWinforms.StoreMultiLineInfoText(FunctionForGrid.UserName_FunctionForGrid & ": compiled")
    End Sub

    Private Sub ButtonTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTest.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonTest_Click_IC, Initialized)
    End Sub

    Public Sub ButtonTest_Click_IC()
        Validate()
        If ComboBoxTestField.SelectedIndex < 0 Then
            MsgBox("Choose a dimension or a measure to test on", MsgBoxStyle.Information)
            Exit Sub
        End If
        FunctionForGrid.TestCondizione(MessagingSystemForWinforms, CampiTest(ComboBoxTestField.SelectedIndex))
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
