' Represents the part of a report grid that falls on one page. That part is the cells at the
' crossing of a row partition and a column partition. It hit-tests cells and the row and column
' resize handles, and it computes, for each fused-cell group, the bounding row and column range
' visible in this part. It can draw that part on screen or to a printer, or write it out as an
' HTML table. CreazionePorzioniFusionOfCells must run before DisegnaPorzione or
' PubblicaCelle_TABLE, because both read PorzioniFusionOfCells. Both first handle unfused cells,
' then emit each fusion only once, through its template cell, over the range recorded for this
' part.
Imports AppBasics

Public Class PortionOfReportGridVisual
    Inherits PortionOfReportObject

    ''' <summary>
    ''' Its RigheGridInPartizione list, together with the column list below, decides which grid
    ''' coordinates this part visits, and in what order.
    ''' </summary>
    Public PartizioneRighe As PartizioneRighe
    Public PartizioneColonne As PartizioneColonne
    ''' <summary>
    ''' Keyed by each fusion's template-cell coordinate; Nothing until
    ''' CreazionePorzioniFusionOfCells builds it, and rebuilt from scratch on each call.
    ''' </summary>
    Public PorzioniFusionOfCells As Collections.Generic.SortedList(Of RowColCoordinate, FusionOfCellsOnAPortion)        '-- Questa e' la lista delle portions di fusionOfCells che appartengono alla portion
    Public Sub New(ByVal ObjectInReportDocument As ObjectInReportDocument)
        MyBase.new(ObjectInReportDocument)
        Me.ObjectInReportDocument = ObjectInReportDocument
    End Sub
    ''' <summary>
    ''' Scans the part's cells row by row and column by column, and returns the first whose
    ''' rectangle contains the point. For a fused cell it tests and returns the template cell, so
    ''' any click inside a fusion selects its template. Coordinates with no entry in CelleReportGrid
    ''' are skipped, and Nothing is returned when no cell matches.
    ''' </summary>
    Public Function DetermineCurrentCellOrTemplateCellForCurrentFusion(ByVal MousePositionInPageCoordinates As Point) As Cell
        With CType(ObjectInReportDocument, ReportGridVisual)
            For Each RigaGrid As RigaGrid In PartizioneRighe.RigheGridInPartizione
                For Each ColonnaGrid As ColonnaGrid In PartizioneColonne.ColonneGridInPartizione
                    Dim RowColCoordinate As New RowColCoordinate(RigaGrid.Row, ColonnaGrid.Col)
                    If .CelleReportGrid.ContainsKey(RowColCoordinate) Then
                        '-- Posso selezionare cella a schermo perche' e' una cella della partizione corrente
                        Dim Cell As Cell = .CelleReportGrid(RowColCoordinate)
                        With Cell
                            If .FusionOfCells Is Nothing Then
                                If .RettangoloCella.Contains(MousePositionInPageCoordinates) Then
                                    '-- Seleziono cella 
                                    Return Cell
                                End If
                            Else
                                If .FusionOfCells.CellTemplate.RettangoloCella.Contains(MousePositionInPageCoordinates) Then
                                    '-- Seleziono cella template perche' mouse e' su cella frase che deve essere fusa
                                    Return .FusionOfCells.CellTemplate
                                End If
                            End If
                        End With
                    End If
                Next
            Next
        End With
        '-- Nessuna cella selezionata
        Return Nothing
    End Function
    ''' <summary>
    ''' A handle matches when the mouse X is strictly within 5 units of it: a handle at X=100
    ''' matches 96 through 104. Within each column the left handle is tested before the right, and
    ''' the first match in partition order wins.
    ''' </summary>
    Public Function MouseSuAppiglioVerticale(ByVal MousePositionInPageCoordinates As Point) As AppiglioVerticale
        For Each ColonnaGrid As ColonnaGrid In PartizioneColonne.ColonneGridInPartizione
            With ColonnaGrid
                If .AppiglioVerticaleLeft IsNot Nothing Then
                    With .AppiglioVerticaleLeft
                        If MousePositionInPageCoordinates.X > (.X - 5) AndAlso MousePositionInPageCoordinates.X < (.X + 5) Then
                            Return ColonnaGrid.AppiglioVerticaleLeft
                        End If
                    End With
                End If
                If .AppiglioVerticaleRight IsNot Nothing Then
                    With .AppiglioVerticaleRight
                        If MousePositionInPageCoordinates.X > (.X - 5) AndAlso MousePositionInPageCoordinates.X < (.X + 5) Then
                            Return ColonnaGrid.AppiglioVerticaleRight
                        End If
                    End With
                End If
            End With
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same rule as MouseSuAppiglioVerticale, applied to Y and to each row's top and bottom
    ''' handles.
    ''' </summary>
    Public Function MouseSuAppiglioOrizzontale(ByVal MousePositionInPageCoordinates As Point) As AppiglioOrizzontale
        For Each RigaGrid As RigaGrid In PartizioneRighe.RigheGridInPartizione
            With RigaGrid
                If .AppiglioOrizzontaleTop IsNot Nothing Then
                    With .AppiglioOrizzontaleTop
                        If MousePositionInPageCoordinates.Y > (.Y - 5) AndAlso MousePositionInPageCoordinates.Y < (.Y + 5) Then
                            Return RigaGrid.AppiglioOrizzontaleTop
                        End If
                    End With
                End If
                If .AppiglioOrizzontaleBottom IsNot Nothing Then
                    With .AppiglioOrizzontaleBottom
                        If MousePositionInPageCoordinates.Y > (.Y - 5) AndAlso MousePositionInPageCoordinates.Y < (.Y + 5) Then
                            Return RigaGrid.AppiglioOrizzontaleBottom
                        End If
                    End With
                End If
            End With
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' For every fusion touching this part, records the smallest and largest row and column among
    ''' its cells that this part actually contains. A fusion spanning rows 3 to 4 and columns 2 to
    ''' 3, on a part that starts at row 4, ends with Top=4, Bottom=4, Left=2, Right=3.
    ''' </summary>
    Public Sub CreazionePorzioniFusionOfCells()
        '-- Creo in questa portion tutte le portions delle varie fusionOfCells
        PorzioniFusionOfCells = New Collections.Generic.SortedList(Of RowColCoordinate, FusionOfCellsOnAPortion)(ReportingEngine_Globals.G_Comparer_RowColCoordinate_ByRow_ByCol)
        With CType(Me.ObjectInReportDocument, ReportGridVisual)
            For Each RigaGrid As RigaGrid In PartizioneRighe.RigheGridInPartizione
                For Each ColonnaGrid As ColonnaGrid In PartizioneColonne.ColonneGridInPartizione
                    Dim RowColCoordinate As New RowColCoordinate(RigaGrid.Row, ColonnaGrid.Col)
                    If .CelleReportGrid.ContainsKey(RowColCoordinate) Then
                        '-- Definisco cella per questa portition
                        Dim Cell As Cell = .CelleReportGrid(RowColCoordinate)
                        With Cell
                            If .FusionOfCells IsNot Nothing Then
                                '-- E' una cella appartenente ad una fusion. La devo aggiungere alla portion della fusionOfCells che contiene la cella
                                Dim FusionOfCellsOnAPortion As FusionOfCellsOnAPortion
                                ' The first cell of a fusion met here creates its entry; later
                                ' cells of the same fusion only widen the range.
                                If PorzioniFusionOfCells.ContainsKey(.FusionOfCells.CellTemplate.RowColCoordinate) = False Then
                                    '-- Creo la portion della fusion
                                    FusionOfCellsOnAPortion = New FusionOfCellsOnAPortion
                                    With FusionOfCellsOnAPortion
                                        .FusionOfCellsParent = Cell.FusionOfCells
                                        .PortionOfReportGridVisual = Me
                                        '-- Inizializzazione righe/colonne parziale dovuta al fatto che non e' detto che alcune celle della cella template vengano stampate nella portion
                                        .Top = Int32.MaxValue
                                        .Left = Int32.MaxValue
                                        .Bottom = 0
                                        .Right = 0
                                    End With
                                    PorzioniFusionOfCells.Add(.FusionOfCells.CellTemplate.RowColCoordinate, FusionOfCellsOnAPortion)
                                Else
                                    FusionOfCellsOnAPortion = PorzioniFusionOfCells.Item(.FusionOfCells.CellTemplate.RowColCoordinate)
                                End If
                                With FusionOfCellsOnAPortion
                                    ' Running min and max over the fusion's cells in this part;
                                    ' the result stays correct whatever order the cells are
                                    ' visited in.
                                    If Cell.RowColCoordinate.Row < .Top Then .Top = Cell.RowColCoordinate.Row
                                    If Cell.RowColCoordinate.Col < .Left Then .Left = Cell.RowColCoordinate.Col
                                    If Cell.RowColCoordinate.Row > .Bottom Then .Bottom = Cell.RowColCoordinate.Row
                                    If Cell.RowColCoordinate.Col > .Right Then .Right = Cell.RowColCoordinate.Col
                                End With
                            End If
                        End With
                    End If
                Next
            Next
        End With
    End Sub
    ''' <summary>
    ''' Writes this part as an absolutely positioned HTML table at pixel offsets X and Y, with one
    ''' tr per row in the partition. A coordinate with no cell gets an empty td. A cell whose field
    ''' is hidden on the grid gets no td at all. A fusion is written once, as a td on its template
    ''' cell spanning its recorded rows and columns, and its other cells write nothing, so the spans
    ''' fill their places. Errors are logged per cell and per row, and the loops go on.
    ''' </summary>
    Public Sub PubblicaCelle_TABLE(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal WebDocument As ReportingEngine.WebDocument, ByVal EnableDrillDownFunctionality As Boolean, ByVal X As Integer, ByVal Y As Integer)
        With CType(ObjectInReportDocument, ReportGridVisual)
            WebDocument.sbCodeWebDocument.Append(vbCrLf & vbCrLf &
                                          "<table cellspacing=" & Chr(34) & .ReportGridStyles.GridCellSpacing & Chr(34) & " style=" & Chr(34) & "position:absolute;top:" & CStr(Y) & "px;left:" & CStr(X) & "px" & Chr(34) & ">")
            '-- Per ogni riga
            Dim LP_Fusions As New Collections.Generic.Dictionary(Of RowColCoordinate, Boolean)    '-- La stampo solo la prima volta
            Try
                ' The progress range is the row count, advanced once per completed row, and closed
                ' in the Finally block even if something throws.
                MessagingSystem.ProgressIndicatorInitialize(0, PartizioneRighe.RigheGridInPartizione.Count)
                For Each RigaGrid As RigaGrid In PartizioneRighe.RigheGridInPartizione
                    Try
                        WebDocument.sbCodeWebDocument.Append(vbCrLf & " <tr>")
                        '-- Per ogni colonna della partizione corrente      
                        For Each ColonnaGrid As ColonnaGrid In PartizioneColonne.ColonneGridInPartizione
                            Try
                                Dim RowColCoordinate As New RowColCoordinate(RigaGrid.Row, ColonnaGrid.Col)
                                If Not .CelleReportGrid.ContainsKey(RowColCoordinate) Then
                                    '-- Non esiste cella in questa posizione, inserisco una cella vuota
                                    WebDocument.sbCodeWebDocument.Append(vbCrLf & "  <td></td>")
                                Else
                                    '-- La cella esiste
                                    Dim Cell As Cell = .CelleReportGrid(RowColCoordinate)
                                    With Cell
                                        If .ReportField IsNot Nothing AndAlso .ReportField.InvisibleOnReportGrid Then
                                            ' Continue For here moves to the next column, so no td
                                            ' is written for a hidden field.
                                            Continue For
                                        End If
                                        If .FusionOfCells Is Nothing Then
                                            '-- La cella non e' fusa con altre
                                            Dim RectangleOfTheCell As New Rectangle(ColonnaGrid.XLeft, RigaGrid.YTop, ColonnaGrid.LarghezzaMax, RigaGrid.AltezzaMax)
                                            Dim ContentsContainerRectangle As Rectangle = .DrawStyleUsato.ContentsContainerDaContainerWithBorders(RectangleOfTheCell)
                                            .PublishCell_TD(MessagingSystem, WebDocument, ContentsContainerRectangle, EnableDrillDownFunctionality, 1, 1)
                                        Else
                                            '-- La cella e' fusa con altre
                                            If LP_Fusions.ContainsKey(.FusionOfCells.CellTemplate.RowColCoordinate) = True Then
                                                '-- Fusion gia' stampata
                                                Continue For
                                            Else
                                                '-- Stampo Fusion (cella template)
                                                Dim FusionOfCellsOnAPortion As FusionOfCellsOnAPortion = PorzioniFusionOfCells.Item(.FusionOfCells.CellTemplate.RowColCoordinate)
                                                '-- Trovo celle Top/Left e Bottom/Right della fusion
                                                Dim RigaTop As RigaGrid = .ReportGridVisual.RigheGrid.ListaKey_Oggetti.Item(FusionOfCellsOnAPortion.Bottom)
                                                Dim RigaBottom As RigaGrid = .ReportGridVisual.RigheGrid.ListaKey_Oggetti.Item(FusionOfCellsOnAPortion.Top)
                                                Dim ColonnaRight As ColonnaGrid = .ReportGridVisual.ColonneGrid.ListaKey_Oggetti.Item(FusionOfCellsOnAPortion.Right)
                                                Dim ColonnaLeft As ColonnaGrid = .ReportGridVisual.ColonneGrid.ListaKey_Oggetti.Item(FusionOfCellsOnAPortion.Left)
                                                Dim LP_ColSpan As Integer = ColonnaRight.Col - ColonnaLeft.Col + 1
                                                Dim LP_RowSpan As Integer = RigaTop.Row - RigaBottom.Row + 1
                                                '-- Pubblico cella 
                                                Dim Right As Int32 = ColonnaRight.XLeft + ColonnaRight.LarghezzaMax - 1
                                                Dim Bottom As Int32 = RigaTop.YTop + RigaTop.AltezzaMax - 1
                                                Dim RectangleOfTheCellPN As New Rectangle(ColonnaLeft.XLeft, RigaBottom.YTop, Right - ColonnaLeft.XLeft + 1, Bottom - RigaBottom.YTop + 1)
                                                Dim ContentsContainerRectanglePN As Rectangle = .FusionOfCells.CellTemplate.DrawStyleUsato.ContentsContainerDaContainerWithBorders(RectangleOfTheCellPN)
                                                ' The td is written through the template cell,
                                                ' and the content rectangle comes from the
                                                ' template's draw style.
                                                .FusionOfCells.CellTemplate.PublishCell_TD(MessagingSystem, WebDocument, ContentsContainerRectanglePN, EnableDrillDownFunctionality, LP_RowSpan, LP_ColSpan)
                                                '-- Metto in lista delle fusion stampate
                                                LP_Fusions.Add(.FusionOfCells.CellTemplate.RowColCoordinate, False)
                                            End If
                                        End If
                                    End With
                                End If
                            Catch ex As Exception
                                ' Failures are kept at cell level, so one bad cell does not stop
                                ' the rest of the row.
                                MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                            End Try
                        Next
                        WebDocument.sbCodeWebDocument.Append(vbCrLf & " </tr>")
                        MessagingSystem.ProgressIndicatorAdvance()
                    Catch ex As Exception
                        MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                    End Try
                Next
                WebDocument.sbCodeWebDocument.Append(vbCrLf & "</table>")
            Finally
                MessagingSystem.ProgressIndicatorClose()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Draws in two passes. First every unfused, visible cell in the partition; then each fusion,
    ''' once, through its template cell, over the rectangle spanning this part's range for it. On
    ''' screen, with PrintMode False, rows and columns lying wholly above or left of the view are
    ''' skipped, and the loops stop once an item starts past the picture box's bottom or right edge.
    ''' In print mode every cell is drawn.
    ''' </summary>
    Public Overrides Sub DisegnaPorzione(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Graphics As System.Drawing.Graphics, ByVal PrintMode As Boolean)
        '-- Disegno Porzione
        With CType(ObjectInReportDocument, ReportGridVisual)
            '-- Per ogni riga della partizione
            For Each RigaGrid As RigaGrid In PartizioneRighe.RigheGridInPartizione
                Try
                    '-- Se non sono in modalità stampa e la porzione è oltre i limiti visibili in alto del DocumentEditor devo saltare al record successivo che sarà visibile
                    If PrintMode = False Then
                        ' Skips the row when its bottom edge in screen units is above 0. With page
                        ' Y=-500, YTop=200, height 50 and scale 2, -500+(250*2)=0 is not below 0,
                        ' so the row is drawn.
                        If (ReportPageOfThePortion.Y + ((RigaGrid.YTop + RigaGrid.AltezzaMax) * .ReportDocument.ScaleFactor_OnScreen)) < 0 Then
                            Continue For
                        End If
                    End If
                    '-- Per ogni colonna della partizione corrente      
                    For Each ColonnaGrid As ColonnaGrid In PartizioneColonne.ColonneGridInPartizione
                        Try
                            If PrintMode = False Then
                                If (ReportPageOfThePortion.X + ((ColonnaGrid.XLeft + ColonnaGrid.LarghezzaMax) * .ReportDocument.ScaleFactor_OnScreen)) < 0 Then
                                    Continue For
                                End If
                            End If
                            '-- Determino cella da stampare
                            Dim RowColCoordinate As New RowColCoordinate(RigaGrid.Row, ColonnaGrid.Col)
                            If .CelleReportGrid.ContainsKey(RowColCoordinate) Then
                                '-- La cella esiste
                                Dim Cell As Cell = .CelleReportGrid(RowColCoordinate)
                                With Cell
                                    '-- Setto riferimento a questa portion
                                    .Porzione = Me
                                    If .ReportField IsNot Nothing AndAlso .ReportField.InvisibleOnReportGrid Then
                                        Continue For
                                    End If
                                    If .FusionOfCells Is Nothing Then
                                        '-- La cella non e' fusa con altre
                                        Dim RectangleOfTheCell As New Rectangle(ColonnaGrid.XLeft, RigaGrid.YTop, ColonnaGrid.LarghezzaMax, RigaGrid.AltezzaMax)
                                        If .DrawStyleUsato IsNot Nothing Then
                                            .ContentsContainer = .DrawStyleUsato.ContentsContainerDaContainerWithBorders(RectangleOfTheCell)
                                            .DisegnaCell(MessagingSystem, Graphics)
                                        Else
                                            ' A cell with no draw style is reported and not drawn;
                                            ' drawing goes on with the next cell.
                                            MessagingSystem.StoreMultilineErrorText("Cell " & .RowColCoordinate.Row & "," & .RowColCoordinate.Col & ": Null Drawstyle")
                                        End If
                                    Else
                                        '-- E' parte di una fusione. Ma qui non la disegno
                                    End If
                                End With
                            End If
                            If PrintMode = False Then
                                ' Tested after the column is drawn, so the first column starting
                                ' past the right edge is still drawn before the loop stops.
                                If ReportPageOfThePortion.X + (ColonnaGrid.XLeft * .ReportDocument.ScaleFactor_OnScreen) > .ReportDocument.ReportDesignerForm.DocumentEditor1.PictureBox1.Bounds.Right Then Exit For
                            End If
                        Catch ex As Exception
                            MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                        End Try
                    Next
                    If PrintMode = False Then
                        ' As with columns, the first row whose top lies below the picture box is
                        ' still drawn, then the row loop ends.
                        If ReportPageOfThePortion.Y + (RigaGrid.YTop * .ReportDocument.ScaleFactor_OnScreen) > .ReportDocument.ReportDesignerForm.DocumentEditor1.PictureBox1.Bounds.Bottom Then Exit For
                    End If
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                End Try
            Next
            '-- Disegno parti delle fusion
            For Each FusionOfCellsOnAPortion As FusionOfCellsOnAPortion In PorzioniFusionOfCells.Values
                Try
                    With FusionOfCellsOnAPortion
                        If .FusionOfCellsParent.CellTemplate.ReportField IsNot Nothing AndAlso .FusionOfCellsParent.CellTemplate.ReportField.InvisibleOnReportGrid Then
                            Continue For
                        End If
                        '-- Trovo celle Top/Left e Bottom/Right della fusion
                        Dim RigaTop As RigaGrid = CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).RigheGrid.ListaKey_Oggetti.Item(.Top)
                        Dim ColonnaLeft As ColonnaGrid = CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ColonneGrid.ListaKey_Oggetti.Item(.Left)
                        Dim RigaBottom As RigaGrid = CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).RigheGrid.ListaKey_Oggetti.Item(.Bottom)
                        Dim ColonnaRight As ColonnaGrid = CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ColonneGrid.ListaKey_Oggetti.Item(.Right)
                        '-- Disegno cella 
                        Dim Right As Int32 = ColonnaRight.XLeft + ColonnaRight.LarghezzaMax - 1
                        Dim Bottom As Int32 = RigaBottom.YTop + RigaBottom.AltezzaMax - 1
                        Dim RectangleOfTheCell As New Rectangle(ColonnaLeft.XLeft, RigaTop.YTop, Right - ColonnaLeft.XLeft + 1, Bottom - RigaTop.YTop + 1)
                        '-- Disegno cella template
                        .FusionOfCellsParent.CellTemplate.Porzione = Me
                        ' The template's container is updated before the culling below, so it
                        ' reflects this part even when drawing is skipped.
                        .FusionOfCellsParent.CellTemplate.ContentsContainer = .FusionOfCellsParent.CellTemplate.DrawStyleUsato.ContentsContainerDaContainerWithBorders(RectangleOfTheCell)
                        If PrintMode = False Then
                            If (ReportPageOfThePortion.Y + ((RigaBottom.YTop + RigaBottom.AltezzaMax) * CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ReportDocument.ScaleFactor_OnScreen)) < 0 Then
                                Continue For
                            End If
                            ' A fusion whose top is below the view ends the whole fusion loop,
                            ' while the other three off-screen cases skip only that fusion.
                            If ReportPageOfThePortion.Y + (RigaTop.YTop * CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ReportDocument.ScaleFactor_OnScreen) > CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ReportDocument.ReportDesignerForm.DocumentEditor1.PictureBox1.Bounds.Bottom Then
                                Exit For
                            End If
                            If (ReportPageOfThePortion.X + ((ColonnaRight.XLeft + ColonnaRight.LarghezzaMax) * CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ReportDocument.ScaleFactor_OnScreen)) < 0 Then
                                Continue For
                            End If
                            If ReportPageOfThePortion.X + (ColonnaLeft.XLeft * CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ReportDocument.ScaleFactor_OnScreen) > CType(.PortionOfReportGridVisual.ObjectInReportDocument, ReportGridVisual).ReportDocument.ReportDesignerForm.DocumentEditor1.PictureBox1.Bounds.Right Then
                                Continue For
                            End If
                        End If
                        '-- Disegno cella
                        .FusionOfCellsParent.CellTemplate.DisegnaCell(MessagingSystem, Graphics)
                    End With
                Catch ex As Exception
                    ' Failures are logged per fusion, and the remaining fusions are still drawn.
                    MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                End Try
            Next
        End With
    End Sub
End Class
