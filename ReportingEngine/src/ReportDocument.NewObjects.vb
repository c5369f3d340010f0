Imports System.Drawing.Imaging
Imports AppBasics
Imports AppBasics.PublicEnumerations

Partial Public Class ReportDocument

#Region "Bitmap File"

    ''' <summary>
    ''' An image with several frames (an animated GIF or a multi-page TIFF) gives one image box per
    ''' frame, each 20 units right and down from the previous one; a plain image gives one box.
    ''' When ReportImageBoxToReplace is set, its image is replaced by the first frame (the box keeps
    ''' its place and takes the new size) and only the other frames get new boxes.
    ''' </summary>
    Public Sub AddImageBoxesForFramesImage(ByVal MessagingSystem As MessagingSystem, ByVal Image As Bitmap, ByVal Posizione As Point, ByVal RowColCoordinateAncoraggio As RowColCoordinate, ByVal ReportImageBoxToReplace As ReportImageBox)
        Dim Frames As New List(Of Bitmap)
        Dim NumeroFrames As Integer = 1
        Dim FrameDimension As FrameDimension = Nothing
        If Image.FrameDimensionsList IsNot Nothing AndAlso Image.FrameDimensionsList.Length > 0 Then
            FrameDimension = New FrameDimension(Image.FrameDimensionsList(0))
            NumeroFrames = Image.GetFrameCount(FrameDimension)
        End If
        If NumeroFrames <= 1 Then
            Frames.Add(Image)
        Else
            For I As Integer = 0 To NumeroFrames - 1
                Image.SelectActiveFrame(FrameDimension, I)
                Frames.Add(New Bitmap(Image))
            Next
        End If
        For I As Integer = 0 To Frames.Count - 1
            If I = 0 AndAlso ReportImageBoxToReplace IsNot Nothing Then
                With ReportImageBoxToReplace
                    .Image = Frames(0)
                    .SizeReportImageBox = Frames(0).Size
                    .Portions_Invalidate()
                End With
            Else
                Dim ReportImageBox As ReportImageBox = CreaReportImageBox(MessagingSystem, Frames(I))
                AggiungiReportImageBox(MessagingSystem, ReportImageBox, New Point(Posizione.X + 20 * I, Posizione.Y + 20 * I), RowColCoordinateAncoraggio)
            End If
        Next
    End Sub

#End Region

#Region "Report Object Creation (ReportGridVisual, ReportTextBox, ReportImageBox)"

    ''' <summary>
    ''' Creates the object of the given kind at Posizione on the page RowColCoordinateAncoraggio,
    ''' adds it to the document and redraws. DBDataSource feeds a new grid or data table (without
    ''' one the user picks a data source file); ReportGridVisualParent is the grid of a new linked
    ''' chart (without one, the grid under Posizione on that page); Image is the picture of a new
    ''' image box (without one, the corporate logo). Grids, charts, gauges and graphic texts are
    ''' then opened in their editor.
    ''' </summary>
    Public Sub AggiungiNuovoOggetto(ByVal MessagingSystem As MessagingSystem, _
                                    ByVal NuovoOggettoDaInserireSuPagina As NuovoOggettoDaInserireSuPagina, _
                                    ByVal RowColCoordinateAncoraggio As RowColCoordinate, _
                                    ByVal Posizione As Point, _
                                    ByVal DBDataSource As DBDataSource, _
                                    ByVal ReportGridVisualParent As ReportGridVisual, _
                                    ByVal Image As Bitmap)
        Select Case NuovoOggettoDaInserireSuPagina
            Case NuovoOggettoDaInserireSuPagina.NewTitrolo, NuovoOggettoDaInserireSuPagina.ReportTextBox_BigText
                AggiungiReportTextBox(MessagingSystem, CreaReportTextBox_BigText(New Size(400, 60)), Posizione, RowColCoordinateAncoraggio)

            Case NuovoOggettoDaInserireSuPagina.NuovoTesto, NuovoOggettoDaInserireSuPagina.ReportTextBox_SmallText
                AggiungiReportTextBox(MessagingSystem, CreaReportTextBox_SmallText(New Size(300, 100)), Posizione, RowColCoordinateAncoraggio)

            Case NuovoOggettoDaInserireSuPagina.ReportImageBox
                AggiungiReportImageBox(MessagingSystem, CreaReportImageBox(MessagingSystem, Image), Posizione, RowColCoordinateAncoraggio)

            Case NuovoOggettoDaInserireSuPagina.NuovoBoxGrafico
                Dim GraphicText As New GraphicText(Me)
                AggiungiReportImageBox(MessagingSystem, GraphicText, Posizione, RowColCoordinateAncoraggio)
                GraphicText.EditOggetto(ReportDesignerForm, ReportDesignerForm.DocumentEditor1.ObjectInReportDocument_RemoteNotificationStatusChanged)

            Case NuovoOggettoDaInserireSuPagina.Gauge
                Dim MultiGauge As New MultiGauge(MessagingSystem, Me)
                AggiungiReportImageBox(MessagingSystem, MultiGauge, Posizione, RowColCoordinateAncoraggio)
                MultiGauge.EditOggetto(ReportDesignerForm, ReportDesignerForm.DocumentEditor1.ObjectInReportDocument_RemoteNotificationStatusChanged)

            Case NuovoOggettoDaInserireSuPagina.MultichartLinkedToGrid
                If ReportGridVisualParent Is Nothing Then ReportGridVisualParent = ReportGridVisualInPosizione(RowColCoordinateAncoraggio, Posizione)
                If ReportGridVisualParent Is Nothing Then
                    MessagingSystem.StoreMultilineErrorText("A linked chart must be dropped on the report grid it represents")
                    Exit Sub
                End If
                Dim Multichart As New MultichartLinkedToGrid(MessagingSystem, Me, ReportGridVisualParent)
                With Multichart
                    .KeyName_ObjectInReportDocument = GeneraNuovoNome("MC", Me.ListOfObjectInReportDocument.DictionaryOfKeys, True)
                    .UserName_ObjectInReportDocument = GeneraNuovoNome("Chart", NamesInUseForObjects(MessagingSystem), True)
                    .PageRow = RowColCoordinateAncoraggio.Row
                    .PageCol = RowColCoordinateAncoraggio.Col
                    .X = Posizione.X
                    .Y = Posizione.Y
                    ' The chart of the current type must exist before the first redraw.
                    .CreateChartOfCurrentTypeIfNecessary(MessagingSystem)
                    Me.ListOfObjectInReportDocument.AddSeq(.KeyName_ObjectInReportDocument, Multichart)
                    .Update_MultichartLinkedToGrid(MessagingSystem, True, False, False, 0, True, True, True)
                End With
                ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
                ReportChanged_StatusOnly()
                Multichart.EditOggetto(ReportDesignerForm, ReportDesignerForm.DocumentEditor1.ObjectInReportDocument_RemoteNotificationStatusChanged)

            Case NuovoOggettoDaInserireSuPagina.ReportGridVisual, NuovoOggettoDaInserireSuPagina.NewDataTable
                If DBDataSource Is Nothing Then DBDataSource = CaricaDBDataSourceDaFile(MessagingSystem)
                If DBDataSource Is Nothing Then Exit Sub
                If Not DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystem) Then Exit Sub
                If DBDataSource.DBObjectResultingFromQueryOrETL Is Nothing Then
                    MessagingSystem.StoreMultilineErrorText("This datasource provides no data")
                    Exit Sub
                End If
                Dim ReportGridVisual As New ReportGridVisual(MessagingSystem, Me, DBDataSource)
                With ReportGridVisual
                    .KeyName_ObjectInReportDocument = GeneraNuovoNome("RG", Me.ListOfObjectInReportDocument.DictionaryOfKeys, True)
                    .UserName_ObjectInReportDocument = GeneraNuovoNome("ReportGrid", NamesInUseForObjects(MessagingSystem), True)
                    .PageRow = RowColCoordinateAncoraggio.Row
                    .PageCol = RowColCoordinateAncoraggio.Col
                    .X = Posizione.X
                    .Y = Posizione.Y
                    Me.ListOfObjectInReportDocument.AddSeq(.KeyName_ObjectInReportDocument, ReportGridVisual)
                    If NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.NewDataTable Then
                        .DisponiComeTabellaDati()
                        .RegenerationReportGrid(MessagingSystem)
                    End If
                End With
                ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
                ReportChanged_StatusOnly()
                If NuovoOggettoDaInserireSuPagina = NuovoOggettoDaInserireSuPagina.ReportGridVisual Then ReportGridVisual.EditOggetto(ReportDesignerForm, ReportDesignerForm.DocumentEditor1.ObjectInReportDocument_RemoteNotificationStatusChanged)

            Case Else
                MessagingSystem.StoreMultilineErrorText("Unexpected type of new object: " & NuovoOggettoDaInserireSuPagina.ToString)
        End Select
    End Sub

    ''' <summary>
    ''' The frontmost grid with a portion on the given page that contains the point, or Nothing.
    ''' </summary>
    Private Function ReportGridVisualInPosizione(ByVal RowColCoordinatePagina As RowColCoordinate, ByVal Posizione As Point) As ReportGridVisual
        For I As Integer = ListOfObjectInReportDocument.OrderedSequence.Count - 1 To 0 Step -1
            Dim ObjectInReportDocument As ObjectInReportDocument = ListOfObjectInReportDocument.OrderedSequence(I)
            If Not TypeOf ObjectInReportDocument Is ReportGridVisual Then Continue For
            If ObjectInReportDocument.PortionsOfTheObjectForReportPages Is Nothing Then Continue For
            For Each Portion As PortionOfReportObject In ObjectInReportDocument.PortionsOfTheObjectForReportPages.Values
                If ReportingEngine_Globals.IEC_RowColCoordinate.Equals(Portion.RowColCoordinateOfThePortion, RowColCoordinatePagina) AndAlso Portion.MouseSuPortion(Posizione) Then
                    Return DirectCast(ObjectInReportDocument, ReportGridVisual)
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Lets the user pick a data source file (.ds) and loads it, or returns Nothing when the
    ''' dialog is cancelled.
    ''' </summary>
    Private Function CaricaDBDataSourceDaFile(ByVal MessagingSystem As MessagingSystem) As DBDataSource
        Dim InformationAboutFileDataSource As New InformationAboutFile
        With InformationAboutFileDataSource
            .TypeOfFile = TypeOfFile.DBDataSource
            .NameOfAssociatedFile_InformationAboutFile = Nothing
        End With
        Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystem, InformationAboutFileDataSource, False, False, Nothing)
        If InformationAboutFileDataSource.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Return Nothing
        Dim Oggetto As Object = Nothing
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystem, InformationAboutFileDataSource, Oggetto) Then Return Nothing
        If Not TypeOf Oggetto Is DBDataSource Then
            Throw New Exception("Unexpected type: " & Oggetto.GetType.FullName & " (" & GetType(DBDataSource).FullName & " was expected) ")
        End If
        Dim DBDataSource As DBDataSource = DirectCast(Oggetto, DBDataSource)
        With DBDataSource
            .InformationAboutFile = InformationAboutFileDataSource
            .Restore(MessagingSystem, New RuntimeLinks_DBDataSource(Nothing, Nothing))
        End With
        Return DBDataSource
    End Function

#End Region

End Class
