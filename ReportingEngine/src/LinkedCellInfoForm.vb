Imports AppBasics

''' <summary>
''' Shows, read only, the cell a scale follows: the grid, the field key, the position role, the row
''' and column blocks, and the current cell as the grid describes it, or a note that the cell is not
''' in the grid at the moment.
''' </summary>
Public Class LinkedCellInfoForm
    Inherits System.Windows.Forms.Form

    Public ScalaGraduata As ScalaGraduata
    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    Private TextBoxInfo As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}
    Private WithEvents ButtonClose As New Button With {.Text = "Close"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.Add(ButtonClose)
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(TextBoxInfo)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonClose
        CancelButton = ButtonClose
        ClientSize = New Size(460, 380)
        Text = "Linked Cell"
    End Sub

    Private Sub LinkedCellInfoForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Text = "Linked Cell [" & ScalaGraduata.Name_Layer & "]"
            Dim Testo As New System.Text.StringBuilder
            With ScalaGraduata.LinkedCellInfo
                If .ReportGridVisual IsNot Nothing Then Testo.AppendLine("Report grid: " & .ReportGridVisual.UserName_ObjectInReportDocument)
                Testo.AppendLine("Field: " & .Field_KeyName)
                Testo.AppendLine("Position role: " & .PositionRole.ToString)
                If .BlockID_Row IsNot Nothing Then Testo.AppendLine("Row block: " & .BlockID_Row.KeyName())
                If .BlockID_Col IsNot Nothing Then Testo.AppendLine("Column block: " & .BlockID_Col.KeyName())
                Testo.AppendLine()
                If .AssociatedCell Is Nothing Then
                    Testo.AppendLine("The cell is not in the grid at the moment. The scale will follow it again when the grid recreates it.")
                Else
                    Testo.Append(.AssociatedCell.CreaCellInformation(MessagingSystemForWinforms).ToString)
                End If
            End With
            TextBoxInfo.Text = Testo.ToString
            TextBoxInfo.Select(0, 0)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
