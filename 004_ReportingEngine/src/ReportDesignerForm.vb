Imports AppBasics
Imports System.Drawing.Printing

''' <summary>
''' Report designer window (PENDING).
''' </summary>
Public Class ReportDesignerForm
    Inherits System.Windows.Forms.Form

    Public ReportDocument As ReportDocument
    Public ProjectSettings As ProjectSettings
    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    Public DocumentEditor1 As DocumentEditor
    Public ComposerWindowControl1 As ComposerWindowControl
    Public ToolReportObjectControl As ReportToolBarForm
    Public BackgroundDocumentsForm As BackgroundDocumentsForm
    Public PrintDocument1 As PrintDocument
    Public ListaReportPages As DictionaryX(Of RowColCoordinate, ReportPage)
    Public LastClickedReportPage As ReportPage
    Public LastIndexPages_Row As Integer
    Public LastIndexPages_Col As Integer
    Public InitialOffset_X As Integer = 10
    Public InitialOffset_Y As Integer = 10

    Public Sub RigenerazioneSuperficiPagineConRidisegno(ByVal MessagingSystem As MessagingSystem, ByVal RicreaTutteLePorzioni As Boolean, ByVal RicalcolaScrollBars As Boolean)
        Throw New NotImplementedException("PENDING")
    End Sub

    Public Sub ManageObjects()
        Throw New NotImplementedException("PENDING")
    End Sub

End Class
