Imports AppBasics

''' <summary>
''' The grid designer's Options: how the cross measures of a block are laid out, where the blocks
''' of a bidimensional grid align and how the grid is published on the web. The preferences change
''' only when the form closes with OK.
''' </summary>
Public Class ReportGridOptionsForm
    Inherits System.Windows.Forms.Form

    Public ReportGridPreferences As ReportGridPreferences

    Private CheckBoxPileCrossMeasuresInColumn As New CheckBox With {.Text = "Pile the cross measures of a block in a column", .AutoSize = True}
    Private CheckBoxAlignLeftBidimensionalGridOfBlock As New CheckBox With {.Text = "Align the blocks of a bidimensional grid to the left", .AutoSize = True}
    Private CheckBoxRenderedAsTableOnWebReport As New CheckBox With {.Text = "Publish on the web as a table (not as an image)", .AutoSize = True}
    Private WithEvents ButtonOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private ButtonCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Report grid options"
        ClientSize = New Size(400, 150)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        Dim Tabella As New TableLayoutPanel With {.ColumnCount = 2, .Dock = DockStyle.Top, .AutoSize = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, String.Empty, CheckBoxPileCrossMeasuresInColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxAlignLeftBidimensionalGridOfBlock)
        AggiungiRiga(Tabella, String.Empty, CheckBoxRenderedAsTableOnWebReport)
        ButtonOK.Location = New Point(230, 115)
        ButtonCancel.Location = New Point(315, 115)
        Controls.AddRange(New Control() {Tabella, ButtonOK, ButtonCancel})
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
    End Sub

    Private Sub ReportGridOptionsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With ReportGridPreferences
            CheckBoxPileCrossMeasuresInColumn.Checked = .PileCrossMeasuresInColumn
            CheckBoxAlignLeftBidimensionalGridOfBlock.Checked = .AlignLeftBidimensionalGridOfBlock
            CheckBoxRenderedAsTableOnWebReport.Checked = .RenderedAsTableOnWebReport
        End With
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        With ReportGridPreferences
            .PileCrossMeasuresInColumn = CheckBoxPileCrossMeasuresInColumn.Checked
            .AlignLeftBidimensionalGridOfBlock = CheckBoxAlignLeftBidimensionalGridOfBlock.Checked
            .RenderedAsTableOnWebReport = CheckBoxRenderedAsTableOnWebReport.Checked
        End With
    End Sub

End Class
