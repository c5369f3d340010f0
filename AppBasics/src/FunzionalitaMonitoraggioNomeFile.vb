' Watches a TextBox and, on each text change, passes the trimmed text and the Label to
' ImpostaLabelFileStatus. Blank or whitespace-only text leaves the Label unchanged.
Imports System.Windows.Forms

Public Class FunzionalitaMonitoraggioNomeFile
    Private TextBox As TextBox
    Private Label As Label
    Public Sub New( _
         ByVal TextBox As TextBox _
         , ByVal Label As Label _
         )
        Me.TextBox = TextBox
        Me.Label = Label
        AddHandler TextBox.TextChanged, AddressOf MonitoraFile
    End Sub

    Private Sub MonitoraFile(ByVal sender As Object, ByVal e As EventArgs)
        Dim Nome As String = TextBox.Text.Trim
        If Nome = String.Empty Then Exit Sub
        ImpostaLabelFileStatus(Nome, Label)
    End Sub
End Class
