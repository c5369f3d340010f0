Imports AppBasics

''' <summary>
''' Asks the user the value of one query parameter before the query runs (shown modally by
''' DBDataSource.AskQueryParameters). It offers the last value asked, or the default when none was
''' asked yet; OK stores the value in QueryParameter.Value_LastAsked, Cancel keeps the last one.
''' </summary>
Public Class QueryParameterPromptForm
    Inherits System.Windows.Forms.Form

    Public QueryParameter As QueryParameter

    Friend WithEvents LabelParameter As System.Windows.Forms.Label
    Friend WithEvents TextBoxValue As System.Windows.Forms.TextBox
    Friend WithEvents LabelDefault As System.Windows.Forms.Label
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelParameter = New System.Windows.Forms.Label
        Me.TextBoxValue = New System.Windows.Forms.TextBox
        Me.LabelDefault = New System.Windows.Forms.Label
        Me.ButtonDefault = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()

        With Me.LabelParameter
            .Location = New Point(12, 12)
            .Size = New Size(400, 20)
        End With
        With Me.TextBoxValue
            .Location = New Point(12, 36)
            .Size = New Size(400, 20)
        End With
        With Me.LabelDefault
            .Location = New Point(12, 66)
            .Size = New Size(310, 20)
        End With
        With Me.ButtonDefault
            .Location = New Point(327, 62)
            .Size = New Size(85, 26)
            .Text = "Use default"
        End With
        With Me.ButtonOK
            .Location = New Point(237, 100)
            .Size = New Size(85, 26)
            .Text = "OK"
            .DialogResult = DialogResult.OK
        End With
        With Me.ButtonCancel
            .Location = New Point(327, 100)
            .Size = New Size(85, 26)
            .Text = "Cancel"
            .DialogResult = DialogResult.Cancel
        End With

        Me.ClientSize = New Size(424, 138)
        Me.Controls.AddRange(New Control() {Me.LabelParameter, Me.TextBoxValue, Me.LabelDefault, Me.ButtonDefault, Me.ButtonOK, Me.ButtonCancel})
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QueryParameterPromptForm"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Query parameter"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub QueryParameterPromptForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With QueryParameter
            Me.Text = "Query parameter " & .Name_QueryParameter
            LabelParameter.Text = "Value of " & .Name_QueryParameter
            LabelDefault.Text = "Default: " & .Value_Default
            ButtonDefault.Enabled = (.Value_Default <> String.Empty)
            If .Value_LastAsked <> String.Empty Then
                TextBoxValue.Text = .Value_LastAsked
            Else
                TextBoxValue.Text = .Value_Default
            End If
        End With
        TextBoxValue.SelectAll()
    End Sub

    Private Sub ButtonDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDefault.Click
        TextBoxValue.Text = QueryParameter.Value_Default
    End Sub

    Private Sub QueryParameterPromptForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> DialogResult.OK Then Exit Sub
        With QueryParameter
            If .Value_LastAsked <> TextBoxValue.Text Then
                .Value_LastAsked = TextBoxValue.Text
                .StatusChanged = True
            End If
        End With
    End Sub

End Class
