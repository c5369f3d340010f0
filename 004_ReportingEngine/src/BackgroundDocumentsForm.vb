Imports AppBasics

''' <summary>
''' Window managing the background (master) pages of a report document (PENDING).
''' </summary>
Public Class BackgroundDocumentsForm
    Inherits System.Windows.Forms.Form

    Public ReportDocument As ReportDocument

    Public Sub BackgroundDocumentChanged(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("PENDING")
    End Sub

End Class
