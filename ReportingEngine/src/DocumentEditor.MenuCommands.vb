Imports AppBasics
Imports AppBasics.Delegates_AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Scroll bars, resizing and the commands of the context menus. Every command runs inside the
''' messaging system's exception wrapper and acts on the object, cell or page found under the
''' pointer when the menu was opened (CurrentStateOfDocumentEditor).
''' </summary>
Partial Public Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

#Region "Scroll e dimensioni"

    Private Sub ScrollBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar1.Scroll, VScrollBar1.Scroll
        If Not Initialized Then Exit Sub
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, False)
    End Sub

    Private Sub PictureBox1_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.SizeChanged
        If Not Initialized Then Exit Sub
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
    End Sub

    ''' <summary>
    ''' The picture box takes the focus, so the zoom shortcuts of the designer reach it.
    ''' </summary>
    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.MouseEnter
        If Not Initialized Then Exit Sub
        If Not PictureBox1.Focused Then PictureBox1.Focus()
    End Sub

#End Region

#Region "Supporto"

    Private Sub Esegui(ByVal Comando As GenericSub)
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Comando, Initialized)
    End Sub

    Private Function OggettoCorrente() As ObjectInReportDocument
        If CurrentStateOfDocumentEditor.PortionOfReportObject_Current Is Nothing Then Return Nothing
        Return CurrentStateOfDocumentEditor.PortionOfReportObject_Current.ObjectInReportDocument
    End Function

    Private Function GrigliaCorrente() As ReportGridVisual
        Return TryCast(OggettoCorrente(), ReportGridVisual)
    End Function

    Private Function RigaColonnaPaginaCorrente() As RowColCoordinate
        If CurrentStateOfDocumentEditor.ReportPageCorrente Is Nothing Then Return G_RowCol00
        Return CurrentStateOfDocumentEditor.ReportPageCorrente.RowColCoordinate
    End Function

    Private Sub Ridisegna()
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
        ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly()
    End Sub

    ''' <summary>
    ''' Field editors report here when they want the grid redrawn: the columns of the field are
    ''' fitted to its new contents and the grid is redrawn.
    ''' </summary>
    Private Sub ReportField_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        If MessagingSystemForWinforms Is Nothing OrElse RemoteRealTimeEffectType = RemoteRealTimeEffectType.RefreshNotWanted Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub()
                                                                                     Dim RF As ReportField = TryCast(ObjectChanged, ReportField)
                                                                                     If RF IsNot Nothing AndAlso RF.ReportGridVisual IsNot Nothing Then
                                                                                         RF.ReportGridVisual.Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.Standard, HeightProcessing.Standard, True, True, False, False, RF)
                                                                                     End If
                                                                                     Ridisegna()
                                                                                 End Sub, Initialized)
    End Sub

    Private Sub SalvaImmagine(ByVal Immagine As Image)
        If Immagine Is Nothing Then Exit Sub
        Dim Form As New ImageSaveForm
        Form.Image = Immagine
        Form.Owner = FindForm()
        Form.Show()
    End Sub

    Private Sub CopiaImmagine(ByVal Immagine As Image)
        If Immagine Is Nothing Then Exit Sub
        Clipboard.SetImage(Immagine)
    End Sub

    ''' <summary>
    ''' Gives an image box the proportions of its image, keeping its height or its width, or the
    ''' size of the image itself.
    ''' </summary>
    Private Sub RipristinaProporzioni(ByVal ImageBox As ReportImageBox, ByVal MantieniAltezza As Boolean, ByVal MantieniLarghezza As Boolean)
        If ImageBox Is Nothing OrElse ImageBox.Image Is Nothing Then Exit Sub
        With ImageBox
            If MantieniAltezza Then
                .SizeReportImageBox = New Size(Math.Max(1, CInt(.SizeReportImageBox.Height * .Image.Width / .Image.Height)), .SizeReportImageBox.Height)
            ElseIf MantieniLarghezza Then
                .SizeReportImageBox = New Size(.SizeReportImageBox.Width, Math.Max(1, CInt(.SizeReportImageBox.Width * .Image.Height / .Image.Width)))
            Else
                .SizeReportImageBox = .Image.Size
            End If
            .Portions_Invalidate()
        End With
        Ridisegna()
    End Sub

    Private Sub Rimuovi(ByVal Oggetto As ObjectInReportDocument)
        If Oggetto Is Nothing Then Exit Sub
        If MsgBox("Remove " & Oggetto.UserName_ObjectInReportDocument & "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
        Oggetto.RimuoviOggetto(MessagingSystemForWinforms)
        CurrentStateOfDocumentEditor.PortionOfReportObject_Current = Nothing
        Ridisegna()
    End Sub

    Private Sub Nascondi(ByVal Oggetto As ObjectInReportDocument)
        If Oggetto Is Nothing Then Exit Sub
        Oggetto.Hidden = True
        Oggetto.Portions_Invalidate()
        Ridisegna()
    End Sub

    Private Sub InPrimoPiano(ByVal Oggetto As ObjectInReportDocument)
        If Oggetto Is Nothing Then Exit Sub
        Oggetto.BringToFrontOggetto()
        Ridisegna()
    End Sub

    Private Sub InSecondoPiano(ByVal Oggetto As ObjectInReportDocument)
        If Oggetto Is Nothing Then Exit Sub
        Oggetto.SendToBackOggetto()
        Ridisegna()
    End Sub

    ''' <summary>
    ''' An independent image box with a copy of the object's image, beside it.
    ''' </summary>
    Private Sub RasterizzaInImageBox(ByVal ImageBox As ReportImageBox)
        If ImageBox Is Nothing OrElse ImageBox.Image Is Nothing Then Exit Sub
        With ReportDesignerForm.ReportDocument
            Dim Nuovo As ReportImageBox = .CreaReportImageBox(MessagingSystemForWinforms, New Bitmap(ImageBox.Image))
            Nuovo.SizeReportImageBox = ImageBox.SizeReportImageBox
            .AggiungiReportImageBox(MessagingSystemForWinforms, Nuovo, New Point(ImageBox.X + 50, ImageBox.Y + 50), New RowColCoordinate(ImageBox.PageRow, ImageBox.PageCol))
        End With
    End Sub

#End Region

#Region "Menu pagina"

    Private Sub PageMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPageMenu_ImageBox.Click, ToolStripMenuItemPageMenu_TextBox.Click, ToolStripMenuItemPageMenu_ReportGrid.Click, ToolStripMenuItemPageMenu_Multichart.Click, ToolStripMenuItemPageMenu_Multigauge.Click, ToolStripMenuItemPageMenu_GraphicText.Click
        Esegui(Sub()
                   ContextMenuStripReportPage_EnableLogic()
                   ContextMenuStripReportPage.Show(Control.MousePosition)
               End Sub)
    End Sub

    Private Sub ManagePageObjects_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ManagePageObjectsToolStripMenuItem.Click
        Esegui(AddressOf ReportDesignerForm.ManageObjects)
    End Sub

    Private Sub BackgroundColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemBackgroundColor.Click
        Esegui(Sub()
                   Dim Editor As New ReportPageBackgroundForm
                   Editor.ReportPageSettings = ReportDesignerForm.ReportDocument.ReportPageSettings
                   Editor.ReportPageSettings_RemoteNotificationStatusChanged = Sub(s, a) Ridisegna()
                   Editor.Owner = FindForm()
                   Editor.Show()
               End Sub)
    End Sub

    Private Sub LargerSize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemLargerSize.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.CambiaGrandezzaPagine(MessagingSystemForWinforms, True))
    End Sub

    Private Sub SmallerSize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ItemsmallerSize.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.CambiaGrandezzaPagine(MessagingSystemForWinforms, False))
    End Sub

    Private Sub PixelOneToOne_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPixelOneToOneWithPrintDot.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.GrandezzaPagine1_1conPrinter(MessagingSystemForWinforms))
    End Sub

    ''' <summary>
    ''' A copy of the document is kept in memory; it can be taken back, which replaces the
    ''' document in the designer, or dropped.
    ''' </summary>
    Private Sub StoreNow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StoreNowToolStripMenuItem.Click
        Esegui(Sub()
                   ReportDesignerForm.ReportDocument.Backup()
                   Snapshot = DirectCast(Procedure.CloneObjectInMemory(ReportDesignerForm.ReportDocument), ReportDocument)
                   MessagingSystemForWinforms.StatusLineSend("Current version stored in memory")
               End Sub)
    End Sub

    Private Sub RetrieveNow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RetrieveNowToolStripMenuItem.Click
        Esegui(Sub()
                   If Snapshot Is Nothing Then
                       MsgBox("No version stored in memory", MsgBoxStyle.Information)
                       Exit Sub
                   End If
                   If MsgBox("The current document will be replaced by the version stored in memory. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
                   ' The stored copy was taken after a Backup and is never restored, so it is
                   ' cloned as it is.
                   Dim Ripristinato As ReportDocument = DirectCast(Procedure.CloneObjectInMemory(Snapshot), ReportDocument)
                   Ripristinato.Restore_ReportDocument(MessagingSystemForWinforms, New RuntimeLinks_ReportDocument(ReportDesignerForm))
                   Ripristinato.InformationAboutFile = ReportDesignerForm.ReportDocument.InformationAboutFile
                   ReportDesignerForm.ReportDocument = Ripristinato
                   If ReportDesignerForm.ToolReportObjectControl IsNot Nothing Then ReportDesignerForm.ToolReportObjectControl.ReportDocument = Ripristinato
                   Ripristinato.StatusChanged = True
                   ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, True, True)
               End Sub)
    End Sub

    Private Sub RemoveStored_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RemoveStoredToolStripMenuItem.Click
        Esegui(Sub() Snapshot = Nothing)
    End Sub

    Private Sub CreateReportgridFromDataSource_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCreateReportgridFromDataSource.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.ReportGridVisual, RigaColonnaPaginaCorrente(), CurrentStateOfDocumentEditor.MousePositionInPageCoordinates, Nothing, Nothing, Nothing))
    End Sub

    Private WithEvents WizardNuovaGriglia As DBDataSourceWizardForm
    Private PaginaNuovaGriglia As RowColCoordinate
    Private PosizioneNuovaGriglia As Point

    ''' <summary>
    ''' A new data source on the connection selected in the project's connections tab, in its
    ''' wizard; once saved, a grid on it takes the place where the menu was opened.
    ''' </summary>
    Private Sub CreateDataSource_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreateDataSourceToolStripMenuItem.Click
        Esegui(Sub()
                   If ProjectSettings Is Nothing OrElse ProjectSettings.Manager_DBCONNECTIONS Is Nothing Then
                       MsgBox("Open the report from a project: the data source is made on the connection selected in its Connections tab", MsgBoxStyle.Information)
                       Exit Sub
                   End If
                   PaginaNuovaGriglia = RigaColonnaPaginaCorrente()
                   PosizioneNuovaGriglia = CurrentStateOfDocumentEditor.MousePositionInPageCoordinates
                   WizardNuovaGriglia = ProjectSettings.Manager_DBCONNECTIONS.CreateAndEditDBDataSourceFromCurrentConnection(MessagingSystemForWinforms)
                   If WizardNuovaGriglia Is Nothing Then MsgBox("Select a connection in the project's Connections tab first", MsgBoxStyle.Information)
               End Sub)
    End Sub

    ''' <summary>
    ''' The first save of that wizard places the grid, on a copy of the data source.
    ''' </summary>
    Private Sub WizardNuovaGriglia_DataSource_Saved(ByVal sender As Object, ByVal e As EventArgs) Handles WizardNuovaGriglia.DataSource_Saved
        Esegui(Sub()
                   WizardNuovaGriglia = Nothing
                   Dim DataSource As DBDataSource = DirectCast(sender, DBDataSource)
                   DataSource.Backup()
                   Dim Copia As DBDataSource = DirectCast(Procedure.CloneObjectInMemory(DataSource), DBDataSource)
                   Copia.Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
                   ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.ReportGridVisual, PaginaNuovaGriglia, PosizioneNuovaGriglia, Copia, Nothing, Nothing)
               End Sub)
    End Sub

    Private Sub InsertImageBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemInsertImageBox.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.ReportImageBox, RigaColonnaPaginaCorrente(), CurrentStateOfDocumentEditor.MousePositionInPageCoordinates, Nothing, Nothing, Nothing))
    End Sub

    Private Sub NewGauge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemNewGauge.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.Gauge, RigaColonnaPaginaCorrente(), CurrentStateOfDocumentEditor.MousePositionInPageCoordinates, Nothing, Nothing, Nothing))
    End Sub

    Private Sub InsertTitleTextBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemInsertTitleTextBox.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.ReportTextBox_BigText, RigaColonnaPaginaCorrente(), CurrentStateOfDocumentEditor.MousePositionInPageCoordinates, Nothing, Nothing, Nothing))
    End Sub

    Private Sub InsertCommentTextBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemInsertCommentTextBox.Click
        Esegui(Sub() ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.ReportTextBox_SmallText, RigaColonnaPaginaCorrente(), CurrentStateOfDocumentEditor.MousePositionInPageCoordinates, Nothing, Nothing, Nothing))
    End Sub

    Private Sub CollapseAllReportGrids_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCollapseAllReportGrids.Click
        Esegui(Sub()
                   ReportDesignerForm.ReportDocument.CollapseAllDataGrids(MessagingSystemForWinforms)
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub ExpandAllReportGrids_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExpandAllReportGrids.Click
        Esegui(Sub()
                   ReportDesignerForm.ReportDocument.ExpandAllDataGrids(MessagingSystemForWinforms)
                   Ridisegna()
               End Sub)
    End Sub

#End Region

#Region "Menu report grid"

    ''' <summary>
    ''' Drill and roll-up commands act on the current cell, then the grid is regenerated and its
    ''' rows and columns fitted to their new contents, as on the first generation.
    ''' </summary>
    Private Sub EseguiDrill(ByVal DrillAction As DrillAction)
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Griglia Is Nothing OrElse Cella Is Nothing Then Exit Sub
                   ReportDesignerForm.ReportDocument.ApplyDrillActionToReport(MessagingSystemForWinforms, DrillAction, Griglia.KeyName_ObjectInReportDocument, Cella.RowColCoordinate)
                   Griglia.RegenerationReportGrid(MessagingSystemForWinforms)
                   Griglia.Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.Standard, HeightProcessing.Standard, True, True, False, False, Nothing)
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub DrillDownAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDRILLDOWNALL.Click
        EseguiDrill(DrillAction.DrillDown_All)
    End Sub
    Private Sub DrillDownNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDrillDown_IncludeNextDimension.Click
        EseguiDrill(DrillAction.DrillDown_IncludeNextSequence)
    End Sub
    Private Sub DrillDownFollowing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDrillDown_IncludeFollowingDimensions.Click
        EseguiDrill(DrillAction.DrillDown_IncludeNextSequenceExpanded)
    End Sub
    Private Sub DrillDownThisValue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDrillDownThisValue.Click
        EseguiDrill(DrillAction.DrillDown_ThisValue)
    End Sub
    Private Sub DrillDownAllValuesThisField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDrillDownAllValuesThisField.Click
        EseguiDrill(DrillAction.DrillDown_AllValuesThisField)
    End Sub
    Private Sub DrillDownParentValue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDrillDownParentValue.Click
        EseguiDrill(DrillAction.DrillDown_ParentValue)
    End Sub
    Private Sub RollUpAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemROLLUPALL.Click
        EseguiDrill(DrillAction.RollUp_All)
    End Sub
    Private Sub RollUpNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemROLLUP_ExcludeNextDimension.Click
        EseguiDrill(DrillAction.RollUp_ExcludeNextSequence)
    End Sub
    Private Sub RollUpFollowing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemROLLUP_ExcludeFollowingDimensions.Click
        EseguiDrill(DrillAction.RollUp_ExcludeNextSequenceCollapsed)
    End Sub
    Private Sub RollUpThisValue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRollUpThisValue.Click
        EseguiDrill(DrillAction.RollUp_ThisValue)
    End Sub
    Private Sub RollUpAllValuesThisField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRollUpAllValuesThisField.Click
        EseguiDrill(DrillAction.RollUp_AllValuesThisField)
    End Sub
    Private Sub RollUpParentValue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRollUpParentValue.Click
        EseguiDrill(DrillAction.RollUp_ParentValue)
    End Sub

    ''' <summary>
    ''' Automatic formatting: rows and columns of the grid, or of the current cell's field, are
    ''' measured again or made equal (see ReportGridVisual.Update_ReportGrid).
    ''' </summary>
    Private Sub Riformatta(ByVal ReimpostaSpazi As Boolean, ByVal WidthProcessing As WidthProcessing, ByVal HeightProcessing As HeightProcessing, ByVal RefitColonne As Boolean, ByVal RefitRighe As Boolean, ByVal ColonneComeLaPiuLarga As Boolean, ByVal RigheComeLaPiuAlta As Boolean, ByVal SoloCampoCorrente As Boolean)
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Dim Campo As ReportField = Nothing
                   If SoloCampoCorrente Then
                       If CurrentStateOfDocumentEditor.CellaCorrente Is Nothing OrElse CurrentStateOfDocumentEditor.CellaCorrente.ReportField Is Nothing Then Exit Sub
                       Campo = CurrentStateOfDocumentEditor.CellaCorrente.ReportField
                   End If
                   Griglia.Update_ReportGrid(MessagingSystemForWinforms, ReimpostaSpazi, WidthProcessing, HeightProcessing, RefitColonne, RefitRighe, ColonneComeLaPiuLarga, RigheComeLaPiuAlta, Campo)
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub RefitRowsCols_All_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRefitRowsCols_All.Click
        Riformatta(False, WidthProcessing.Expandable, HeightProcessing.Expandable, True, True, False, False, False)
    End Sub
    Private Sub RefitRowsCols_Current_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRefitRowsCols_Current.Click
        Riformatta(False, WidthProcessing.Expandable, HeightProcessing.Expandable, True, True, False, False, True)
    End Sub
    Private Sub RefitCols_Current_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRefitCols_Current.Click
        Riformatta(False, WidthProcessing.Expandable, HeightProcessing.Fixed, True, False, False, False, True)
    End Sub
    Private Sub RefitCols_All_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRefitCols_All.Click
        Riformatta(False, WidthProcessing.Expandable, HeightProcessing.Fixed, True, False, False, False, False)
    End Sub
    Private Sub RefitRows_Current_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRefitRows_Current.Click
        Riformatta(False, WidthProcessing.Fixed, HeightProcessing.Expandable, False, True, False, False, True)
    End Sub
    Private Sub RefitRows_All_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRefitRows_All.Click
        Riformatta(False, WidthProcessing.Fixed, HeightProcessing.Expandable, False, True, False, False, False)
    End Sub
    Private Sub ResizeAllColumnsAsLargest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemResizeAllColumnsAsLargest.Click
        Riformatta(False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, True, False, False)
    End Sub
    Private Sub ResizeAllRowsAsLargest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemResizeAllRowsAsLargest.Click
        Riformatta(False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, True, False)
    End Sub
    Private Sub ResetSpacesBetweenBlocks_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemResetSpacesBetweenBlocks.Click
        Riformatta(True, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, False, False)
    End Sub

    ''' <summary>
    ''' Every column (row) takes the width (height) of the current cell's column (row).
    ''' </summary>
    Private Sub ResizeAllColumnsAsThisOne_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemResizeAllColumnsAsThisOne.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing OrElse CurrentStateOfDocumentEditor.CellaCorrente Is Nothing Then Exit Sub
                   Dim Larghezza As Integer = CurrentStateOfDocumentEditor.CellaCorrente.ColonnaGrid().LarghezzaMax
                   For Each C As ColonnaGrid In Griglia.ColonneGrid.OrderedSequence
                       C.LarghezzaMax = Larghezza
                   Next
                   Griglia.Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, False, Nothing)
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub ResizeAllRowsAsCurrent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemResizeAllRowsAsCurrent.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing OrElse CurrentStateOfDocumentEditor.CellaCorrente Is Nothing Then Exit Sub
                   Dim Altezza As Integer = CurrentStateOfDocumentEditor.CellaCorrente.RigaGrid().AltezzaMax
                   For Each R As RigaGrid In Griglia.RigheGrid.OrderedSequence
                       R.AltezzaMax = Altezza
                   Next
                   Griglia.Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, False, Nothing)
                   Ridisegna()
               End Sub)
    End Sub

    ''' <summary>
    ''' Cycles the automatic row resize mode: leave unchanged, enlarge when needed (word wrap),
    ''' automatic refit.
    ''' </summary>
    Private Sub ChangeResizeMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemChangeResizeMode.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Select Case Griglia.AzioneSuResizeColonne
                       Case AzioneSuResizeColonne.EnlargeIfNecessary
                           Griglia.AzioneSuResizeColonne = AzioneSuResizeColonne.AutomaticRowRefit
                       Case AzioneSuResizeColonne.AutomaticRowRefit
                           Griglia.AzioneSuResizeColonne = AzioneSuResizeColonne.LeaveUnchanged
                       Case Else
                           Griglia.AzioneSuResizeColonne = AzioneSuResizeColonne.EnlargeIfNecessary
                   End Select
                   MessagingSystemForWinforms.StatusLineSend("Row resize mode: " & Griglia.AzioneSuResizeColonne.ToString)
                   Griglia.Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, False, Nothing)
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub MakeMultichartLinkedToGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemMakeMultichartLinkedToGrid.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.MultichartLinkedToGrid, RigaColonnaPaginaCorrente(), New Point(Griglia.X + 50, Griglia.Y + 50), Nothing, Griglia, Nothing)
               End Sub)
    End Sub

    Private Sub ExportToHTMLTable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportToHTMLTable.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Dim PaginaWeb As New InformationAboutFile
                   PaginaWeb.TypeOfFile = TypeOfFile.HTML_FILE_ReportDocumentation
                   Procedures_Application.ApriDialogSaveFileOggetto(MessagingSystemForWinforms, PaginaWeb, True)
                   If PaginaWeb.NameOfAssociatedFile_InformationAboutFile Is Nothing OrElse PaginaWeb.NameOfAssociatedFile_InformationAboutFile = String.Empty Then Exit Sub
                   ReportDesignerForm.ReportDocument.ExportReportGridToHTML(MessagingSystemForWinforms, Griglia, PaginaWeb, True, False)
                   ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, False)
               End Sub)
    End Sub

    ''' <summary>
    ''' The grid written as an XML Spreadsheet, with the options of its data source's result.
    ''' </summary>
    Private Sub ExportToEXCEL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportToEXCEL.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   SpreadsheetMLWriter.EsportaConOpzioni(MessagingSystemForWinforms, FindForm(), Griglia.ReportGridEngine.DBDataSource, Griglia, Sub(Mittente, Argomenti) ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly())
               End Sub)
    End Sub

    Private Sub RenderAsGraphicMeter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRenderAsGraphicMeter.Click
        Esegui(Sub()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Cella Is Nothing OrElse Cella.ReportField Is Nothing Then Exit Sub
                   Cella.ReportField.OpenMeterEditor(FindForm(), AddressOf ReportField_RemoteNotificationStatusChanged)
               End Sub)
    End Sub

    Private Sub EditObjectSpecificStyleOfCurrentField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemEditObjectspecificStyleofcurrentField.Click
        Esegui(Sub()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Cella Is Nothing OrElse Cella.ReportField Is Nothing Then Exit Sub
                   Cella.ReportField.EditReportField(FindForm(), AddressOf ReportField_RemoteNotificationStatusChanged)
               End Sub)
    End Sub

    Private Sub ModifyAutomaticStyleCurrentCell_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemModifyAutomaticStyleCurrentCell.Click
        Esegui(Sub()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Cella Is Nothing OrElse Cella.DrawStyleWithAlternate Is Nothing Then Exit Sub
                   Cella.DrawStyleWithAlternate.EditStyle(FindForm(), AddressOf DrawStyleWithAlternate_RemoteNotificationStatusChanged)
               End Sub)
    End Sub

    ''' <summary>
    ''' The preset (automatic) and user styles of the grid, each opening its editor; a user style
    ''' can be added or removed.
    ''' </summary>
    Private Sub MakeUpController_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemMakeUpController.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Dim Preset As New ToolStripMenuItem("Preset styles")
                   Dim Utente As New ToolStripMenuItem("User styles")
                   Dim Rimozione As New ToolStripMenuItem("Remove user style")
                   For Each Stile As DrawStyleWithAlternate In Griglia.ReportGridStyles.AutomaticDrawStylesWithAlternate.OrderedSequence
                       Preset.DropDownItems.Add(VoceMenu(Stile.UserName_DrawStyleWithAlternate, Sub() Stile.EditStyle(FindForm(), AddressOf DrawStyleWithAlternate_RemoteNotificationStatusChanged)))
                   Next
                   For Each Stile As DrawStyleWithAlternate In Griglia.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Values
                       Utente.DropDownItems.Add(VoceMenu(Stile.UserName_DrawStyleWithAlternate, Sub() Stile.EditStyle(FindForm(), AddressOf DrawStyleWithAlternate_RemoteNotificationStatusChanged)))
                       Rimozione.DropDownItems.Add(VoceMenu(Stile.UserName_DrawStyleWithAlternate, Sub()
                                                                                                       Griglia.ReportGridStyles.RemoveStyleAnywhere(Stile.DrawStyleWithAlternateKeyName)
                                                                                                       Griglia.Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, False, Nothing)
                                                                                                       Ridisegna()
                                                                                                   End Sub))
                   Next
                   Utente.Enabled = Utente.DropDownItems.Count > 0
                   Rimozione.Enabled = Utente.Enabled
                   MostraMenu(Preset, Utente, VoceMenu("New user style", Sub() Griglia.ReportGridStyles.NuovoStileUtente(MessagingSystemForWinforms).EditStyle(FindForm(), AddressOf DrawStyleWithAlternate_RemoteNotificationStatusChanged)), Rimozione)
               End Sub)
    End Sub

    ''' <summary>
    ''' The alerts of the current cell's field, in the order they are tried: a new one, or one of
    ''' them to edit (its condition and effect) or to remove.
    ''' </summary>
    Private Sub AlarmAndPictureController_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemAlarmAndPictureController.Click
        Esegui(Sub()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Cella Is Nothing OrElse Cella.ReportField Is Nothing Then Exit Sub
                   Dim RF As ReportField = Cella.ReportField
                   Dim Voci As New List(Of ToolStripItem)
                   Voci.Add(VoceMenu("New alert on " & RF.UserName, Sub() NuovoAllarme(RF).EditAlarm(FindForm(), AddressOf AlarmInReportGrid_RemoteNotificationStatusChanged)))
                   For Each Allarme As AlarmInReportGrid In RF.GerarchiaSegnalatori.OrderedSequence
                       Dim Voce As New ToolStripMenuItem(Allarme.UserName_AlarmInReportGrid)
                       Voce.DropDownItems.Add(VoceMenu("Edit", Sub() Allarme.EditAlarm(FindForm(), AddressOf AlarmInReportGrid_RemoteNotificationStatusChanged)))
                       Voce.DropDownItems.Add(VoceMenu("Remove", Sub()
                                                                     RF.ReportGridVisual.ReportGridPreferences.AlarmCollection.Remove(Allarme.KeyName_AlarmInReportGrid)
                                                                     AlarmInReportGrid_RemoteNotificationStatusChanged(Allarme, EventArgs.Empty)
                                                                 End Sub))
                       Voci.Add(Voce)
                   Next
                   MostraMenu(Voci.ToArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' A new alert of the grid, last in the alerts of RF.
    ''' </summary>
    Private Function NuovoAllarme(ByVal RF As ReportField) As AlarmInReportGrid
        Dim Allarme As New AlarmInReportGrid
        With RF.ReportGridVisual.ReportGridPreferences
            Dim Nomi As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
            For Each Esistente As AlarmInReportGrid In .AlarmCollection.Values
                Nomi(Esistente.UserName_AlarmInReportGrid) = False
            Next
            Allarme.ReportGridVisual = RF.ReportGridVisual
            Allarme.KeyName_AlarmInReportGrid = Procedures_Application.GeneraNuovoNome("AL", .AlarmCollection.DictionaryOfKeys, True)
            Allarme.UserName_AlarmInReportGrid = Procedures_Application.GeneraNuovoNome("Alert", Nomi, True)
            .AlarmCollection.Add(Allarme.KeyName_AlarmInReportGrid, Allarme)
        End With
        RF.GerarchiaSegnalatori.AddSeq(Allarme.KeyName_AlarmInReportGrid)
        Return Allarme
    End Function

    ''' <summary>
    ''' An alert, its condition or its effect changed: the rows and columns are fitted to the
    ''' cells, which may now show the alert's text or image, and the grid is redrawn.
    ''' </summary>
    Private Sub AlarmInReportGrid_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        Esegui(Sub()
                   With DirectCast(sender, AlarmInReportGrid).ReportGridVisual
                       .StatusChanged = True
                       .Update_ReportGrid(MessagingSystemForWinforms, False, WidthProcessing.Standard, HeightProcessing.Standard, True, True, False, False, Nothing)
                   End With
                   Ridisegna()
               End Sub)
    End Sub

    ''' <summary>
    ''' The measures and grid functions of the grid, ticked when shown: a click shows or hides one.
    ''' </summary>
    Private Sub FieldVisibility_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemFieldVisibility.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Dim Voci As New List(Of ToolStripItem)
                   For Each RF As ReportField In Griglia.ReportGridEngine.OggettiMisureReportGridFieldUsatiInReport.OrderedSequence
                       Dim Voce As ToolStripMenuItem = VoceMenu(RF.UserName, Sub()
                                                                                  RF.InvisibleOnReportGrid = Not RF.InvisibleOnReportGrid
                                                                                  Griglia.StatusChanged = True
                                                                                  Griglia.Portions_Invalidate()
                                                                                  Ridisegna()
                                                                              End Sub)
                       Voce.Checked = Not RF.InvisibleOnReportGrid
                       Voci.Add(Voce)
                   Next
                   MostraMenu(Voci.ToArray)
               End Sub)
    End Sub

    Private Function VoceMenu(ByVal Testo As String, ByVal Comando As GenericSub) As ToolStripMenuItem
        Return New ToolStripMenuItem(Testo, Nothing, Sub(sender As Object, e As EventArgs) Esegui(Comando))
    End Function

    Private Sub MostraMenu(ByVal ParamArray Voci As ToolStripItem())
        Dim Menu As New ContextMenuStrip
        Menu.Items.AddRange(Voci)
        Menu.Show(MousePosition)
    End Sub

    Private Sub CurrentCellInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCurrentCellInfo.Click
        Esegui(Sub()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Cella Is Nothing Then Exit Sub
                   Cella.OpenCellEditor(FindForm(), AddressOf Cell_RemoteNotificationStatusChanged)
               End Sub)
    End Sub

    Private Sub ExportMeterImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportMeterImage.Click
        Esegui(Sub()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Cella Is Nothing OrElse Not Cella.CellHasOriginalMeterImage() Then Exit Sub
                   SalvaImmagine(Cella.ReportField.ImageMeter.ImagePropertiesSymbolImage.ImmagineOriginale)
               End Sub)
    End Sub

    Private Sub ExportAlarmImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportAlarmImage.Click
        Esegui(Sub()
                   Dim Cella As Cell = CurrentStateOfDocumentEditor.CellaCorrente
                   If Cella Is Nothing OrElse Not Cella.CellHasOriginalAlarmImage() Then Exit Sub
                   SalvaImmagine(Cella.AlarmInReportGridAttivo.AlarmEffect.ImageProperties.ImmagineOriginale)
               End Sub)
    End Sub

    Private Sub CreateCloneReportGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCreateCloneReportGrid.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   ReportDesignerForm.ReportDocument.AddReportGridClone(MessagingSystemForWinforms, Griglia, New RowColCoordinate(Griglia.PageRow, Griglia.PageCol))
               End Sub)
    End Sub

    Private Sub RebuildReportGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRebuildReportGrid.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Griglia.EditOggetto(FindForm(), ObjectInReportDocument_RemoteNotificationStatusChanged)
               End Sub)
    End Sub

    ''' <summary>
    ''' A new grid on a copy of this grid's data source, laid out as a plain table, below it.
    ''' </summary>
    Private Sub NewReportGridFromSameDataSource_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemNewReportGridFromSameDataSource.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Griglia.ReportGridEngine.DBDataSource.Backup()
                   Dim Copia As DBDataSource = DirectCast(Procedure.CloneObjectInMemory(Griglia.ReportGridEngine.DBDataSource), DBDataSource)
                   Copia.Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
                   ReportDesignerForm.ReportDocument.AggiungiNuovoOggetto(MessagingSystemForWinforms, NuovoOggettoDaInserireSuPagina.NewDataTable, New RowColCoordinate(Griglia.PageRow, Griglia.PageCol), New Point(Griglia.X + 50, Griglia.Y + 50), Copia, Nothing, Nothing)
               End Sub)
    End Sub

    Private Sub BrowseDataSource_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemBrowseDataSource.Click
        Esegui(Sub()
                   Dim Griglia As ReportGridVisual = GrigliaCorrente()
                   If Griglia Is Nothing Then Exit Sub
                   Procedure.QueryAndShowPreview(MessagingSystemForWinforms, ProjectSettings, Griglia.ReportGridEngine.DBDataSource, Griglia.UserName_ObjectInReportDocument)
               End Sub)
    End Sub

    Private Sub SendToBackReportGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemsendToBackReportGrid.Click, ToolStripMenuItemSendToBackReportImageBoxReportGrid.Click, ToolStripMenuItemBackReportTextBox.Click, ToolStripMenuItemsendToBackMultichartLinkedToGrid.Click, ToolStripMenuItemsendToBackMultigauge.Click, ToolStripMenuItemSendToBackGraphicText.Click
        Esegui(Sub() InSecondoPiano(OggettoCorrente()))
    End Sub

    Private Sub BringToFront_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemBringToFrontReportGrid.Click, ToolStripMenuItemBringToFrontReportImageBoxReportGrid.Click, ToolStripMenuItemBringToFrontReportTextBox.Click, ToolStripMenuItemBringToFrontMultichartLinkedToGrid.Click, ToolStripMenuItemBringToFrontMultigauge.Click, ToolStripMenuItemBringToFrontGraphicText.Click
        Esegui(Sub() InPrimoPiano(OggettoCorrente()))
    End Sub

    Private Sub Hide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemHideReportGrid.Click, ToolStripMenuItemHideImageBox.Click, ToolStripMenuItemHideReportTextBox.Click, ToolStripMenuItemHideMultichartLinkedToGrid.Click, ToolStripMenuItemHideMultigauge.Click, ToolStripMenuItemHideGraphicText.Click
        Esegui(Sub() Nascondi(OggettoCorrente()))
    End Sub

    Private Sub Remove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRemoveReportGrid.Click, ToolStripMenuItemRemoveReportImageBox.Click, ToolStripMenuItemRemoveReportTextBox.Click, ToolStripMenuItemRemoveMultichartLinkedToGrid.Click, ToolStripMenuItemRemoveMultigauge.Click, ToolStripMenuItemRemoveGraphicText.Click
        Esegui(Sub() Rimuovi(OggettoCorrente()))
    End Sub

#End Region

#Region "Menu image box, text box, chart, gauge, graphic text"

    Private Sub EditOggettoCorrente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemImageBoxProperties.Click, ToolStripMenuItemEditText.Click, ToolStripMenuItemRedesignMultichartLinkedToGrid.Click, ToolStripMenuItemRedesignMultigauge.Click
        Esegui(Sub()
                   Dim Oggetto As ObjectInReportDocument = OggettoCorrente()
                   If Oggetto Is Nothing Then Exit Sub
                   Oggetto.EditOggetto(FindForm(), ObjectInReportDocument_RemoteNotificationStatusChanged)
               End Sub)
    End Sub

    Private Sub LoadImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemLoadImage.Click
        Esegui(Sub()
                   Dim ImageBox As ReportImageBox = TryCast(OggettoCorrente(), ReportImageBox)
                   If ImageBox Is Nothing Then Exit Sub
                   ImageBox.LoadImageInImageBox(MessagingSystemForWinforms)
               End Sub)
    End Sub

    Private Sub PasteImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPasteImage.Click
        Esegui(Sub()
                   Dim ImageBox As ReportImageBox = TryCast(OggettoCorrente(), ReportImageBox)
                   If ImageBox Is Nothing Then Exit Sub
                   Dim Immagine As Bitmap = Procedures_Clipboard.GetClipboardImage(True)
                   If Immagine Is Nothing Then Exit Sub
                   ReportDesignerForm.ReportDocument.AddImageBoxesForFramesImage(MessagingSystemForWinforms, Immagine, New Point(ImageBox.X, ImageBox.Y), New RowColCoordinate(ImageBox.PageRow, ImageBox.PageCol), ImageBox)
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub ExportOriginalImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportOriginalImage.Click, ToolStripMenuItemExportOriginalImage_Multichart.Click, ToolStripMenuItemExportOriginalImage_Multigauge.Click, ToolStripMenuItemExportImageGraphicText.Click
        Esegui(Sub()
                   Dim ImageBox As ReportImageBox = TryCast(OggettoCorrente(), ReportImageBox)
                   If ImageBox IsNot Nothing Then SalvaImmagine(ImageBox.Image)
               End Sub)
    End Sub

    Private Sub CopyOriginalImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCopyOriginalImage.Click, ToolStripMenuItemCopyOriginalImage_Multichart.Click, ToolStripMenuItemCopyOriginalImage_Multigauge.Click, ToolStripMenuItemCopyImageGraphicText.Click
        Esegui(Sub()
                   Dim ImageBox As ReportImageBox = TryCast(OggettoCorrente(), ReportImageBox)
                   If ImageBox IsNot Nothing Then CopiaImmagine(ImageBox.Image)
               End Sub)
    End Sub

    Private Sub RestoreProportionMaintainHeight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRestoreProportionMaintainHeight.Click, ToolStripMenuItemRestoreProportion_HeightFixed.Click, ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge.Click
        Esegui(Sub() RipristinaProporzioni(TryCast(OggettoCorrente(), ReportImageBox), True, False))
    End Sub

    Private Sub RestoreProportionMaintainWidth_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRestoreProportionMaintainWidth.Click, ToolStripMenuItemRestoreProportion_WidthFixed.Click, ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge.Click
        Esegui(Sub() RipristinaProporzioni(TryCast(OggettoCorrente(), ReportImageBox), False, True))
    End Sub

    Private Sub RestoreSize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRestoreSize.Click, ToolStripMenuItemRestoreOriginalSize.Click, ToolStripMenuItemRestoreOriginalSize_Multigauge.Click
        Esegui(Sub() RipristinaProporzioni(TryCast(OggettoCorrente(), ReportImageBox), False, False))
    End Sub

    Private Sub RasterizeToImageBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRasterizeToImageBox.Click, ToolStripMenuItemRasterizeToImageBox_Multigauge.Click
        Esegui(Sub() RasterizzaInImageBox(TryCast(OggettoCorrente(), ReportImageBox)))
    End Sub

    Private Sub CloneTextBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCloneTextBox.Click
        Esegui(Sub()
                   Dim TextBox As ReportTextBox = TryCast(OggettoCorrente(), ReportTextBox)
                   If TextBox Is Nothing Then Exit Sub
                   TextBox.Backup()
                   Dim Clone As ReportTextBox = DirectCast(Procedure.CloneObjectInMemory(TextBox), ReportTextBox)
                   Clone.Restore(MessagingSystemForWinforms, New RuntimeLinks_ReportTextBox(ReportDesignerForm.ReportDocument, Nothing, Nothing))
                   ReportDesignerForm.ReportDocument.AggiungiReportTextBox(MessagingSystemForWinforms, Clone, New Point(TextBox.X + 20, TextBox.Y + 20), New RowColCoordinate(TextBox.PageRow, TextBox.PageCol))
               End Sub)
    End Sub

    Private Sub CloneGraphicText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCloneGraphicText.Click
        Esegui(Sub()
                   Dim GraphicText As GraphicText = TryCast(OggettoCorrente(), GraphicText)
                   If GraphicText Is Nothing Then Exit Sub
                   GraphicText.Backup()
                   Dim Clone As GraphicText = DirectCast(Procedure.CloneObjectInMemory(GraphicText), GraphicText)
                   Clone.Restore(MessagingSystemForWinforms, New RuntimeLinks_GraphicText(ReportDesignerForm.ReportDocument, Nothing, Nothing, Nothing, Nothing, Nothing))
                   ReportDesignerForm.ReportDocument.AggiungiReportImageBox(MessagingSystemForWinforms, Clone, New Point(GraphicText.X + 20, GraphicText.Y + 20), New RowColCoordinate(GraphicText.PageRow, GraphicText.PageCol))
               End Sub)
    End Sub

    ''' <summary>
    ''' The text box gives way, in place, to a graphic text with its text, style and size.
    ''' </summary>
    Private Sub TransformIntoGraphicText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemTransformIntoGraphicText.Click
        Esegui(Sub()
                   Dim TextBox As ReportTextBox = TryCast(OggettoCorrente(), ReportTextBox)
                   If TextBox Is Nothing OrElse TextBox.StringaEDrawStyle Is Nothing Then Exit Sub
                   Dim GraphicText As New GraphicText(ReportDesignerForm.ReportDocument)
                   GraphicText.TextChart.StringaEDrawStyle = TextBox.StringaEDrawStyle
                   GraphicText.TextChart.BoundingBox = New Rectangle(Point.Empty, TextBox.Size)
                   Sostituisci(TextBox, GraphicText)
               End Sub)
    End Sub

    ''' <summary>
    ''' The graphic text gives way, in place, to a text box with its text, style and size.
    ''' </summary>
    Private Sub TransformIntoTextBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemTransformIntoTextBox.Click
        Esegui(Sub()
                   Dim GraphicText As GraphicText = TryCast(OggettoCorrente(), GraphicText)
                   If GraphicText Is Nothing OrElse GraphicText.TextChart Is Nothing Then Exit Sub
                   Dim TextBox As New ReportTextBox(ReportDesignerForm.ReportDocument)
                   TextBox.StringaEDrawStyle = GraphicText.TextChart.StringaEDrawStyle
                   TextBox.Size = GraphicText.TextChart.BoundingBox.Size
                   Sostituisci(GraphicText, TextBox)
               End Sub)
    End Sub

    ''' <summary>
    ''' Nuovo takes the page, place and user name of Vecchio, which leaves the document.
    ''' </summary>
    Private Sub Sostituisci(ByVal Vecchio As ObjectInReportDocument, ByVal Nuovo As ObjectInReportDocument)
        Dim Posizione As New Point(Vecchio.X, Vecchio.Y)
        Dim Pagina As New RowColCoordinate(Vecchio.PageRow, Vecchio.PageCol)
        Vecchio.RimuoviOggetto(MessagingSystemForWinforms)
        CurrentStateOfDocumentEditor.PortionOfReportObject_Current = Nothing
        With ReportDesignerForm.ReportDocument
            If TypeOf Nuovo Is ReportTextBox Then
                .AggiungiReportTextBox(MessagingSystemForWinforms, DirectCast(Nuovo, ReportTextBox), Posizione, Pagina)
            Else
                .AggiungiReportImageBox(MessagingSystemForWinforms, DirectCast(Nuovo, ReportImageBox), Posizione, Pagina)
            End If
        End With
        Nuovo.UserName_ObjectInReportDocument = Vecchio.UserName_ObjectInReportDocument
    End Sub

    Private Sub CopyText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCopyText.Click
        Esegui(Sub()
                   Dim TextBox As ReportTextBox = TryCast(OggettoCorrente(), ReportTextBox)
                   If TextBox Is Nothing OrElse TextBox.StringaEDrawStyle Is Nothing OrElse String.IsNullOrEmpty(TextBox.StringaEDrawStyle.Stringa) Then Exit Sub
                   Clipboard.SetText(TextBox.StringaEDrawStyle.Stringa)
               End Sub)
    End Sub

    Private Sub PasteText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPasteText.Click
        Esegui(Sub()
                   Dim TextBox As ReportTextBox = TryCast(OggettoCorrente(), ReportTextBox)
                   If TextBox Is Nothing OrElse TextBox.StringaEDrawStyle Is Nothing Then Exit Sub
                   Dim Testo As String = Procedures_Clipboard.GetClipboardText()
                   If Testo Is Nothing Then Exit Sub
                   TextBox.StringaEDrawStyle.Stringa = Testo
                   TextBox.Portions_Invalidate()
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub GenerateCloneMultiChart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemGenerateCloneMultiChart.Click
        Esegui(Sub()
                   Dim Multichart As MultichartLinkedToGrid = TryCast(OggettoCorrente(), MultichartLinkedToGrid)
                   If Multichart IsNot Nothing Then ReportDesignerForm.ReportDocument.GenerateCloneChart(MessagingSystemForWinforms, Multichart, False)
               End Sub)
    End Sub

    Private Sub GenerateLegendCloneChart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemGenerateLegendCloneChart.Click
        Esegui(Sub()
                   Dim Multichart As MultichartLinkedToGrid = TryCast(OggettoCorrente(), MultichartLinkedToGrid)
                   If Multichart IsNot Nothing Then ReportDesignerForm.ReportDocument.GenerateCloneChart(MessagingSystemForWinforms, Multichart, True)
               End Sub)
    End Sub

    Private Sub ReportGridHideParent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemReportGridHideParent.Click
        Esegui(Sub()
                   Dim Multichart As MultichartLinkedToGrid = TryCast(OggettoCorrente(), MultichartLinkedToGrid)
                   If Multichart IsNot Nothing AndAlso Multichart.ReportGridVisual IsNot Nothing Then Nascondi(Multichart.ReportGridVisual)
               End Sub)
    End Sub

    Private Sub ReportGridParentShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemReportGridParentShow.Click
        Esegui(Sub()
                   Dim Multichart As MultichartLinkedToGrid = TryCast(OggettoCorrente(), MultichartLinkedToGrid)
                   If Multichart Is Nothing OrElse Multichart.ReportGridVisual Is Nothing Then Exit Sub
                   Multichart.ReportGridVisual.Hidden = False
                   Multichart.ReportGridVisual.Portions_Invalidate()
                   Ridisegna()
               End Sub)
    End Sub

    Private Sub ReportGridParentRedesign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemReportGridParentRedesign.Click
        Esegui(Sub()
                   Dim Multichart As MultichartLinkedToGrid = TryCast(OggettoCorrente(), MultichartLinkedToGrid)
                   If Multichart IsNot Nothing AndAlso Multichart.ReportGridVisual IsNot Nothing Then Multichart.ReportGridVisual.EditOggetto(FindForm(), ObjectInReportDocument_RemoteNotificationStatusChanged)
               End Sub)
    End Sub

    Private Sub CreateCloneMultigauge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCreateCloneMultigauge.Click
        Esegui(Sub()
                   Dim MultiGauge As MultiGauge = TryCast(OggettoCorrente(), MultiGauge)
                   If MultiGauge IsNot Nothing Then ReportDesignerForm.ReportDocument.AddMultiGaugeClone(MessagingSystemForWinforms, MultiGauge, New RowColCoordinate(MultiGauge.PageRow, MultiGauge.PageCol))
               End Sub)
    End Sub

    Private Sub DetachAllScales_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDetachAllScales.Click
        Esegui(Sub()
                   Dim MultiGauge As MultiGauge = TryCast(OggettoCorrente(), MultiGauge)
                   If MultiGauge IsNot Nothing Then MultiGauge.DetachAllScalesIfCellsAttached_AskUser()
               End Sub)
    End Sub

#End Region

End Class
