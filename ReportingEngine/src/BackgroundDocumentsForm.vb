Imports AppBasics

''' <summary>
''' Window managing the background (master) pages of a report document: background documents are
''' one-page reports drawn beneath the objects of the pages they are assigned to. Here they are
''' created, opened in their own designer, removed, and assigned to or removed from pages.
''' </summary>
Public Class BackgroundDocumentsForm
    Inherits System.Windows.Forms.Form

    Public ReportDocument As ReportDocument

    Private ListBoxDocumenti As ListBox
    Private ListBoxPagine As ListBox
    Private NumericRiga As NumericUpDown
    Private NumericColonna As NumericUpDown
    Private WithEvents ButtonNuovo, ButtonApri, ButtonRimuovi, ButtonAssegna, ButtonTogli As Button
    Private StatusStrip1 As StatusStrip
    Private ToolStripStatusLabel_Status As ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As ToolStripStatusLabel
    Private ToolStripProgressBar1 As ToolStripProgressBar
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Public Sub New()
        ListBoxDocumenti = New ListBox With {.Location = New Point(10, 30), .Size = New Size(220, 200)}
        ListBoxPagine = New ListBox With {.Location = New Point(250, 30), .Size = New Size(220, 200)}
        ButtonNuovo = New Button With {.Text = "New", .Location = New Point(10, 240), .AutoSize = True}
        ButtonApri = New Button With {.Text = "Edit", .Location = New Point(85, 240), .AutoSize = True}
        ButtonRimuovi = New Button With {.Text = "Remove", .Location = New Point(160, 240), .AutoSize = True}
        NumericRiga = New NumericUpDown With {.Location = New Point(250, 244), .Width = 50, .Maximum = 1000}
        NumericColonna = New NumericUpDown With {.Location = New Point(305, 244), .Width = 50, .Maximum = 1000}
        ButtonAssegna = New Button With {.Text = "Assign to page", .Location = New Point(250, 272), .AutoSize = True}
        ButtonTogli = New Button With {.Text = "Clear page", .Location = New Point(370, 272), .AutoSize = True}
        StatusStrip1 = New StatusStrip
        ToolStripStatusLabel_Status = New ToolStripStatusLabel
        ToolStripStatusLabel_Error = New ToolStripStatusLabel With {.ForeColor = Color.Red}
        ToolStripProgressBar1 = New ToolStripProgressBar
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel_Status, ToolStripProgressBar1, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {New Label With {.Text = "Background documents", .Location = New Point(10, 10), .AutoSize = True}, _
                                         New Label With {.Text = "Pages (row, column): document", .Location = New Point(250, 10), .AutoSize = True}, _
                                         ListBoxDocumenti, ListBoxPagine, ButtonNuovo, ButtonApri, ButtonRimuovi, NumericRiga, NumericColonna, ButtonAssegna, ButtonTogli, StatusStrip1})
        ClientSize = New Size(480, 330)
        Text = "Background master pages"
    End Sub

    Private Sub BackgroundDocumentsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Ricarica()
        Initialized = True
    End Sub

    Private Sub Ricarica()
        ListBoxDocumenti.Items.Clear()
        For Each Nome As String In ReportDocument.ListOfBackgroundDocuments.Keys
            ListBoxDocumenti.Items.Add(Nome)
        Next
        ListBoxPagine.Items.Clear()
        For Each Coordinata As RowColCoordinate In ReportDocument.ListOfPagesWithBackGroundDocuments.Keys
            ListBoxPagine.Items.Add(Coordinata.ToString & ": " & ReportDocument.ListOfPagesWithBackGroundDocuments(Coordinata))
        Next
    End Sub

    Private Function DocumentoSelezionato() As String
        If ListBoxDocumenti.SelectedItem Is Nothing Then Return Nothing
        Return ListBoxDocumenti.SelectedItem.ToString
    End Function

    ''' <summary>
    ''' Called by a background document when it changes: the main document is marked changed and
    ''' its pages redrawn.
    ''' </summary>
    Public Sub BackgroundDocumentChanged(ByVal sender As Object, ByVal e As EventArgs)
        ReportDocument.ReportChanged_StatusOnly()
        If ReportDocument.ReportDesignerForm IsNot Nothing AndAlso Not ReportDocument.ReportDesignerForm.IsDisposed Then
            ReportDocument.ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(ReportDocument.ReportDesignerForm.MessagingSystemForWinforms, True, False)
        End If
    End Sub

    Private Sub Aggiornato()
        Ricarica()
        BackgroundDocumentChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ButtonNuovo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNuovo.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub()
                                                                                     Dim Nuovo As ReportDocument = ProgramObjectsManagement.CreateNewBackgroundDocument(MessagingSystemForWinforms, ReportDocument.ReportDesignerForm, Me)
                                                                                     Nuovo.Name = GeneraNuovoNome("Background", ReportDocument.ListOfBackgroundDocuments.DictionaryOfKeys, True)
                                                                                     ReportDocument.ListOfBackgroundDocuments.Add(Nuovo.Name, Nuovo)
                                                                                     Aggiornato()
                                                                                 End Sub, Initialized)
    End Sub

    ''' <summary>
    ''' The background document opens in a designer of its own; its changes reach this window
    ''' through BackgroundDocumentChanged.
    ''' </summary>
    Private Sub ButtonApri_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonApri.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub()
                                                                                     Dim Nome As String = DocumentoSelezionato()
                                                                                     If Nome Is Nothing Then Exit Sub
                                                                                     Dim Sfondo As ReportDocument = ReportDocument.ListOfBackgroundDocuments(Nome)
                                                                                     Sfondo.BackgroundDocumentMode = True
                                                                                     Sfondo.BackgroundDocumentChanged = AddressOf BackgroundDocumentChanged
                                                                                     If Sfondo.ReportDesignerForm IsNot Nothing AndAlso Sfondo.ReportDesignerForm IsNot ReportDocument.ReportDesignerForm AndAlso Not Sfondo.ReportDesignerForm.IsDisposed Then
                                                                                         Sfondo.ReportDesignerForm.Activate()
                                                                                         Exit Sub
                                                                                     End If
                                                                                     Dim ProjectSettings As ProjectSettings = If(ReportDocument.ReportDesignerForm IsNot Nothing, ReportDocument.ReportDesignerForm.ProjectSettings, Nothing)
                                                                                     Sfondo.EditReportDocumentInComposer(MessagingSystemForWinforms, New ReportDesignerForm, ProjectSettings, Me)
                                                                                 End Sub, Initialized)
    End Sub

    Private Sub ButtonRimuovi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRimuovi.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub()
                                                                                     Dim Nome As String = DocumentoSelezionato()
                                                                                     If Nome Is Nothing Then Exit Sub
                                                                                     If MsgBox("Remove background document " & Nome & " and its page assignments?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
                                                                                     For Each Coordinata As RowColCoordinate In New List(Of RowColCoordinate)(ReportDocument.ListOfPagesWithBackGroundDocuments.Keys)
                                                                                         If ReportDocument.ListOfPagesWithBackGroundDocuments(Coordinata) = Nome Then ReportDocument.ListOfPagesWithBackGroundDocuments.Remove(Coordinata)
                                                                                     Next
                                                                                     ReportDocument.ListOfBackgroundDocuments.Remove(Nome)
                                                                                     Aggiornato()
                                                                                 End Sub, Initialized)
    End Sub

    Private Sub ButtonAssegna_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAssegna.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub()
                                                                                     Dim Nome As String = DocumentoSelezionato()
                                                                                     If Nome Is Nothing Then Exit Sub
                                                                                     Dim Coordinata As New RowColCoordinate(CInt(NumericRiga.Value), CInt(NumericColonna.Value))
                                                                                     If ReportDocument.ListOfPagesWithBackGroundDocuments.ContainsKey(Coordinata) Then ReportDocument.ListOfPagesWithBackGroundDocuments.Remove(Coordinata)
                                                                                     ReportDocument.ListOfPagesWithBackGroundDocuments.Add(Coordinata, Nome)
                                                                                     Aggiornato()
                                                                                 End Sub, Initialized)
    End Sub

    Private Sub ButtonTogli_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTogli.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub()
                                                                                     Dim Coordinata As New RowColCoordinate(CInt(NumericRiga.Value), CInt(NumericColonna.Value))
                                                                                     If Not ReportDocument.ListOfPagesWithBackGroundDocuments.ContainsKey(Coordinata) Then Exit Sub
                                                                                     ReportDocument.ListOfPagesWithBackGroundDocuments.Remove(Coordinata)
                                                                                     Aggiornato()
                                                                                 End Sub, Initialized)
    End Sub

End Class
