' Handles user interaction on the editor's PictureBox surface: mouse clicks and drags on report
' objects, file and object drops, context menus, scroll ranges and remote status notifications. A
' mouse down locates the page and object under the cursor through CurrentStateOfDocumentEditor and
' starts a drag of a given TipoDragging. The matching mouse up turns the screen movement into
' document units and sends it to the handler for that drag type, or shows the context menu that
' fits the object under the cursor. All handlers share the position, page, object and cell held in
' CurrentStateOfDocumentEditor. Initialize_DocumentEditor must run first, because the event
' handlers do nothing until MessagingSystemForWinforms is set.
Imports AppBasics
Imports System.Windows.Forms
Imports AppBasics.Delegates_AppBasics
Imports AppBasics.Procedures_Application
Imports AppBasics.Procedures_String
Imports AppBasics.Procedures_Drawing
Imports AppBasics.Procedures_Graphics
Imports AppBasics.PublicEnumerations
Imports System.Collections.Generic
Imports System.ComponentModel
Imports GDIRoutines
Imports GDIRoutines.GDIRoutines

Partial Public Class DocumentEditor
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Must run before the control receives events: it supplies the messaging system and the owning
    ''' form that every handler below depends on.
    ''' </summary>
    Public Sub Initialize_DocumentEditor(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms, _
                                         ByVal ReportDesignerForm As ReportDesignerForm)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        ' The state object receives this editor and is then used by every mouse, drop and menu
        ' handler to hold the page, object and cell under the cursor.
        Me.CurrentStateOfDocumentEditor = New CurrentStateOfDocumentEditor(Me)
        Me.ReportDesignerForm = ReportDesignerForm
        PictureBox1.AllowDrop = True
        ResetGrafica(Graphics, Bitmap, PictureBox1, Frame)
        ' The recursor is given ContextMenuStripSub as its callback and walks the context menus of
        ' this control, so every one of them gets the opening and closing handlers that suspend
        ' status monitoring.
        MenuRecursor = New AppBasics.MenuRecursor()
        With MenuRecursor
            .ContextMenuStripSub = AddressOf ContextMenuStripSub
            .RecurseContextMenuStrip(Me)
        End With
        ' Set last, so any handler that checks Initialized stays inactive until all the fields
        ' above are assigned.
        Initialized = True

    End Sub

    ''' <summary>
    ''' Callback used by MenuRecursor for each ContextMenuStrip it finds; the Opening and Closed
    ''' handlers are attached as a pair, so monitoring is suspended for exactly as long as a menu is
    ''' open.
    ''' </summary>
    Public Sub ContextMenuStripSub(ByVal ContextMenuStrip As ContextMenuStrip)
        AddHandler ContextMenuStrip.Opening, AddressOf SetSemaforoMenu_Opening
        AddHandler ContextMenuStrip.Closed, AddressOf ResetSemaforoMenu_Closed
    End Sub


    ''' <summary>
    ''' Lets pending window messages be processed, then suspends status monitoring while the menu is
    ''' open.
    ''' </summary>
    Public Sub SetSemaforoMenu_Opening(ByVal sender As Object, ByVal e As CancelEventArgs)
        Application.DoEvents()
        CurrentStateOfDocumentEditor.SuspendStatusMonitoring = True
    End Sub

    ''' <summary>
    ''' Mirror of the opening handler: processes pending messages, then resumes status monitoring
    ''' once the menu has closed.
    ''' </summary>
    Public Sub ResetSemaforoMenu_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs)
        Application.DoEvents()
        CurrentStateOfDocumentEditor.SuspendStatusMonitoring = False
    End Sub

    ''' <summary>
    ''' Aggiorna i valori degli scrollbar verticale e orizzontale per la modalità di stampa
    ''' </summary>
    Public Sub RecomputeRanges_PrintMode()
        ' Each page column takes its scaled width plus 10 pixels. Example: two columns
        ' (LastIndexPages_Col = 1), PageWidth 500, scale 1, box width 800, InitialOffset_X 20 give
        ' Max(800, 2 * 510) - 800 + 20 = 240. When the pages fit in the box, Math.Max leaves only
        ' the initial offset.
        HScrollBar1.Maximum = Math.Max(PictureBox1.Width, (ReportDesignerForm.LastIndexPages_Col + 1) * (ReportDesignerForm.ReportDocument.ReportPageSettings.PageWidth * ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen + 10)) - PictureBox1.Width + ReportDesignerForm.InitialOffset_X
        ' Integer division makes the step sizes depend on the range. With Maximum 240, SmallChange
        ' is 0 and LargeChange is 2; a range under 100 gives 0 for both.
        HScrollBar1.SmallChange = HScrollBar1.Maximum \ 500
        HScrollBar1.LargeChange = HScrollBar1.Maximum \ 100
        ' Same formula as the horizontal bar, using page rows, page height and InitialOffset_Y.
        VScrollBar1.Maximum = Math.Max(PictureBox1.Height, (ReportDesignerForm.LastIndexPages_Row + 1) * (ReportDesignerForm.ReportDocument.ReportPageSettings.PageHeight * ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen + 10)) - PictureBox1.Height + ReportDesignerForm.InitialOffset_Y
        VScrollBar1.SmallChange = VScrollBar1.Maximum \ 500
        VScrollBar1.LargeChange = VScrollBar1.Maximum \ 100
    End Sub
    ''' <summary>
    ''' Aggiorna i valori degli scrollbar verticale e orizzontale per la modalità di "visualizzazione web continuo"
    ''' </summary>
    Public Sub RecomputeRanges_WebMode(ByVal LastX As Integer, ByVal LastY As Integer)
        ' In continuous mode the range comes from the furthest content coordinate, scaled to the
        ' screen, with no per-page gap. Example: LastX 1200, scale 0.5, box width 500,
        ' InitialOffset_X 0 give Max(500, 600) - 500 = 100.
        HScrollBar1.Maximum = Math.Max(PictureBox1.Width, LastX * ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen) - PictureBox1.Width + ReportDesignerForm.InitialOffset_X
        HScrollBar1.SmallChange = HScrollBar1.Maximum \ 500
        HScrollBar1.LargeChange = HScrollBar1.Maximum \ 100
        ' The vertical range adds a single 10-pixel margin below the last content row, not one per
        ' page.
        VScrollBar1.Maximum = Math.Max(PictureBox1.Height, LastY * ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen + 10) - PictureBox1.Height + ReportDesignerForm.InitialOffset_Y
        VScrollBar1.SmallChange = VScrollBar1.Maximum \ 500
        VScrollBar1.LargeChange = VScrollBar1.Maximum \ 100
    End Sub


#Region "Gestione Drag e Drop"

    ''' <summary>
    ''' Each mouse handler is a thin wrapper: the _IC method that does the work is handed as a
    ''' delegate, with the event arguments and the Initialized flag, to the messaging system's
    ''' exception and message handler. Nothing runs before initialization has assigned the messaging
    ''' system.
    ''' </summary>
    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New HandlerMouse(AddressOf PictureBox_MouseDown_IC), sender, e, True, Initialized)
    End Sub
    Private Sub PictureBox_MouseDown_IC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ''Distinguo la tipologia di drag and drop a seconda di come e strutturato l'oggetto che il mouse andra' a muovere
        ''Se e' una griddata parziale, distinguo se sono su un titolo di riga o di colonna o su un campo di sommario. 
        ''Poi ne ricavo il path del sottolivello appena acceso
        ''Se e' un immagine controllo se il click e' avvenuto dentro il rettangolo o sul suo bordo. Ne ricavo  appiglio orizzontale e verticale scelti
        With CurrentStateOfDocumentEditor
            ' Reset first, so a click that finds no page or no object leaves no drag pending for
            ' MouseUp to act on.
            .TipoDragging = TipoDragging.No

            ' Screen coordinates are recorded here; MouseUp subtracts them from the release
            ' position to get the drag distance.
            .MousePositionAtMouseDown_OnScreen = MousePosition

            .SetupCurrentStateOfDocumentEditor_PageObjects(MessagingSystemForWinforms, False, True, 20)
            If .ReportPageCorrente Is Nothing Then Exit Sub
            ' The clicked page is recorded even when no object lies under the cursor, because the
            ' exit for a missing object comes after this line.
            ReportDesignerForm.ReportDocument.ReportDesignerForm.LastClickedReportPage = CurrentStateOfDocumentEditor.ReportPageCorrente


            If .PortionOfReportObject_Current Is Nothing Then Exit Sub
            With .PortionOfReportObject_Current
                'se l'oggetto documento collegato al padiglione e' un gruppo evidenziato, accendo la selezione
                With .ObjectInReportDocument
                    ' Each check guards the next: the item may not be in a list, and the list may
                    ' have been disposed, before its selection is turned on to match the clicked
                    ' object.
                    If Not .ListViewItem Is Nothing Then
                        If Not .ListViewItem.ListView Is Nothing Then
                            If Not .ListViewItem.ListView.IsDisposed Then
                                If Not .ListViewItem.Selected Then
                                    'Se e' spento lo accendo
                                    .ListViewItem.Selected = True
                                End If
                            End If
                        End If
                    End If
                End With

                ' The type of the document object decides which drag setup runs. Only a grid
                ' requires the left button; image boxes and text boxes get the setup for any
                ' button.
                If TypeOf .ObjectInReportDocument Is ReportGridVisual Then
                    If e.Button = MouseButtons.Left Then GestioneInizioDragPortionOfReportGridVisual(e)

                ElseIf TypeOf .ObjectInReportDocument Is ReportImageBox Then
                    GestioneInizioDragPortionReportImageBox(e)

                ElseIf TypeOf .ObjectInReportDocument Is ReportTextBox Then
                    GestioneInizioDragReportTextBox(e)

                Else
                    MessagingSystemForWinforms.StoreMultilineErrorText("Unexpected type of ObjectOnReportPage")

                End If
            End With
        End With
    End Sub

    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New HandlerMouse(AddressOf PictureBox_MouseMove_IC), sender, e, True, Initialized)
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New HandlerMouse(AddressOf PictureBox_MouseUp_IC), sender, e, True, Initialized)
    End Sub
    Private Sub PictureBox_MouseUp_IC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim diffXMouse As Integer, diffYMouse As Integer
        Dim MousePositionCorrente As Point
        ' Because AndAlso binds tighter than OrElse, this branch is taken for a left release, for
        ' a right release with Control alone, or for any release while Control+Shift is held. A
        ' right release with other modifiers falls to the context-menu branch.
        If e.Button = MouseButtons.Left OrElse (e.Button = MouseButtons.Right AndAlso Control.ModifierKeys = Keys.Control OrElse Control.ModifierKeys = (Keys.Control Or Keys.Shift)) Then

            If CurrentStateOfDocumentEditor.TipoDragging = TipoDragging.No Then
                Exit Sub
            End If

            ' The drag type is saved and then cleared before it is handled, so later mouse moves
            ' and releases do not continue a drag that has ended.
            Dim TipoDraggingPrecedente As TipoDragging = CurrentStateOfDocumentEditor.TipoDragging
            CurrentStateOfDocumentEditor.TipoDragging = TipoDragging.No
            MousePositionCorrente = MousePosition
            ' The screen distance is divided by the on-screen scale to give document units.
            ' Example: moving 150 pixels right at scale 1.5 gives diffXMouse = 100. CInt rounds
            ' the result to the nearest integer.
            diffXMouse = CInt((MousePositionCorrente.X - CurrentStateOfDocumentEditor.MousePositionAtMouseDown_OnScreen.X) / ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen)
            diffYMouse = CInt((MousePositionCorrente.Y - CurrentStateOfDocumentEditor.MousePositionAtMouseDown_OnScreen.Y) / ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen)

            ' Assigning the image back to itself makes the PictureBox repaint once the frame has
            ' been restored.
            Frame.RestoreFrame()
            With PictureBox1
                .Image = .Image
            End With

            If CurrentStateOfDocumentEditor.ReportPageCorrente Is Nothing Then Exit Sub

            If Not CurrentStateOfDocumentEditor.PortionOfReportObject_Current Is Nothing Then
                ' The saved drag type chooses the handler that applies the movement. Link drawing
                ' needs nothing here, a selection drag only clears its box, and padding and move
                ' drags share one move handler.
                Select Case TipoDraggingPrecedente
                    Case TipoDragging.pLinkDrawing_in_corso, TipoDragging.pLinkEnded

                    Case TipoDragging.SelectionRectangle_in_corso, TipoDragging.SelectionOnMouseDown
                        DragBoxFromMouseDown = Rectangle.Empty

                    Case TipoDragging.AppiglioOrizzontaleInEditing
                        GestioneMouseUpDraggingAppiglioOrizzontale(MessagingSystemForWinforms, e, diffXMouse, diffYMouse, CurrentStateOfDocumentEditor.AppiglioOrizzontaleCorrente)

                    Case TipoDragging.AppiglioVerticaleInEditing
                        GestioneMouseUpDraggingAppiglioVerticale(MessagingSystemForWinforms, e, diffXMouse, diffYMouse, CurrentStateOfDocumentEditor.AppiglioVerticaleCorrente)

                    Case TipoDragging.PaddingOrizzontaleInEditing, TipoDragging.PaddingVerticaleInEditing, TipoDragging.MoveLTInEditing
                        GestioneMouseUpDraggingMove_PortionOfReportObject(MessagingSystemForWinforms, e, diffXMouse, diffYMouse, CurrentStateOfDocumentEditor.PortionOfReportObject_Current)


                    Case TipoDragging.ResizeInEditing_in_corso, TipoDragging.ResizeInEditing_ended
                        GestioneMouseUpDraggingResize_PortionOfReportObject(MessagingSystemForWinforms, e, diffXMouse, diffYMouse, CurrentStateOfDocumentEditor.PortionOfReportObject_Current)

                    Case Else
                End Select
            End If
            ' After any drag ends, the cursor returns to the default, whatever shape the drag had
            ' given it.
            If PictureBox1.Cursor <> Cursors.Default Then PictureBox1.Cursor = Cursors.Default


        ElseIf e.Button = MouseButtons.Right Then
            ' A right release without the Control modifiers cancels any drag state before the menu
            ' for the spot under the cursor is shown.
            CurrentStateOfDocumentEditor.TipoDragging = TipoDragging.No
            GestioneMenuContestuali(e)
        End If
    End Sub

    ''' <summary>
    ''' In base a dove sono posizionato visualizzo il menu corrispondente
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GestioneMenuContestuali(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Right clicks with Control or Control+Shift are reserved for the drag branch in MouseUp,
        ' so no menu opens for them.
        If Control.ModifierKeys = Keys.Control Then Exit Sub
        If Control.ModifierKeys = (Keys.Control Or Keys.Shift) Then Exit Sub
        With CurrentStateOfDocumentEditor
            ' With no object under the cursor, the page menu is shown only when the cursor is
            ' inside a page; otherwise the user gets a message instead of a menu.
            If .PortionOfReportObject_Current Is Nothing Then
                'Non ci troviamo su nessun portion of report. Se non si e' sul bordo di una pagina
                'vediamo se si e' dentro una pagina
                If Not .ReportPageCorrente Is Nothing Then
                    If e.Button = MouseButtons.Right Then
                        'Siamo dentro una pagina ed abbiamo premuto il tasto destro. Accendiamo il menu contestuale 
                        'per la pagina
                        If Not PictureBox1.Cursor = Cursors.Default Then PictureBox1.Cursor = Cursors.Default

                        ' Menu items are enabled just before the menu is shown, so they match the
                        ' current content of the document.
                        ContextMenuStripReportPage_EnableLogic()

                        ContextMenuStripReportPage.Show(Me, New System.Drawing.Point(e.X, e.Y))
                    End If
                Else
                    MsgBox("Set the cursor on a page to open the page menu")
                End If
            ElseIf TypeOf .PortionOfReportObject_Current Is PortionOfReportGridVisual Then

                ' Without a cell under the cursor the menu still opens, but its items keep the
                ' enabled state set the last time the menu was shown.
                If Not .CellaCorrente Is Nothing Then
                    ContextMenuStripReportGrid_EnableLogic(.CellaCorrente)
                End If
                ContextMenuStripReportGrid.Show(Me, New System.Drawing.Point(e.X, e.Y))

            ElseIf TypeOf .PortionOfReportObject_Current Is PortionOfReportImageBox Then
                Dim r As ReportImageBox = DirectCast(.PortionOfReportObject_Current.ObjectInReportDocument, ReportImageBox)

                ' The more specific image box types are tested before ReportImageBox, which would
                ' otherwise match all of them and always show the generic image menu.
                If TypeOf r Is MultichartLinkedToGrid Then
                    ContextMenuStripMultichartLinkedToGrid.Show(Me, New System.Drawing.Point(e.X, e.Y))

                ElseIf TypeOf r Is MultiGauge Then
                    ContextMenuStripMultigauge.Show(Me, New System.Drawing.Point(e.X, e.Y))

                ElseIf TypeOf r Is GraphicText Then
                    ContextMenuStripGraphicText.Show(Me, New System.Drawing.Point(e.X, e.Y))

                ElseIf TypeOf r Is ReportImageBox Then
                    ContextMenuStripReportImageBox.Show(Me, New System.Drawing.Point(e.X, e.Y))


                Else
                    MessagingSystemForWinforms.StoreMultilineErrorText("Unexpected type of ReportImageBox")
                End If
            ElseIf TypeOf .PortionOfReportObject_Current Is PortionOfReportTextBox Then
                ContextMenuStripReportTextBox.Show(Me, New System.Drawing.Point(e.X, e.Y))
            Else
                MessagingSystemForWinforms.StoreMultilineErrorText("Unexpected type of ObjectOnReportPage")
            End If
        End With
    End Sub


#End Region

#Region "Drag and Drop immagine"
    Private Sub PictureBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter
        ' Before initialization, no effect is set, so the drop is refused.
        If Not Initialized Then Exit Sub
        ' Any data is accepted here, with the effect its source allows (a gauge link allows only
        ' Link); it is filtered by format only on drop.
        e.Effect = e.AllowedEffect
    End Sub

    Private Sub PictureBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New HandlerDrag(AddressOf PictureBox_DragDrop_IC), sender, e, Initialized)
    End Sub

    Private Sub PictureBox_DragDrop_IC(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only the mouse position is resolved here, to find the page under the drop point and the
        ' position inside it; objects are resolved later and only for a gauge drop.
        CurrentStateOfDocumentEditor.SetupCurrentStateOfDocumentEditor_MouseOnly()
        If CurrentStateOfDocumentEditor.ReportPageCorrente Is Nothing Then Exit Sub

        ' Three kinds of drop are handled in order: files from the shell, a gauge being dragged
        ' onto a grid cell, or a new object chosen in the tool control.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim oListaFilePicture As New List(Of String)()

            Dim Formati As String() = e.Data.GetFormats()

            Dim FileNames As String(), Extension As String
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                FileNames = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())

                For Each FileName As String In FileNames
                    Extension = System.IO.Path.GetExtension(FileName).ToLower()
                    ' The extension is compared without regard to case against seven image types.
                    ' Example: "Photo.JPG" is accepted, while "scan.tiff" is not, because only
                    ' ".tif" is listed.
                    If StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetExtension(FileName), ".jpg") = 0 _
                    OrElse StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetExtension(FileName), ".png") = 0 _
                    OrElse StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetExtension(FileName), ".bmp") = 0 _
                    OrElse StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetExtension(FileName), ".gif") = 0 _
                    OrElse StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetExtension(FileName), ".wmf") = 0 _
                    OrElse StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetExtension(FileName), ".ico") = 0 _
                    OrElse StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetExtension(FileName), ".tif") = 0 Then
                        oListaFilePicture.Add(FileName)
                    End If
                Next
            End If

            ' No accepted file means nothing is added and no error is reported.
            If oListaFilePicture.Count = 0 Then Exit Sub

            For Each NomeFilePictures As String In oListaFilePicture

                With ReportDesignerForm.ReportDocument
                    Dim ImageLoaded As Image = Nothing
                    Try
                        ' Each file is loaded and added separately, so a file that fails to load
                        ' only stores an error, and the remaining files are still processed.
                        ImageLoaded = Image.FromFile(NomeFilePictures)
                        Dim ImageNew As Bitmap = TryCast(ImageLoaded, Bitmap)
                        ' Images that load as something other than a Bitmap, such as a metafile,
                        ' are copied into a new Bitmap so that AddImageBoxesForFramesImage always
                        ' receives a Bitmap.
                        If ImageNew Is Nothing AndAlso Not ImageLoaded Is Nothing Then ImageNew = New Bitmap(ImageLoaded)
                        If Not ImageNew Is Nothing Then
                            ' Every image is placed at the same drop point on the same page.
                            ReportDesignerForm.ReportDocument.AddImageBoxesForFramesImage(MessagingSystemForWinforms, ImageNew, CurrentStateOfDocumentEditor.MousePositionInPageCoordinates, CurrentStateOfDocumentEditor.ReportPageCorrente.RowColCoordinate)
                        End If
                        ' Only a loaded image that was replaced by a copy is disposed here; a
                        ' Bitmap loaded directly is the one handed to the document, so it is kept.
                        If Not ImageLoaded Is Nothing AndAlso Not ImageNew Is ImageLoaded Then ImageLoaded.Dispose()
                    Catch ex As Exception
                        ' On failure, only an image that is not a Bitmap is disposed here.
                        If Not ImageLoaded Is Nothing AndAlso Not TypeOf ImageLoaded Is Bitmap Then ImageLoaded.Dispose()
                        MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

                    End Try
                End With

            Next
        Else 'non e' un file drop. Vediamo se e' un gauge drop
            'Posso avere anche il drop di un new object
            If Not ObjectInReportDocument_DraggedGauge Is Nothing Then
                ' For a gauge drop, the objects under the cursor are now resolved, so the field
                ' and cell at the drop point are known.
                CurrentStateOfDocumentEditor.SetupCurrentStateOfDocumentEditor_PageObjects(MessagingSystemForWinforms, True)

                ' If no report field lies at the drop point, nothing is linked and the dragged
                ' gauge is simply cleared below.
                If Not CurrentStateOfDocumentEditor.LastReportFieldDetected Is Nothing Then
                    Select Case CurrentStateOfDocumentEditor.LastReportFieldDetected.TipoReportField
                        Case TipoReportField.Optional_MeasureField, TipoReportField.GridFunction
                            'Controlliamo che almeno una scala non sia linkata ad una cella
                            If ObjectInReportDocument_DraggedGauge.ScaleGraduateSenzaLinkedCellInfo().Count = 0 Then
                                MsgBox("All Scales are attached to a cell. Detach one scale from the cell it represents")
                                ObjectInReportDocument_DraggedGauge = Nothing
                                Exit Sub
                            ElseIf Not CurrentStateOfDocumentEditor.CellaCorrente Is Nothing AndAlso _
                                   IsNumeric(CurrentStateOfDocumentEditor.CellaCorrente.Value) AndAlso _
                                   CurrentStateOfDocumentEditor.CellaCorrente.CellValueType <> CellValueType.CellDensity Then

                                ' The form is modeless and owned by the parent form. It receives
                                ' the cell info, the gauge, the cell and the status-change
                                ' delegate, and it does the linking.
                                With New GaugeLinkerForm()
                                    .LinkedCellInfo = New LinkedCellInfo(MessagingSystemForWinforms, CurrentStateOfDocumentEditor.CellaCorrente)
                                    .MultiGauge = ObjectInReportDocument_DraggedGauge
                                    .MultiGauge_RemoteNotificationStatusChanged = ObjectInReportDocument_RemoteNotificationStatusChanged
                                    .Cell_Associated = CurrentStateOfDocumentEditor.CellaCorrente
                                    .Owner = FindForm()
                                    .Show()
                                End With
                            Else
                                MsgBox("Cell contains non a numeric or invalid value", MsgBoxStyle.Information)
                            End If
                        Case Else

                            MsgBox("To link the gauge, select a measure or grid function cell", MsgBoxStyle.Information)
                    End Select
                End If
                ' The dragged gauge is cleared on every path that reaches here, so the next drop
                ' is not read as a gauge drop.
                ObjectInReportDocument_DraggedGauge = Nothing

            Else

                With ReportDesignerForm.ReportDocument
                    ' Only the six new-object kinds listed here create an object; any other value
                    ' makes the drop do nothing.
                    Select Case .ReportDesignerForm.ToolReportObjectControl.NuovoOggettoDaInserireSuPagina
                        Case NuovoOggettoDaInserireSuPagina.NuovoGrid, NuovoOggettoDaInserireSuPagina.NuovoTesto, NuovoOggettoDaInserireSuPagina.NuovoPic, NuovoOggettoDaInserireSuPagina.NuovoMultiGauge, NuovoOggettoDaInserireSuPagina.NuovoMultiChart, NuovoOggettoDaInserireSuPagina.NuovoBoxGrafico
                            'aggiungiamo un rettangolo grosso a sufficienza che contiene il nuovo oggetto da creare
                            .ReportDesignerForm.ToolReportObjectControl.ResetPictureBoxes()
                            ' The new object goes on the page under the drop point, at the drop
                            ' position in page coordinates. The last three arguments are passed as
                            ' Nothing.
                            ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, .ReportDesignerForm.ToolReportObjectControl.NuovoOggettoDaInserireSuPagina, CurrentStateOfDocumentEditor.ReportPageCorrente.RowColCoordinate, CurrentStateOfDocumentEditor.MousePositionInPageCoordinates, Nothing, Nothing, Nothing)

                    End Select
                End With
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Gestione doppio click del mouse
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick

        If Not MessagingSystemForWinforms Is Nothing Then

            ' Same wrapping pattern as the mouse handlers; the double click is ignored until the
            ' messaging system is assigned.
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New GenericSub(AddressOf PictureBox1_DoubleClick_IC), Initialized)
        End If
    End Sub

    Private Sub ContextMenuStripReportPage_EnableLogic()
        ' Collapse-all and expand-all are enabled only when the document contains a report grid.
        Dim ReportContainsAReportGrid As Boolean = ReportDesignerForm.ReportDocument.ContainsOneReportGrid()
        ToolStripMenuItemCollapseAllReportGrids.Enabled = ReportContainsAReportGrid
        ToolStripMenuItemExpandAllReportGrids.Enabled = ReportContainsAReportGrid
    End Sub

    Private Sub ContextMenuStripReportGrid_EnableLogic(ByVal CellaCorrente As Cell)
        ' Every drill-down and roll-up item is disabled first, so no item stays enabled from the
        ' cell the menu was last shown for.
        ToolStripMenuItemDRILLDOWNALL.Enabled = False
        ToolStripMenuItemDRILLDOWN.Enabled = False
        ToolStripMenuItemDrillDown_IncludeNextDimension.Enabled = False
        ToolStripMenuItemDrillDown_IncludeFollowingDimensions.Enabled = False
        ToolStripMenuItemDrillDownThisValue.Enabled = False
        ToolStripMenuItemDrillDownAllValuesThisField.Enabled = False
        ToolStripMenuItemDrillDownParentValue.Enabled = False

        ToolStripMenuItemROLLUPALL.Enabled = False
        ToolStripMenuItemROLLUP.Enabled = False
        ToolStripMenuItemROLLUP_ExcludeNextDimension.Enabled = False
        ToolStripMenuItemROLLUP_ExcludeFollowingDimensions.Enabled = False
        ToolStripMenuItemRollUpThisValue.Enabled = False
        ToolStripMenuItemRollUpAllValuesThisField.Enabled = False
        ToolStripMenuItemRollUpParentValue.Enabled = False


        With CellaCorrente
            If Not .ReportField Is Nothing AndAlso .ReportField.TipoReportField = TipoReportField.DimensionField Then
                If .ReportField.TipoReportField = TipoReportField.Optional_MeasureField OrElse .ReportField.TipoReportField = TipoReportField.GridFunction Then
                    ToolStripMenuItemRenderAsGraphicMeter.Enabled = True
                End If

                ' The cell's action codes decide which items are enabled: codes 1 to 6 enable the
                ' drill-down items and 7 to 12 the roll-up items. Example: codes {2, 4} enable
                ' IncludeNextDimension and DrillDownThisValue, and through them the parent
                ' DRILLDOWN item, while every roll-up item stays disabled.
                Dim oCodes As List(Of Integer) = .ComputeActionCodes(MessagingSystemForWinforms)
                ToolStripMenuItemDRILLDOWNALL.Enabled = oCodes.Contains(1)
                ToolStripMenuItemDrillDown_IncludeNextDimension.Enabled = oCodes.Contains(2)
                ToolStripMenuItemDrillDown_IncludeFollowingDimensions.Enabled = oCodes.Contains(3)
                ToolStripMenuItemDrillDownThisValue.Enabled = oCodes.Contains(4)
                ToolStripMenuItemDrillDownAllValuesThisField.Enabled = oCodes.Contains(5)
                ToolStripMenuItemDrillDownParentValue.Enabled = oCodes.Contains(6)

                ' A parent submenu is enabled only when at least one of its child items is
                ' enabled.
                ToolStripMenuItemDRILLDOWN.Enabled = ToolStripMenuItemDRILLDOWNALL.Enabled OrElse _
                                                     ToolStripMenuItemDrillDown_IncludeNextDimension.Enabled OrElse _
                                                     ToolStripMenuItemDrillDown_IncludeFollowingDimensions.Enabled OrElse _
                                                     ToolStripMenuItemDrillDownThisValue.Enabled OrElse _
                                                     ToolStripMenuItemDrillDownAllValuesThisField.Enabled OrElse _
                                                     ToolStripMenuItemDrillDownParentValue.Enabled

                ToolStripMenuItemROLLUPALL.Enabled = oCodes.Contains(7)
                ToolStripMenuItemROLLUP_ExcludeNextDimension.Enabled = oCodes.Contains(8)
                ToolStripMenuItemROLLUP_ExcludeFollowingDimensions.Enabled = oCodes.Contains(9)
                ToolStripMenuItemRollUpThisValue.Enabled = oCodes.Contains(10)
                ToolStripMenuItemRollUpAllValuesThisField.Enabled = oCodes.Contains(11)
                ToolStripMenuItemRollUpParentValue.Enabled = oCodes.Contains(12)

                ToolStripMenuItemROLLUP.Enabled = ToolStripMenuItemROLLUPALL.Enabled OrElse _
                                                    ToolStripMenuItemROLLUP_ExcludeNextDimension.Enabled OrElse _
                                                    ToolStripMenuItemROLLUP_ExcludeFollowingDimensions.Enabled OrElse _
                                                    ToolStripMenuItemRollUpThisValue.Enabled OrElse _
                                                    ToolStripMenuItemRollUpAllValuesThisField.Enabled OrElse _
                                                    ToolStripMenuItemRollUpParentValue.Enabled

            End If

            ' The export items are recomputed for every cell, whatever its field type, from
            ' whether the cell holds the original image.
            ToolStripMenuItemExportMeterImage.Enabled = .CellHasOriginalMeterImage()
            ToolStripMenuItemExportAlarmImage.Enabled = .CellHasOriginalAlarmImage()
        End With
    End Sub

    ''' <summary>
    ''' The effect type argument is dropped here: the body runs as a standard EventHandler with
    ''' empty arguments, through the same message and exception wrapper as the mouse handlers.
    ''' </summary>
    Private Sub DrawStyleWithAlternate_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New EventHandler(AddressOf DrawStyleWithAlternate_RemoteNotificationStatusChanged_RC), sender, System.EventArgs.Empty, Initialized)

    End Sub
    Private Sub DrawStyleWithAlternate_RemoteNotificationStatusChanged_RC(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, DrawStyleWithAlternate)

            ' The tree nodes are refreshed first. The grid is then marked changed and rebuilt,
            ' keeping its starting width and height, before the page surfaces are regenerated, so
            ' the redraw shows the new status.
            .RefreshAllTreeNodes(False)

            With .ReportGridVisual
                .StatusChanged = True
                .Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.OkeepTheStartingWidth, HeightProcessing.OKeepTheStartingHeight, False, False, False, False, Nothing)

                ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
                ' Only the report's status is marked as changed, through ReportChanged_StatusOnly.
                ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly()

            End With
        End With

    End Sub

    Private Sub Cell_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This handler does not use the shared wrapper. It manages the messaging loop itself and
        ' ignores events that arrive before initialization.
        If Not Initialized Then Exit Sub

        Try
            ' The loop opened here is always closed in the Finally block, even when regenerating
            ' the gauges or pages throws.
            MessagingSystemForWinforms.StartMessagingLoop()

            With CType(sender, Cell)
                .StatusChanged = True

                ' Only the multi-gauges that use the notifying cell are regenerated, before the
                ' pages are redrawn, so the redraw shows the updated gauges.
                ReportDesignerForm.ReportDocument.RigeneraMultiGaugeInLista(MessagingSystemForWinforms, ReportDesignerForm.ReportDocument.ListaGaugesCheUsanoCella(MessagingSystemForWinforms, CType(sender, Cell)))

                ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
                ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly()

            End With

        Catch ex As Exception
            ' An error is stored as expanded text rather than rethrown, so the notification does
            ' not raise an exception to the code that sent it.
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

End Class
