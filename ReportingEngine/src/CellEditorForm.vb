Imports AppBasics

''' <summary>
''' Shows what a grid cell holds and lets the user change the text it displays. The new text goes
''' through Cell.VisualContent_Imposta, which decides what it changes (the value, the field's
''' header or symbol, a total label, the alert text); an accepted change marks the cell changed and
''' is reported through Cell_RemoteNotificationStatusChanged.
''' </summary>
Public Class CellEditorForm
    Inherits System.Windows.Forms.Form

    Public Cell As Cell
    Public Cell_RemoteNotificationStatusChanged As EventHandler

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Private RichTextBoxInformation As New RichTextBox
    Private TextBoxContent As New TextBox
    Private WithEvents ButtonApply As New Button
    Private WithEvents ButtonClose As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Cell"
        ClientSize = New Size(460, 400)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        With RichTextBoxInformation
            .SetBounds(8, 8, 444, 260)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .ReadOnly = True
        End With
        Dim LabelContent As New Label
        LabelContent.Text = "Text shown in the cell"
        LabelContent.AutoSize = True
        LabelContent.Location = New Point(8, 278)
        LabelContent.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        With TextBoxContent
            .SetBounds(8, 296, 364, 20)
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        End With
        With ButtonApply
            .Text = "Apply"
            .SetBounds(377, 294, 75, 23)
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With
        With ButtonClose
            .Text = "Close"
            .SetBounds(377, 330, 75, 23)
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {RichTextBoxInformation, LabelContent, TextBoxContent, ButtonApply, ButtonClose, StatusStrip1})
        AcceptButton = ButtonApply
        CancelButton = ButtonClose
    End Sub

    Private Sub CellEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Text &= " [" & Cell.RowColCoordinate.Row & ", " & Cell.RowColCoordinate.Col & "]"
            LoadClassToInterface()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        RichTextBoxInformation.Text = Cell.CreaCellInformation(MessagingSystemForWinforms).ToString
        TextBoxContent.Text = Cell.TextualValueDisplayedInCell_Create(MessagingSystemForWinforms, False)
    End Sub

    Private Sub ButtonApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonApply.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonApply_Click_IC, Initialized)
    End Sub

    Public Sub ButtonApply_Click_IC()
        If Not Cell.VisualContent_Imposta(MessagingSystemForWinforms, TextBoxContent.Text) Then
            MessagingSystemForWinforms.StoreMultiLineInfoText("This cell's text cannot be changed to """ & TextBoxContent.Text & """")
            Exit Sub
        End If
        Cell.StatusChanged = True
        Cell_RemoteNotificationStatusChanged.Invoke(Cell, EventArgs.Empty)
        LoadClassToInterface()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub
End Class
