Imports System.Linq
Imports System.Xml
Imports System.Globalization
Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Writes an XML Spreadsheet 2003 (SpreadsheetML) file, which EXCEL and other spreadsheet programs
''' open: one worksheet with its column widths, then rows of cells. Numbers, dates and flags keep
''' their type, anything else is written as text. EsportaReportGrid writes the cells of a report
''' grid as they are shown, EsportaRecords the records of a data source with the options that
''' ExcelExportOptionsForm edits (J56).
''' </summary>
Public Class SpreadsheetMLWriter
    Implements IDisposable

    Private Const NS_SS As String = "urn:schemas-microsoft-com:office:spreadsheet"
    Private Writer As XmlWriter

    ''' <summary>
    ''' Opens the file and writes everything up to the table: the styles ("Header" bold, "Date"
    ''' with a date format) and one column per width, given in pixels.
    ''' </summary>
    Public Sub New(ByVal NomeFile As String, ByVal NomeFoglio As String, ByVal LarghezzeColonnePx As IEnumerable(Of Integer))
        Writer = XmlWriter.Create(NomeFile, New XmlWriterSettings With {.Indent = True, .Encoding = New Text.UTF8Encoding(False)})
        Writer.WriteStartDocument()
        Writer.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
        Writer.WriteStartElement("Workbook", NS_SS)
        Writer.WriteAttributeString("xmlns", "ss", Nothing, NS_SS)
        Writer.WriteStartElement("Styles")
        Writer.WriteStartElement("Style")
        Writer.WriteAttributeString("ss", "ID", NS_SS, "Header")
        Writer.WriteStartElement("Font")
        Writer.WriteAttributeString("ss", "Bold", NS_SS, "1")
        Writer.WriteEndElement()
        Writer.WriteEndElement()
        Writer.WriteStartElement("Style")
        Writer.WriteAttributeString("ss", "ID", NS_SS, "Date")
        Writer.WriteStartElement("NumberFormat")
        Writer.WriteAttributeString("ss", "Format", NS_SS, "yyyy\-mm\-dd\ hh:mm:ss")
        Writer.WriteEndElement()
        Writer.WriteEndElement()
        Writer.WriteEndElement()
        ' A sheet name has at most 31 characters and none of : \ / ? * [ ].
        Dim Nome As String = String.Concat(If(NomeFoglio, "Sheet1").Select(Function(C) If(":\/?*[]".IndexOf(C) >= 0, "_"c, C)))
        If Nome.Length > 31 Then Nome = Nome.Substring(0, 31)
        If Nome.Trim = String.Empty Then Nome = "Sheet1"
        Writer.WriteStartElement("Worksheet")
        Writer.WriteAttributeString("ss", "Name", NS_SS, Nome)
        Writer.WriteStartElement("Table")
        For Each Larghezza As Integer In LarghezzeColonnePx
            Writer.WriteStartElement("Column")
            ' The width is in points: 3 points every 4 pixels.
            Writer.WriteAttributeString("ss", "Width", NS_SS, (Math.Max(Larghezza, 1) * 0.75).ToString(CultureInfo.InvariantCulture))
            Writer.WriteEndElement()
        Next
    End Sub

    Public Sub IniziaRiga()
        Writer.WriteStartElement("Row")
    End Sub

    Public Sub FineRiga()
        Writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes a cell in the column of index Colonna (from 0), spanning MergeAcross more columns and
    ''' MergeDown more rows. Nothing or DBNull gives an empty cell; a date takes the "Date" style
    ''' unless another is given.
    ''' </summary>
    Public Sub ScriviCella(ByVal Colonna As Integer, ByVal Valore As Object, ByVal Stile As String, ByVal MergeAcross As Integer, ByVal MergeDown As Integer)
        Dim Tipo As String = "String"
        Dim Testo As String = Nothing
        If Valore IsNot Nothing AndAlso Not IsDBNull(Valore) Then
            Select Case Type.GetTypeCode(Valore.GetType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64, TypeCode.Decimal
                    Tipo = "Number"
                    Testo = Convert.ToString(Valore, CultureInfo.InvariantCulture)
                Case TypeCode.Double, TypeCode.Single
                    ' NaN and infinities have no number form in the file: they stay text.
                    Dim Numero As Double = Convert.ToDouble(Valore)
                    If Not (Double.IsNaN(Numero) OrElse Double.IsInfinity(Numero)) Then Tipo = "Number"
                    Testo = Numero.ToString("R", CultureInfo.InvariantCulture)
                Case TypeCode.DateTime
                    Tipo = "DateTime"
                    Testo = CDate(Valore).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)
                    If Stile Is Nothing Then Stile = "Date"
                Case TypeCode.Boolean
                    Tipo = "Boolean"
                    Testo = If(CBool(Valore), "1", "0")
                Case Else
                    Testo = Valore.ToString
            End Select
        End If
        Writer.WriteStartElement("Cell")
        Writer.WriteAttributeString("ss", "Index", NS_SS, (Colonna + 1).ToString(CultureInfo.InvariantCulture))
        If Stile IsNot Nothing Then Writer.WriteAttributeString("ss", "StyleID", NS_SS, Stile)
        If MergeAcross > 0 Then Writer.WriteAttributeString("ss", "MergeAcross", NS_SS, MergeAcross.ToString(CultureInfo.InvariantCulture))
        If MergeDown > 0 Then Writer.WriteAttributeString("ss", "MergeDown", NS_SS, MergeDown.ToString(CultureInfo.InvariantCulture))
        If Testo IsNot Nothing Then
            Writer.WriteStartElement("Data")
            Writer.WriteAttributeString("ss", "Type", NS_SS, Tipo)
            Writer.WriteString(Testo)
            Writer.WriteEndElement()
        End If
        Writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Closes the table, the worksheet and the workbook, and the file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Writer Is Nothing Then Exit Sub
        Writer.WriteEndDocument()
        Writer.Close()
        Writer = Nothing
    End Sub

    ''' <summary>
    ''' One row of the sheet for every row of the grid, one column for every column, as wide as
    ''' the grid's. Each cell holds its value when that is a number or a date, else the text the
    ''' grid shows; fused cells become one merged cell. Hidden fields leave their cells empty.
    ''' </summary>
    Public Shared Sub EsportaReportGrid(ByVal MessagingSystem As MessagingSystem, ByVal ReportGridVisual As ReportGridVisual, ByVal NomeFile As String)
        With ReportGridVisual
            Using Foglio As New SpreadsheetMLWriter(NomeFile, .UserName_ObjectInReportDocument, .ColonneGrid.OrderedSequence.Select(Function(C) C.LarghezzaMax))
                Dim CelleFuse As New HashSet(Of RowColCoordinate)(IEC_RowColCoordinate)
                For Each RigaGrid As RigaGrid In .RigheGrid.OrderedSequence
                    Foglio.IniziaRiga()
                    For Each ColonnaGrid As ColonnaGrid In .ColonneGrid.OrderedSequence
                        Dim Coordinata As New RowColCoordinate(RigaGrid.Row, ColonnaGrid.Col)
                        Dim Cell As Cell = Nothing
                        If CelleFuse.Contains(Coordinata) OrElse Not .CelleReportGrid.TryGetValue(Coordinata, Cell) Then Continue For
                        If Cell.ReportField IsNot Nothing AndAlso Cell.ReportField.InvisibleOnReportGrid Then Continue For
                        Dim MergeAcross As Integer = 0, MergeDown As Integer = 0
                        If Cell.FusionOfCells IsNot Nothing Then
                            ' The first cell of a fusion met, row by row, stands for all of it.
                            For Each Fusa As RowColCoordinate In Cell.FusionOfCells.RowColCoordinatesInFusione
                                CelleFuse.Add(Fusa)
                                MergeAcross = Math.Max(MergeAcross, Fusa.Col - Coordinata.Col)
                                MergeDown = Math.Max(MergeDown, Fusa.Row - Coordinata.Row)
                            Next
                        End If
                        Dim Testo As String = Cell.TextualValueDisplayedInCell_Create(MessagingSystem, False)
                        Dim Valore As Object = Nothing
                        If Testo IsNot Nothing AndAlso Testo.Trim <> String.Empty Then Valore = Testo
                        ' A meter, such as Metro, draws a number in place of its text.
                        If (Valore IsNot Nothing OrElse Cell.CellaVisualizzaMeter()) AndAlso Cell.Value IsNot Nothing AndAlso (TypeOf Cell.Value Is Date OrElse (Not TypeOf Cell.Value Is String AndAlso Not TypeOf Cell.Value Is Boolean AndAlso IsNumeric(Cell.Value))) Then Valore = Cell.Value
                        Foglio.ScriviCella(ColonnaGrid.Col, Valore, Nothing, MergeAcross, MergeDown)
                    Next
                    Foglio.FineRiga()
                Next
            End Using
        End With
    End Sub

    ''' <summary>
    ''' The records of the data source, read with its record subsetting, one row each, after a row
    ''' of field names when WriteFieldNamesOnExcelExport is set. A column is CharExportSize times
    ''' MediumCharWidthExcel pixels wide; null and binary values take their fillings.
    ''' </summary>
    Public Shared Sub EsportaRecords(ByVal MessagingSystem As MessagingSystem, ByVal DBDataSource As DBDataSource, ByVal NomeFile As String)
        Dim DBObject_QueryResult As DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
        Dim DBFields As List(Of DBField) = DBObject_QueryResult.GeneraListaDBFieldsUploadConTipoSintetico(MessagingSystem, Nothing, True)
        Dim Proprieta As VirtualDBObjectProperties = DBObject_QueryResult.VirtualDBObjectProperties
        Using Foglio As New SpreadsheetMLWriter(NomeFile, DBObject_QueryResult.Name_DBObject, DBFields.Select(Function(F) F.CharExportSize * Proprieta.MediumCharWidthExcel))
            If Proprieta.WriteFieldNamesOnExcelExport Then
                Foglio.IniziaRiga()
                For I As Integer = 0 To DBFields.Count - 1
                    Foglio.ScriviCella(I, DBFields(I).NameInObjectFieldList_DBField, "Header", 0, 0)
                Next
                Foglio.FineRiga()
            End If
            TextExportWriter.LeggiRecords(MessagingSystem, DBDataSource,
                Sub(Record As Object())
                    Foglio.IniziaRiga()
                    For I As Integer = 0 To DBFields.Count - 1
                        Foglio.ScriviCella(I, TextExportWriter.ValoreEsportato(Record(DBFields(I).PosizioneInListaTEMP), Proprieta), Nothing, 0, 0)
                    Next
                    Foglio.FineRiga()
                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' "Export to XML Spreadsheet (EXCEL)": the options form on the data source's result, then the
    ''' file name, then the grid (or, with no grid, the records) written to it and opened in EXCEL
    ''' when ShowExcelFileAfterExport is set. StatusChanged is told of every option changed.
    ''' </summary>
    Public Shared Sub EsportaConOpzioni(ByVal MessagingSystem As MessagingSystem, ByVal Owner As Form, ByVal DBDataSource As DBDataSource, ByVal ReportGridVisual As ReportGridVisual, ByVal StatusChanged As EventHandler)
        If Not DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystem) Then Exit Sub
        Dim DBObject_QueryResult As DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
        Using FormOpzioni As New ExcelExportOptionsForm
            With FormOpzioni
                .DBObject_QueryResult = DBObject_QueryResult
                .DBObject_QueryResult_RemoteNotificationStatusChanged = StatusChanged
                .DeterminaFieldSizes = Sub(M As MessagingSystem)
                                           TextExportWriter.DeterminaDimensioniCampi(M, DBDataSource)
                                           FormOpzioni.RiempimentoSlider()
                                       End Sub
                If .ShowDialog(Owner) <> DialogResult.OK Then Exit Sub
            End With
        End Using
        Dim InformationAboutFile As New InformationAboutFile With {.TypeOfFile = TypeOfFile.XML}
        Procedures_Application.ApriDialogSaveFileOggetto(MessagingSystem, InformationAboutFile, True)
        Dim NomeFile As String = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
        If NomeFile Is Nothing OrElse NomeFile = String.Empty Then Exit Sub
        If ReportGridVisual Is Nothing Then
            EsportaRecords(MessagingSystem, DBDataSource, NomeFile)
        Else
            EsportaReportGrid(MessagingSystem, ReportGridVisual, NomeFile)
        End If
        MessagingSystem.StatusLineSend("XML Spreadsheet written: " & NomeFile)
        If DBObject_QueryResult.VirtualDBObjectProperties.ShowExcelFileAfterExport Then Procedures_Application.ApriFileEXCEL(MessagingSystem, NomeFile)
    End Sub

End Class
