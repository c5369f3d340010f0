Imports AppBasics

''' <summary>
''' Editor of an aggregate function (of a measure or of grid values): its name and, for user
''' functions, the VB code compiled into it (see the FunAggr_Template and FunAggr_Grid_Template
''' resources). Compile builds the code again; Test runs it on ReportFieldTest and lists the result
''' in the message box of the form. A stored change resets the compiled function, marks it changed
''' and is reported through GenericAggregateFunction_RemoteNotificationStatusChanged.
''' </summary>
Public Class FunctionForAggregationEditorForm
    Inherits System.Windows.Forms.Form

    Public ReportGridVisual As ReportGridVisual
    Public ReportFieldTest As ReportField
    Public GenericAggregateFunction As GenericAggregateFunction
    Public GenericAggregateFunction_RemoteNotificationStatusChanged As EventHandler

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private Caricamento As Boolean

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxCode As New TextBox
    Private RichTextBoxMessages As New RichTextBox
    Private WithEvents ButtonCompile As New Button
    Private WithEvents ButtonTest As New Button
    Private WithEvents ButtonClose As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Aggregate function"
        ClientSize = New Size(700, 560)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        Dim LabelUserName As New Label
        LabelUserName.Text = "Name"
        LabelUserName.AutoSize = True
        LabelUserName.Location = New Point(8, 11)
        TextBoxUserName.SetBounds(60, 8, 300, 20)
        With TextBoxCode
            .SetBounds(8, 36, 684, 340)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .Multiline = True
            .AcceptsReturn = True
            .AcceptsTab = True
            .WordWrap = False
            .ScrollBars = ScrollBars.Both
            .Font = New Font(FontFamily.GenericMonospace, 9)
        End With
        With RichTextBoxMessages
            .SetBounds(8, 384, 594, 140)
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .ReadOnly = True
        End With
        ButtonCompile.Text = "Compile"
        ButtonTest.Text = "Test"
        ButtonClose.Text = "Close"
        Dim Y As Integer = 384
        For Each Bottone As Button In New Button() {ButtonCompile, ButtonTest, ButtonClose}
            Bottone.SetBounds(612, Y, 80, 23)
            Bottone.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
            Y += 30
        Next
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {LabelUserName, TextBoxUserName, TextBoxCode, RichTextBoxMessages, ButtonCompile, ButtonTest, ButtonClose, StatusStrip1})
        CancelButton = ButtonClose
    End Sub

    Private Sub FunctionForAggregationEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, RichTextBoxMessages)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Text &= " [" & GenericAggregateFunction.UserName_FunctionForAggregation & "]"
            LoadClassToInterface()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        Caricamento = True
        Try
            With GenericAggregateFunction
                TextBoxUserName.Text = .UserName_FunctionForAggregation
                ' Predefined functions have no code of their own: they can only be renamed.
                TextBoxCode.Text = .CodiceInternoFunzione
                TextBoxCode.ReadOnly = Not .IsAUserFunction
                ButtonCompile.Enabled = .IsAUserFunction
                ButtonTest.Enabled = .IsAUserFunction AndAlso ReportFieldTest IsNot Nothing
            End With
        Finally
            Caricamento = False
        End Try
    End Sub

    Private Sub StoreSettingsOfControls()
        With GenericAggregateFunction
            If .UserName_FunctionForAggregation = TextBoxUserName.Text.Trim AndAlso (Not .IsAUserFunction OrElse .CodiceInternoFunzione = TextBoxCode.Text) Then Exit Sub
            .UserName_FunctionForAggregation = TextBoxUserName.Text.Trim
            If .IsAUserFunction AndAlso .CodiceInternoFunzione <> TextBoxCode.Text Then
                .CodiceInternoFunzione = TextBoxCode.Text
                ' The compiled class belongs to the old code.
                .ResetFunction()
            End If
            .StatusChanged = True
        End With
        GenericAggregateFunction_RemoteNotificationStatusChanged.Invoke(GenericAggregateFunction, EventArgs.Empty)
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated, TextBoxCode.Validated
        If Caricamento OrElse Not Initialized Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf StoreSettingsOfControls, Initialized)
    End Sub

    Private Sub ButtonCompile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCompile.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCompile_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Compile errors are stored in the messages by the compile itself.
    ''' </summary>
    Public Sub ButtonCompile_Click_IC()
        Validate()
        GenericAggregateFunction.ResetFunction()
        If TypeOf GenericAggregateFunction Is FunctionForAggregation Then
            CType(GenericAggregateFunction, FunctionForAggregation).CompileFunctionForAggregationIfNecessary(MessagingSystemForWinforms)
        Else
            CType(GenericAggregateFunction, FunctionForAggregationOfGridValues).CompileFunctionForAggregationIfNecessary(MessagingSystemForWinforms)
        End If
        If GenericAggregateFunction.MethodInfo IsNot Nothing Then
            MessagingSystemForWinforms.StoreMultiLineInfoText(GenericAggregateFunction.UserName_FunctionForAggregation & ": compiled")
        End If
    End Sub

    Private Sub ButtonTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTest.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonTest_Click_IC, Initialized)
    End Sub

    Public Sub ButtonTest_Click_IC()
        Validate()
        GenericAggregateFunction.TestCondizione_FunctionForAggregation(MessagingSystemForWinforms, ReportFieldTest)
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.Click
        Validate()
        Close()
    End Sub
End Class
