' Keeps a TreeView and a DictionaryX keyed by file path in step for a set of InformationAboutFile
' records, each placed on its node by SetOnTreeNode and read back from the node's Tag. Loading
' fills the tree from the dictionary, ordered by a date comparer. Insertion adds a record to both
' the dictionary and the tree only when its path is new. Removal, moving and clearing take entries
' out of both and can delete or copy the files on disk. AggiornamentoInterfaccia then refreshes
' the status label, the description box and the node icons from the current selection, and
' failures on single items in batch loops are logged to MessagingSystem so that the loop goes on.
Imports System.Windows.Forms
Imports System.IO

Public Module Procedures_InformationAboutFile

    '#### TreeView

    Public Sub CaricaListOfInformationAboutFileSuTreeView(Of u As {InformationAboutFile})(ByVal DictionaryOfInformationAboutFile As DictionaryX(Of String, u), ByVal TreeviewInformationAboutFile As TreeView, ByVal OrdinaCronologicamenteSuDataUltimaApertura As Boolean)

        ' Only this copy is sorted and the dictionary is left untouched, so the order of the tree
        ' follows the comparer and not the dictionary.
        Dim MyList As New List(Of u)(DictionaryOfInformationAboutFile.Values) 'carico gli oggetti dal dizionario in una lista per poterli ordinare
        MyList.Sort(New Comparatore_OggettoConDataLastModified(Of u)) 'ordino gli item cronologicamente in base alla data dellʼultimo salvataggio

        Dim InformationAboutFile As InformationAboutFile
        Dim NodeToSelect As TreeNode = Nothing
        Dim ListaNodi As New List(Of TreeNode)
        For Each InformationAboutFile In MyList
            With InformationAboutFile
                ' A record whose file still exists shows NameDateSize. A record whose file is gone
                ' shows only its stored path, so it stays visible but can never become the
                ' selection.
                If IO.File.Exists(.NameOfAssociatedFile_InformationAboutFile) Then
                    Dim Nodo As New Windows.Forms.TreeNode(.NameDateSize)
                    ListaNodi.Add(Nodo)
                    .SetOnTreeNode(Nodo, TreeviewInformationAboutFile)
                    ' Only the first existing file in sorted order is remembered; if no file
                    ' exists, nothing is selected.
                    If NodeToSelect Is Nothing Then NodeToSelect = Nodo
                Else
                    Dim Output As String = .NameOfAssociatedFile_InformationAboutFile
                    Dim Nodo As New Windows.Forms.TreeNode(Output)
                    ListaNodi.Add(Nodo)
                    .SetOnTreeNode(Nodo, TreeviewInformationAboutFile)
                End If
            End With
        Next
        ' All nodes are handed over in one call after the loop, in sorted order, rather than being
        ' added one at a time.
        Procedures_ArrayList.CaricaListaNodiSuTreeView(ListaNodi, TreeviewInformationAboutFile, False, False)


        If NodeToSelect IsNot Nothing Then
            TreeviewInformationAboutFile.SelectedNode = NodeToSelect
        End If

    End Sub

    '*************************************************************************

    Public Function GetInformationAboutFileCorrenteDaTreeViewAggiornaNodoELabel(ByVal TreeView As TreeView, ByVal LabelFileStatus As Label) As InformationAboutFile
        ' With no selection the label is left as it was, unlike the node-based function below,
        ' which clears it.
        If TreeView.SelectedNode Is Nothing Then
            Return Nothing
        Else
            Return GetInformationAboutFileCorrenteDaNodoAggiornaNodoELabel(TreeView.SelectedNode, LabelFileStatus)
        End If
    End Function

    '*************************************************************************

    Public Function GetInformationAboutFileCorrenteDaNodo(ByVal TreeNode As TreeNode) As InformationAboutFile
        Dim InformationAboutFile As InformationAboutFile = Nothing

        With TreeNode
            ' TypeOf is also False for a Nothing Tag, so a node without a record or with another
            ' kind of Tag yields Nothing instead of throwing.
            If TypeOf .Tag Is InformationAboutFile Then
                InformationAboutFile = DirectCast(.Tag, InformationAboutFile)
            End If
        End With

        Return InformationAboutFile
    End Function

    '*************************************************************************

    Public Function GetInformationAboutFileCorrenteDaNodoAggiornaNodoELabel(ByVal TreeNode As TreeNode, ByVal LabelFileStatus As Label) As InformationAboutFile
        Dim IA As InformationAboutFile = GetInformationAboutFileCorrenteDaNodo(TreeNode)
        If IA Is Nothing Then
            LabelFileStatus.Text = String.Empty
            Return Nothing
        Else
            ' The node is refreshed in its own TreeView before the label is set from the record's
            ' path.
            IA.SetOnTreeNode(TreeNode, TreeNode.TreeView)
            FormProcedures.ImpostaLabelFileStatus(IA.NameOfAssociatedFile_InformationAboutFile, LabelFileStatus)
            Return IA
        End If
    End Function

    '*************************************************************************

    Public Sub InserisciInformationAboutFileInTreeViewELista(Of u As {InformationAboutFile})(ByRef InformationAboutFile As InformationAboutFile, ByVal TreeviewInformationAboutFile As TreeView, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u))
        With InformationAboutFile
            ' The path is the key, so a second record for a path already present is not added and
            ' gets no node.
            If ListOfInformationAboutFile.ContainsKey(.NameOfAssociatedFile_InformationAboutFile) = False Then
                ' A new record goes into the dictionary, gets a fresh root node and becomes the
                ' selection.
                ListOfInformationAboutFile.Add(.NameOfAssociatedFile_InformationAboutFile, InformationAboutFile)
                Dim Nodo As New Windows.Forms.TreeNode(.NameDateSize)
                .SetOnTreeNode(Nodo, TreeviewInformationAboutFile)
                TreeviewInformationAboutFile.Nodes.Add(Nodo)
                TreeviewInformationAboutFile.SelectedNode = Nodo
            Else
                ' Because the parameter is ByRef, the caller's variable is replaced by the record
                ' already stored for that path, so later work acts on that one object. The cast
                ' holds because u is constrained to InformationAboutFile.
                InformationAboutFile = DirectCast(ListOfInformationAboutFile.Item(.NameOfAssociatedFile_InformationAboutFile), InformationAboutFile)
            End If
        End With
    End Sub

    '*************************************************************************

    Public Sub InserisciInformationAboutFilePerOggettiSelezionatiDaDisco(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByVal TypeOfFile As PublicEnumerations.TypeOfFile, ByVal TreeviewInformationAboutFile As TreeView, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u))
        '***** Seleziono da disco e carico tutte le InformationAboutFile

        Dim InformationAboutFileDaAprire As New InformationAboutFile
        ' This TypeOfFile is copied onto every record that is later built from the paths in
        ' ListaFileLoad.
        InformationAboutFileDaAprire.TypeOfFile = TypeOfFile
        Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystem, InformationAboutFileDaAprire, True, False, Nothing)
        If InformationAboutFileDaAprire Is Nothing Then Exit Sub
        InserisciListOfInformationAboutFileSuTreeViewELista(MessagingSystem, InformationAboutFileDaAprire, TreeviewInformationAboutFile, ListOfInformationAboutFile)
    End Sub

    Public Sub InserisciListOfInformationAboutFileSuTreeViewELista(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFileDaAprire As InformationAboutFile, ByVal TreeviewInformationAboutFile As TreeView, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u))

        With TreeviewInformationAboutFile

            ' Each path becomes a new record with the shared file type and a creation description;
            ' a path already in the dictionary is not added again.
            For Each Path As String In InformationAboutFileDaAprire.ListaFileLoad
                'Apro il testo in una InformationAboutFile e se non ci sono errori e non ÃÂ¨ giÃ  presente nella lista INFORMATION ABOUT FILE allora la aggiungo alla lista InLista INFORMATION ABOUT FILE
                Try
                    Dim InformationAboutFile As New InformationAboutFile
                    With InformationAboutFile
                        .NameOfAssociatedFile_InformationAboutFile = Path
                        .TypeOfFile = InformationAboutFileDaAprire.TypeOfFile
                        .Description = "Object Created " + Now()
                    End With
                    InserisciInformationAboutFileInTreeViewELista(InformationAboutFile, TreeviewInformationAboutFile, ListOfInformationAboutFile) 'mette nella lista e nella TreeviewInformationAboutFile che bisogna sempre sincronizzare ma paga
                Catch ex As Exception
                    ' A failure on one path is logged, and the loop goes on with the next path.
                    MessagingSystem.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
                End Try
            Next

            ' Focus returns to the tree once every path has been processed.
            .Focus()
        End With
    End Sub

    '*************************************************************************

    Public Sub ImpostaRichTextBoxUserDescriptionDaInformationAboutFile(ByVal RichTextBoxUserDescription As RichTextBox, ByVal InformationAboutFile As InformationAboutFile)
        'carica nella richtext il valore della descrizione dellʼoggetto passato come parametro solo se questo ÃÂ¨ diverso da NOTHING
        If InformationAboutFile IsNot Nothing Then
            With InformationAboutFile
                RichTextBoxUserDescription.Text = .Description
            End With
        Else
            ' A Nothing record blanks the box instead of leaving the previous description.
            RichTextBoxUserDescription.Text = String.Empty
        End If
    End Sub

    Public Sub AggiornaIconeNodi(ByVal TreeView As TreeView)

        Dim ia As InformationAboutFile
        ' Only root nodes are visited. Each Tag must be Nothing or an InformationAboutFile: a
        ' Nothing Tag is skipped, and a Tag of another type makes DirectCast throw.
        For Each NodoLoop As TreeNode In TreeView.Nodes
            ia = DirectCast(NodoLoop.Tag, InformationAboutFile)
            If ia IsNot Nothing Then
                With ia
                    .SetOnTreeNode(NodoLoop, NodoLoop.TreeView)
                End With
            End If
        Next
        TreeView.Focus()
    End Sub


    '*************************************************************************

    Public Sub RimuoviInformationAboutFileSelezionatoDaTreeViewELista(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u), ByVal TreeviewInformationAboutFile As TreeView, ByVal DeleteFile As Boolean)
        ' Without a selection there is nothing to remove; otherwise the selected node's Tag
        ' supplies the record.
        If TreeProcedures.TreeView_NonHaSelezione(TreeviewInformationAboutFile) Then Exit Sub
        Dim InformationAboutFile As InformationAboutFile = DirectCast(TreeviewInformationAboutFile.SelectedNode.Tag, InformationAboutFile) 'prendo il file del nodo selezione
        RimuoviInformationAboutFileDaTreeViewELista(MessagingSystem, InformationAboutFile, ListOfInformationAboutFile, DeleteFile, TreeviewInformationAboutFile)
    End Sub

    '*************************************************************************

    Public Sub RimuoviInformationAboutFileMissingDaTreeViewELista(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u), ByVal TreeviewInformationAboutFile As TreeView)
        Dim ListOfInformationAboutFileDaRimuovere As New List(Of InformationAboutFile)
        Dim InformationAboutFileDaControllare As InformationAboutFile
        Dim InformationAboutFileDaRimuovere As InformationAboutFile

        ' Missing files are collected first and removed in a second loop, so the dictionary does
        ' not change while its Values are being enumerated.
        For Each InformationAboutFileDaControllare In ListOfInformationAboutFile.Values
            With InformationAboutFileDaControllare
                If Not IO.File.Exists(.NameOfAssociatedFile_InformationAboutFile) Then ListOfInformationAboutFileDaRimuovere.Add(InformationAboutFileDaControllare)
            End With
        Next

        For Each InformationAboutFileDaRimuovere In ListOfInformationAboutFileDaRimuovere
            Try
                With InformationAboutFileDaRimuovere
                    ' Existence is checked again just before removal, so a file that reappeared in
                    ' between is kept. DeleteFile is False because there is nothing on disk to
                    ' delete.
                    If Not IO.File.Exists(.NameOfAssociatedFile_InformationAboutFile) Then RimuoviInformationAboutFileDaTreeViewELista(MessagingSystem, InformationAboutFileDaRimuovere, ListOfInformationAboutFile, False, TreeviewInformationAboutFile)
                End With
            Catch ex As System.Exception
                ' A failure on one record is logged, and the remaining records are still
                ' processed.
                MessagingSystem.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
            End Try
        Next

    End Sub

    '*************************************************************************

    Public Sub RimuoviInformationAboutFileDaTreeViewELista(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u), ByVal DeleteFile As Boolean, ByVal TreeviewInformationAboutFile As TreeView)
        With InformationAboutFile
            ' The record leaves the dictionary by its path key first, then its node is removed.
            ' The file is deleted last, and only when DeleteFile is True and the file exists, so a
            ' missing file is not an error.
            ListOfInformationAboutFile.Remove(.NameOfAssociatedFile_InformationAboutFile)
            .RemoveTreeNode(TreeviewInformationAboutFile)
            If DeleteFile AndAlso IO.File.Exists(.NameOfAssociatedFile_InformationAboutFile) Then IO.File.Delete(.NameOfAssociatedFile_InformationAboutFile)
        End With
        InformationAboutFile = Nothing
    End Sub

    '*************************************************************************

    Public Sub MoveInformationAboutFileSelezionatoUpdateTreeViewELista(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u), ByVal TreeviewInformationAboutFile As TreeView, ByVal CancellaSource As Boolean)
        If TreeProcedures.TreeView_NonHaSelezione(TreeviewInformationAboutFile) Then Exit Sub
        Dim InformationAboutFile As InformationAboutFile = DirectCast(TreeviewInformationAboutFile.SelectedNode.Tag, InformationAboutFile) 'prendo il file del nodo selezione
        MoveInformationAboutFileUpdateTreeViewELista(MessagingSystem, InformationAboutFile, ListOfInformationAboutFile, TreeviewInformationAboutFile, CancellaSource)
    End Sub

    '*************************************************************************

    Public Sub MoveInformationAboutFileUpdateTreeViewELista(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u), ByVal TreeviewInformationAboutFile As TreeView, ByVal CancellaSource As Boolean)

        Dim NuovoFile As New InformationAboutFile

        Dim CopiatoreDiFile As CopiatoreDiFile 'NON LO DEVI DICHIARARE GLOBALE PERCHÃ ÃÂ¨ PER UNA VOLTA SOLA

        With NuovoFile
            .TypeOfFile = InformationAboutFile.TypeOfFile
            .NameOfAssociatedFile_InformationAboutFile = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
        End With

        ' After the dialog, NuovoFile's path is treated as the target. Nothing means the user
        ' chose no target and the move stops.
        Procedures_Application.ApriDialogSaveFileOggetto(MessagingSystem, NuovoFile, False, False, Nothing)
        If NuovoFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        'lʼutente ha scelto un file destinazione
        If System.StringComparer.CurrentCultureIgnoreCase.Compare(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, NuovoFile.NameOfAssociatedFile_InformationAboutFile) = 0 Then
            MsgBox("Target and destination path are equal")
            Exit Sub
        End If
        'lʼutente ha scelto un file destinazione diverso dalla sorgente
        CopiatoreDiFile = New CopiatoreDiFile
        With CopiatoreDiFile
            .OverwritePrompt = False
            .NomeFileOrigine = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
            .NomeFileTarget = NuovoFile.NameOfAssociatedFile_InformationAboutFile
            .Copia(MessagingSystem, CancellaSource)
            ' Any outcome other than FileCopiatoOK ends the move here, with the dictionary and the
            ' tree unchanged.
            If .EsitoCopiatura <> CopiatoreDiFile.EsitoDellaCopiatura.FileCopiatoOK Then Exit Sub
        End With

        ' On a move the old record leaves the dictionary and all of its nodes; on a copy it stays,
        ' so the source and the target both appear.
        If CancellaSource Then
            ListOfInformationAboutFile.Remove(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
            InformationAboutFile.RemoveAllTreeNodes()
        End If

        'aggiungo allʼinterno della lista e al treeview
        InserisciInformationAboutFileInTreeViewELista(NuovoFile, TreeviewInformationAboutFile, ListOfInformationAboutFile)


    End Sub

    '*************************************************************************

    Public Sub ClearTreeViewEListOfInformationAboutFile(Of u As {InformationAboutFile})(ByVal MessagingSystem As MessagingSystem, ByRef ListOfInformationAboutFile As DictionaryX(Of String, u), ByVal TreeviewInformationAboutFile As TreeView, ByVal DeleteFile As Boolean)

        'Rimuove tutto dalla treeview, tutto dalla lista e cancella tutti i file

        TreeviewInformationAboutFile.SelectedNode = Nothing
        ' The values are copied to a list first because each removal changes the dictionary; the
        ' selection was cleared just before.
        Dim ListInformationAboutFile As New List(Of u)(ListOfInformationAboutFile.Values)

        For Each InformationAboutFile As InformationAboutFile In ListInformationAboutFile
            RimuoviInformationAboutFileDaTreeViewELista(MessagingSystem, InformationAboutFile, ListOfInformationAboutFile, DeleteFile, TreeviewInformationAboutFile)
        Next

    End Sub

    '*************************************************************************

    Public Sub AggiornamentoInterfaccia(ByVal TreeviewInformationAboutFile As TreeView, ByVal LabelFileStatus As Label, ByVal RichTextBoxUserDescription As RichTextBox)
        'Lʼaggiornamento dipende dalla selezione corrente quindi lo devo fare quando cambia la selezione o quando cè per il cambio deling dellʼinterfaccia ad una variazione dʼinformationbout per unʼaltra INFORMATION ABOUT FILE o quando cmq in qualsiasi momento Ã¨ necessaria una ricostruzione di tutto, nella selezione corrente cmq non ho frequenti cambi di file o path 
        If TreeProcedures.TreeView_DoesNotHaveNodes(TreeviewInformationAboutFile) Then 'lista vuota
            ' With no nodes there is nothing to describe, so the label and the description are
            ' blanked.
            LabelFileStatus.Text = Nothing
            RichTextBoxUserDescription.Clear()
        Else
            ' When there are nodes but no selection, this returns Nothing, which clears the
            ' description box and leaves the label as it was.
            Dim InformationAboutFile As InformationAboutFile = GetInformationAboutFileCorrenteDaTreeViewAggiornaNodoELabel(TreeviewInformationAboutFile, LabelFileStatus)
            ImpostaRichTextBoxUserDescriptionDaInformationAboutFile(RichTextBoxUserDescription, InformationAboutFile)
            ' The icons of every root node are refreshed, not just the selected one.
            AggiornaIconeNodi(TreeviewInformationAboutFile)
        End If


    End Sub

    '*************************************************************************

End Module
