''' <summary>
''' Moves text between TextBoxes and TreeViews. It swaps box contents, blocks keys, reformats
''' numbers and turns a TextBox's text into a new tree node. For a drop, TreeProcedures finds any
''' node with the same name and the node under the drop point. A duplicate is reported through
''' MessagingSystem and nothing is inserted. Otherwise the node goes in among the root nodes or the
''' target's siblings. In every successful case the new node is selected and the TextBox is emptied.
''' </summary>
Public Module Procedures_TextBox

    Sub TextBox_ScambiaText(ByVal TextBox1 As TextBox, ByVal TextBox2 As TextBox)
        Dim st As String

        st = TextBox1.Text
        TextBox1.Text = TextBox2.Text

        TextBox2.Text = st

    End Sub


    ''' <summary>
    ''' Meant for a KeyPress handler; matching is exact and case-sensitive, so ForbiddenChars "aB"
    ''' blocks a and B but not A.
    ''' </summary>
    Sub ASCIIFilter(ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal ForbiddenChars As String)
        Dim Carattere As Char


        For Each Carattere In ForbiddenChars
            If Carattere = e.KeyChar Then e.Handled = True  ' Cancella il carattere se presente nella stringa ForbiddenChars
        Next
    End Sub

    ''' <summary>
    ''' sender is converted to TextBox, so it must be one.
    ''' </summary>
    Sub FormattazioneNumerica(ByVal sender As Object)

        Dim Testo As TextBox
        Dim st As String

        Testo = sender
        If IsNumeric(Testo.Text) Then

            st = Testo.Text
            ' "#,##0.##" adds group separators and rounds to at most two decimals, e.g. 1234.567
            ' becomes 1,234.57 with comma grouping and a dot decimal; non-numeric text is left
            ' unchanged.
            Testo.Text = Format(CDbl(Testo.Text), "#,##0.##")

        End If

    End Sub

    ''' <summary>
    ''' Whitespace-only text is ignored; otherwise the node is added after the last root node.
    ''' </summary>
    Sub TextBox_SpostaLabelInTreeView(ByVal TextBoxOrigine As TextBox, ByVal TreeViewDestinazione As TreeView)

        Dim Nuovo As TreeNode
        Dim st As String

        st = TextBoxOrigine.Text
        If st.Trim <> String.Empty Then
            Nuovo = New TreeNode(st)
            TreeViewDestinazione.Nodes.Add(Nuovo)

            TextBoxOrigine.Text = String.Empty

            TreeViewDestinazione.SelectedNode = Nuovo
            Nuovo.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' The swap happens only when the source has non-blank text, and an empty destination leaves
    ''' the source empty afterwards.
    ''' </summary>
    Sub TextBox_DragInTextBox(ByVal TextBoxOrigine As TextBox, ByVal TextBoxDestinazione As TextBox)


        If TextBoxOrigine.Text.Trim = String.Empty Then Exit Sub
        Dim Spostamento As String

        Spostamento = TextBoxDestinazione.Text

        TextBoxDestinazione.Text = TextBoxOrigine.Text
        TextBoxOrigine.Text = Spostamento

    End Sub

    Sub TextBox_DragDropNodoInTreeview(ByVal MessagingSystem As MessagingSystem, ByVal TextBoxOrigine As TextBox, ByVal TreeviewDestinazione As TreeView, ByVal e As DragEventArgs)
        Dim NodoDoppioOrigine As TreeNode
        Dim IndiceTargetPadre, IndiceTargetFiglio As Integer

        ' A node already named like the text blocks the insert, so names stay unique in the
        ' destination.
        NodoDoppioOrigine = TreeProcedures.NodoDaNome(TreeviewDestinazione, TextBoxOrigine.Text)

        If NodoDoppioOrigine IsNot Nothing Then
            MessagingSystem.ErrorLineSend_ExitLoopWithException("Name " + NodoDoppioOrigine.Text + " is already in use in the destination")
            Exit Sub
        End If
        Dim NodoTarget As TreeNode = TreeProcedures.NodoTarget(TreeviewDestinazione, e)

        ' A drop on empty space uses GetNodeCount(False) as the index, which appends after the
        ' last root node.
        If NodoTarget Is Nothing Then
            IndiceTargetPadre = TreeviewDestinazione.GetNodeCount(False) ' Il Drop è successo nel punto nel quale non ci sono nodi
            IndiceTargetFiglio = -1
        Else
            ' A drop on a child inserts among its siblings at that child's index, and a drop on a
            ' root inserts a new root there, e.g. dropping on root 2 inserts at 2 and pushes that
            ' node to 3.
            If TreeProcedures.TreeView_HaParent(NodoTarget) Then
                IndiceTargetPadre = NodoTarget.Parent.Index
                IndiceTargetFiglio = NodoTarget.Index
            Else
                IndiceTargetPadre = NodoTarget.Index
                IndiceTargetFiglio = -1

            End If
        End If
        Dim Nuovo As TreeNode
        With TreeviewDestinazione
            Nuovo = New TreeNode(TextBoxOrigine.Text)
            If IndiceTargetFiglio = -1 Then

                .Nodes.Insert(IndiceTargetPadre, Nuovo)

            Else
                .Nodes(IndiceTargetPadre).Nodes.Insert(IndiceTargetFiglio, Nuovo)

            End If

            Nuovo.Expand()
            Nuovo.EnsureVisible()
            .SelectedNode = Nuovo
        End With
        ' The source is cleared only after a successful insert, since the duplicate check exits
        ' earlier.
        TextBoxOrigine.Text = String.Empty

    End Sub

End Module
