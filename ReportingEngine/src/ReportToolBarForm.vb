' Drives a floating toolbar for the report designer: six picture boxes act as tool cells, and
' pressing one records which kind of object should go on the page, then starts a drag. Hover,
' press and leave events keep exactly one cell bordered. Initialize_ReportToolBarForm must run
' before the handlers do anything, because each one exits while Initialized is False.
' ReportDocument must be set before the form gets focus or Manage Objects is clicked, because
' those handlers reach through it to its designer form. Rolling the form up or down and moving it
' are handed to helper objects created during initialization.
Imports AppBasics
Imports AppBasics.PublicEnumerations
Public Class ReportToolBarForm
    Public ReportDocument As ReportDocument 'Builder non già preparato, che va inizializzato
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean 'Serve a gestire alcune questioni riguardanti il control che viene automaticamente selezionato ogni qualvolta il mouse esce da un form
    'Cioè per impedire che la selezione automatica cancelli la selezione che andrà fatta successivamente.
    Dim FunzionalitaMovimentoRettangolo As FunzionalitaMovimentoRettangolo
    Dim MessagingSystemForWinforms As MessagingSystemForWinforms
    Private CaselleStrumenti As New List(Of PictureBox)
    Dim RollingSystem As RollingSystem
    ''' <summary>
    ''' Kind chosen by the latest press on a tool cell. It is read by other code and is never
    ''' cleared here, so it keeps its value after the drag ends.
    ''' </summary>
    Public NuovoOggettoDaInserireSuPagina As NuovoOggettoDaInserireSuPagina

    Private Sub ReportToolBarForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


    ''' <summary>
    ''' Creates the helpers and fills the cell list. Until this runs, the list is empty and the
    ''' helpers are unset, which is what the Initialized guards protect against.
    ''' </summary>
    Sub Initialize_ReportToolBarForm(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        ' The roll menu handlers further down call RollUp and RollDown on this object, so those
        ' menu items only work after initialization.
        RollingSystem = New RollingSystem(Me, GroupBoxContainer, 100, 25, False, PictureBoxRollUp, PictureBoxRollDown, RollUpToolStripMenuItem, RollDownToolStripMenuItem)
        ' The order here does not matter: EvidenziaCasella compares each cell against the target
        ' by reference.
        With CaselleStrumenti
            .Add(PictureBoxReportGrid)
            .Add(PictureBoxImageBox)
            .Add(PictureBoxMultichartLinkedToGrid)
            .Add(PictureBoxGauge)
            .Add(PictureBoxTextBox)
            .Add(PictureBoxGraphicText)

        End With

        ' Set up to move the form but not resize it, with GroupBoxContainer as the sensitive
        ' control and no Ctrl key needed. Me.Bounds is read once, at this point.
        FunzionalitaMovimentoRettangolo = New FunzionalitaMovimentoRettangolo
        With FunzionalitaMovimentoRettangolo
            .RettangoloDaMuovere = Me.Bounds
            .ControlloSensibile = GroupBoxContainer
            .ControlloCoperto = Me
            .RidimensionamentoAbilitato = False
            .MovimentoAbilitato = True
            .MinimaWidth = 5
            .MinimaHeight = 5
            .PressioneControlNonNecessariaPerMove = True
        End With
        Initialized = True
    End Sub

    Private Sub PictureBoxImageBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxReportGrid.MouseMove, PictureBoxTextBox.MouseMove, PictureBoxImageBox.MouseMove, PictureBoxMultichartLinkedToGrid.MouseMove, PictureBoxGauge.MouseMove, PictureBoxGraphicText.MouseMove
        If Not Initialized Then Exit Sub
        EvidenziaCasella(sender, BorderStyle.FixedSingle)
    End Sub

    ''' <summary>
    ''' Maps the pressed cell to its object kind, shows the cell as pressed, and starts the drag.
    ''' </summary>
    Private Sub PictureBoxReportGrid_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxReportGrid.MouseDown, PictureBoxTextBox.MouseDown, PictureBoxImageBox.MouseDown, PictureBoxMultichartLinkedToGrid.MouseDown, PictureBoxGraphicText.MouseDown, PictureBoxGauge.MouseDown
        If Not Initialized Then Exit Sub
        Dim Box As PictureBox = sender
        If Box Is PictureBoxReportGrid Then
            NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.ReportGrid
        ElseIf Box Is PictureBoxImageBox Then
            NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.Immagine
        ElseIf Box Is PictureBoxTextBox Then
            NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.TextBox
        ElseIf Box Is PictureBoxGraphicText Then
            NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.ScritteGraphic
        ElseIf Box Is PictureBoxMultichartLinkedToGrid Then
            NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.GridMultichart
        ElseIf Box Is PictureBoxGauge Then
            NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.Gauge
        Else
            ' For any sender not in the list, the field and the borders are left as they were.
            Exit Sub
        End If
        EvidenziaCasella(Box, BorderStyle.Fixed3D)
        ' A control raises DragEnter only when AllowDrop is set, so this lets the handler below
        ' keep the sunken border while the drag starts over the same cell.
        Box.AllowDrop = True
        ' DoDragDrop does not return until the drop or cancel finishes, so the kind set above
        ' stays in place for the whole drag.
        Me.DoDragDrop("", DragDropEffects.All)
    End Sub


    Private Sub PictureBoxReportGrid_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBoxReportGrid.DragEnter, PictureBoxTextBox.DragEnter, PictureBoxImageBox.DragEnter, PictureBoxMultichartLinkedToGrid.DragEnter, PictureBoxGraphicText.DragEnter, PictureBoxGauge.DragEnter
        If Not Initialized Then Exit Sub
        ' Accepting every effect keeps the drag cursor valid over the cells and keeps the 3D
        ' border on the cell under the pointer.
        e.Effect = DragDropEffects.All
        EvidenziaCasella(sender, BorderStyle.Fixed3D)
    End Sub

    Private Sub PictureBoxReportGrid_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxReportGrid.MouseLeave, PictureBoxTextBox.MouseLeave, PictureBoxImageBox.MouseLeave, PictureBoxMultichartLinkedToGrid.MouseLeave, PictureBoxGraphicText.MouseLeave, PictureBoxGauge.MouseLeave
        If Not Initialized Then Exit Sub
        ' A leave raised by a border change (see EvidenziaCasella) comes with the pointer still on
        ' the box: it is no leave.
        Dim Box As PictureBox = sender
        If Box.ClientRectangle.Contains(Box.PointToClient(Control.MousePosition)) Then Exit Sub
        ResetPictureBoxes()
    End Sub

    Private Sub PictureBoxReportGrid_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxReportGrid.MouseEnter, PictureBoxTextBox.MouseEnter, PictureBoxImageBox.MouseEnter, PictureBoxMultichartLinkedToGrid.MouseEnter, PictureBoxGraphicText.MouseEnter, PictureBoxGauge.MouseEnter
        If Not Initialized Then Exit Sub
        EvidenziaCasella(sender, BorderStyle.FixedSingle)
    End Sub

    Public Sub ResetPictureBoxes()
        ' Nothing matches none of the listed cells, so all six cells go back to having no border.
        EvidenziaCasella(Nothing, BorderStyle.None)
    End Sub

    ''' <summary>
    ''' Gives Box the border Stile and every other listed box none. A border is set only where it
    ''' differs: under Mono each set recreates the box's handle, which raises the mouse events
    ''' that call here again.
    ''' </summary>
    Private Sub EvidenziaCasella(ByVal Box As PictureBox, ByVal Stile As BorderStyle)
        For Each PictureBox As PictureBox In CaselleStrumenti
            Dim Bordo As BorderStyle = If(PictureBox Is Box, Stile, BorderStyle.None)
            If PictureBox.BorderStyle <> Bordo Then PictureBox.BorderStyle = Bordo
        Next
    End Sub


    ''' <summary>
    ''' The null test stops a click before initialization from reaching the handler. The actual work
    ''' runs inside the messaging wrapper, which is also given Initialized.
    ''' </summary>
    Private Sub ButtonManageObjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonManageObjects.Click
        'Pay Attention with optimization followIng types settings: Seem to evaluate MessagingSystemForWinforms to be not set
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonManageObjects_Click_IC, Initialized)
        End If
    End Sub

    ''' <summary>
    ''' Relies on ReportDocument and its designer form already being set.
    ''' </summary>
    Sub ButtonManageObjects_Click_IC()
        ReportDocument.ReportDesignerForm.ManageObjects()
    End Sub

    Private Sub SendToBackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SendToBack()
    End Sub

    Private Sub BringToFrontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.BringToFront()
    End Sub

    Private Sub RollUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RollUpToolStripMenuItem.Click
        RollingSystem.RollUp()
    End Sub

    Private Sub RollDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RollDownToolStripMenuItem.Click
        RollingSystem.RollDown()
    End Sub

    ''' <summary>
    ''' Whenever the toolbar gets focus, focus and activation are passed to the designer form, so
    ''' keyboard input goes to the designer rather than staying on the toolbar. The activation step
    ''' is skipped when the designer form is already the active form.
    ''' </summary>
    Private Sub ReportToolBarForm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If Not ReportDocument.ReportDesignerForm.Focused Then
            ReportDocument.ReportDesignerForm.Focus()
        End If
        If ReportDocument.ReportDesignerForm IsNot Form.ActiveForm Then
            ReportDocument.ReportDesignerForm.Activate()
        End If
    End Sub

End Class
