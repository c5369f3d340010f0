' Runs a data source's extraction query over OLE DB and streams the rows to one of four outputs
' chosen by the working mode: a per-row callback, INSERT statements run on a target table or
' written to a dump file, an in-memory list of arrays, or a DataTable. Rows can be randomly
' sampled, capped at a bound and passed through a compiled ETL function. GetRecords is the entry
' point. It prepares the ETL function, the sampling cutoff and the row bound, substitutes query
' parameters, reopens the extraction connection and then dispatches. The output methods share the
' instance's counter, bound, cutoff and random generator, so they work correctly only after that
' setup. An ETL call must return a List(Of Object), whose values then replace the row's values.
Imports System.Text
Imports AppBasics
Imports AppBasics.VariabiliGlobali
Imports AppBasics.PublicEnumerations
Imports System.Data.OleDb
Imports AppBasics.Delegates_AppBasics

''' <summary>
''' One instance serves one extraction at a time. The caller sets the public fields before
''' GetRecords, and afterwards SequenzialeRecord holds the number of rows accepted in that run.
''' </summary>
Public Class DBDataSourceRecordProvider
    ''' <summary>
    ''' Source of the query text, the extraction connection, the field list and the read options.
    ''' When it is a DBObject_QueryResultWithETL, it also carries the compiled ETL method and the
    ''' instance that method is called on.
    ''' </summary>
    Public DBObject_QueryResult As DBObject_QueryResult
    ''' <summary>
    ''' Selects which output method GetRecords calls; a mode outside the four Case groups reads no
    ''' rows.
    ''' </summary>
    Public WorkingMode As WorkingModeDBReader
    ''' <summary>
    ''' Receives the results in Records or DataTableRecords. In the upload modes it also supplies
    ''' the destination connection and the options used to format values in the INSERT text.
    ''' </summary>
    Public DBDataSourceTarget As DBDataSource
    ''' <summary>
    ''' The columns of each generated INSERT, in this order. Each field's PosizioneInListaTEMP picks
    ''' its value from the row array.
    ''' </summary>
    Public DBFieldsUpload As List(Of DBField)
    ''' <summary>
    ''' Checked in Finally blocks, so when it is set the connection is closed after the run even on
    ''' error. InvokeEventOnly never closes it.
    ''' </summary>
    Public CloseOriginConnection As Boolean
    ''' <summary>
    ''' Read only by OutputOnUploadedDBTable, in both its branches.
    ''' </summary>
    Public CloseDestinationConnection As Boolean
    ''' <summary>
    ''' Called with each accepted row, after ETL when ETL is enabled, in the callback and array
    ''' modes. In InvokeEventOnly without ETL it receives the reader's buffer, so the same array
    ''' instance comes back refilled for every row.
    ''' </summary>
    Public AfterRecordRead As AfterRecordRead
    ''' <summary>
    ''' Shared by all output methods for the sampling draw, and kept for the life of the instance
    ''' rather than created per row.
    ''' </summary>
    Dim rnd As New Random()
    ''' <summary>
    ''' In the upload modes, True writes each INSERT as a line to the BufferedTextWriter instead of
    ''' running it on the destination connection.
    ''' </summary>
    Public DumpFileMode As Boolean

    Private TransformedValuesList As List(Of Object)
    ''' <summary>
    ''' Holds the last ETL output as an array; each ETL call replaces it with a new array.
    ''' </summary>
    Private TransformedValuesRecord() As Object

    '_______________________
    Private SamplingCutOff As Double

    ''' <summary>
    ''' Upper bound on accepted rows, set in SetupInternalVariables. It stays 0 until then, so an
    ''' output method called without GetRecords reads no row.
    ''' </summary>
    Private MaxNumRecordToRead As Integer
    ''' <summary>
    ''' Counts rows accepted after sampling. GetRecords resets it to 0, every loop tests it against
    ''' the bound, and it appears in the status and error messages.
    ''' </summary>
    Public SequenzialeRecord As Integer

    '_________________________________________________________________________
    Public Function IsETLMode() As Boolean

        ' True only when the query result is the ETL subtype and its remote data source has
        ' ETLTransformEnabled set. The output loops call this for every row. AndAlso keeps the
        ' property chain from being read when the type test fails.
        If TypeOf (DBObject_QueryResult) Is DBObject_QueryResultWithETL AndAlso
            DBObject_QueryResult.VirtualDBObjectProperties.DBDataSourceRemota.ETLTransformEnabled = True Then
            Return True
        End If

        Return False

    End Function

    '______________________________________________________________
    Private Function SetupInternalVariables(MessagingSystem As MessagingSystem) As Boolean

        ' In ETL mode the function is compiled if needed and its fields are created. If field
        ' creation returns False, GetRecords exits before any connection or progress work.
        If IsETLMode() Then
            Dim DBObject_QueryResultWithETL = CType(Me.DBObject_QueryResult, DBObject_QueryResultWithETL)

            DBObject_QueryResultWithETL.CompileETLFunctionIfNecessary(MessagingSystem)
            If DBObject_QueryResultWithETL.CreaCampiPerDBObjectIfNecessary(MessagingSystem) = False Then
                Return False
            End If

        End If

        ' SamplingRate is a percentage. A rate of 25 gives a cutoff of 0.25, and a row is dropped
        ' when rnd.NextDouble() exceeds that, so about one row in four is kept. The cutoff applies
        ' only when ReadRandom is True, and a rate of 100 or more keeps every row.
        Me.SamplingCutOff = DBObject_QueryResult.VirtualDBObjectProperties.SamplingRate / 100.0

        ' Quick preview always uses the global preview bound and ignores ReadBound.
        If WorkingMode = WorkingModeDBReader.QuickPreview Then
            MaxNumRecordToRead = G_QuickPreviewBound
        Else
            With Me.DBObject_QueryResult.VirtualDBObjectProperties
                If .ReadIsBounded Then
                    MaxNumRecordToRead = .ReadBound
                Else
                    ' This is Integer.MaxValue, so an unbounded read stops only at the end of the
                    ' result set.
                    MaxNumRecordToRead = 2147483647
                End If
            End With
        End If

        Return True

    End Function

    '______________________________________________________________
    Public Sub GetRecords(MessagingSystem As MessagingSystem, BufferedTextWriter As BufferedTextWriter, QueryParametersOverride As ListX(Of QueryParameter))

        ' Setup has to run first because every output method relies on MaxNumRecordToRead and
        ' SamplingCutOff.
        If SetupInternalVariables(MessagingSystem) = False Then Exit Sub

        ' Every output method executes the returned text as the command text; no OleDbParameter
        ' objects are added to the commands.
        Dim TestoQueryDaEseguire = Me.DBObject_QueryResult.VirtualDBObjectProperties.DBDataSourceRemota.DBQuery.SubstituteQueryParametersInQueryTextIfNotDisabled(QueryParametersOverride)

        ' Only the extraction connection is reopened here; the upload branch reopens the
        ' destination connection itself.
        Me.DBObject_QueryResult.DBConnectionEstrazione.ReOPENConnectionSeNecessario(MessagingSystem)

        Try
            ' Resetting the counter per call makes the bound apply to this run, so the same
            ' instance can be run again.
            SequenzialeRecord = 0

            ' The progress range is capped at 500. A ReadBound of 100 gives a range of 0 to 100,
            ' while an unbounded read gives 0 to 500.
            Dim MaxRecords As Integer = Math.Min(500, MaxNumRecordToRead)
            MessagingSystem.ProgressIndicatorInitialize(0, MaxRecords)

            ' Each pair of modes shares one output method. A mode that is not listed reads
            ' nothing, although setup and the connection reopen have already run.
            Select Case WorkingMode
                Case WorkingModeDBReader.QuickPreview, WorkingModeDBReader.DBReader
                    InvokeEventOnly(MessagingSystem, TestoQueryDaEseguire)

                Case WorkingModeDBReader.UploadNativeCapacity, WorkingModeDBReader.FromDBObject
                    OutputOnUploadedDBTable(MessagingSystem, TestoQueryDaEseguire, BufferedTextWriter)

                Case WorkingModeDBReader.AsArrayslist, WorkingModeDBReader.Reader
                    OutputArrayInvokeEvents(MessagingSystem, TestoQueryDaEseguire)

                Case WorkingModeDBReader.DataGrid_Ram, WorkingModeDBReader.DataGrid_Ram_CacheFast
                    FillDataTable(MessagingSystem, TestoQueryDaEseguire)

            End Select
        Finally
            ' Runs even when an output method throws, so the progress display is closed in every
            ' case.
            MessagingSystem.ProgressIndicatorClose()
        End Try

    End Sub

    '______________________________________________________________
    Public Sub InvokeEventOnly(MessagingSystem As MessagingSystem, ByVal TestoQueryDaEseguire As String)

        ' Reads rows and hands each one to AfterRecordRead without storing it. Among the output
        ' methods, this is the only one with no Catch block, and it never closes the extraction
        ' connection.
        Using Comando As New OleDbCommand(TestoQueryDaEseguire, DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection)
            Using Reader As OleDbDataReader = Comando.ExecuteReader
                Dim NumeroColonne As Integer = Reader.FieldCount - 1
                ' Sized from the reader's column count and refilled by GetValues on every row.
                ' This local shadows the field of the same name, which receives the ETL output
                ' instead.
                Dim TransformedValuesRecord(NumeroColonne) As Object

                ' The bound is tested before Read, so no extra row is fetched once the limit is
                ' reached.
                While SequenzialeRecord < MaxNumRecordToRead AndAlso Reader.Read = True
                    ' Sampled-out rows are skipped before the counter moves. A ReadBound of 10
                    ' therefore yields 10 accepted rows, not 10 rows read.
                    If DBObject_QueryResult.VirtualDBObjectProperties.ReadRandom = True AndAlso rnd.NextDouble() > SamplingCutOff Then Continue While
                    SequenzialeRecord += 1

                    Reader.GetValues(TransformedValuesRecord)

                    If IsETLMode() Then
                        Dim DBObject_QueryResultWithETL = CType(Me.DBObject_QueryResult, DBObject_QueryResultWithETL)

                        Dim TransformedValues As Object

                        With DBObject_QueryResultWithETL
                            Try
                                ' The ETL method is called by reflection with the messaging system
                                ' and the row array. MethodInfo.Invoke wraps the method's
                                ' exceptions in a TargetInvocationException, and ResetFunction
                                ' runs before that exception is rethrown.
                                TransformedValues = .MethodInfo_ComputeTransformedRecord.Invoke(.IstanzaClasse_ETL, New Object() {MessagingSystem, TransformedValuesRecord})
                            Catch ex As Exception
                                .ResetFunction()
                                Throw
                            End Try

                            ' Any other return value, including Nothing, clears the ETL instance
                            ' and stops the read with a logged error.
                            If TypeOf (TransformedValues) Is List(Of Object) = False Then
                                .IstanzaClasse_ETL = Nothing
                                Dim ErrorMessage = vbCrLf & "New record values must be returned in an List(Of Object)"
                                MessagingSystem.StoreMultilineErrorText(ErrorMessage)
                                Throw New Exception(ErrorMessage)
                            End If

                        End With

                        ' ToArray builds a new array, so in ETL mode the callback gets a fresh
                        ' array for each row instead of the reused reader buffer.
                        Me.TransformedValuesRecord = CType(TransformedValues, List(Of Object)).ToArray

                        AfterRecordRead(MessagingSystem, Me.TransformedValuesRecord)
                    Else
                        AfterRecordRead(MessagingSystem, TransformedValuesRecord)
                    End If

                    MessagingSystem.ProgressIndicatorAdvance()
                    ' Abort is checked after the row has been delivered, so the reported count
                    ' includes it. Exit Sub still leaves through the Using blocks, which dispose
                    ' the reader and the command.
                    If MessagingSystem.UserAbortRequested Then
                        MessagingSystem.StoreMultiLineInfoText(vbCrLf &
                                         Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)
                        Exit Sub
                    End If

                End While

            End Using   ' Iene chiamato l'evento in-memory per ogni record

        End Using
    End Sub

    '______________________________________________________________
    Public Sub OutputOnUploadedDBTable(MessagingSystem As MessagingSystem, ByVal TestoQueryDaEseguire As String, ByVal BufferedTextWriter As AppBasics.BufferedTextWriter)

        ' One StringBuilder is reused for every row's INSERT text; CreaComandoINSERTRiga clears it
        ' before building.
        Dim BufferComponenteRiga As New StringBuilder
        Dim RecordOK As Boolean

        ' DumpFileMode picks between running each INSERT on the destination connection and writing
        ' it to the text writer. The read loop, sampling and ETL steps are the same in both
        ' branches.
        If DumpFileMode = False Then    ' Questo rami effettua la copia del dataset originae sulla tabella destinazione
            ' Only this branch needs the destination connection, so it is reopened here rather
            ' than in GetRecords.
            Me.DBDataSourceTarget.DBConnection.ReOPENConnectionSeNecessario(MessagingSystem)
            Try
                Using ComandoOrigine As New OleDbCommand(TestoQueryDaEseguire, DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection)
                    Using ReaderOrigine As OleDbDataReader = ComandoOrigine.ExecuteReader

                        ' Created once with empty text; only CommandText changes per row. No
                        ' transaction is opened here, so each INSERT stands alone and this method
                        ' undoes nothing when a later row fails.
                        Using ComandoUploadDestinazone As New OleDbCommand(String.Empty, Me.DBDataSourceTarget.DBConnection.OleDbConnection)

                            Dim NumeroColonne As Integer = ReaderOrigine.FieldCount - 1
                            ' Reused for every row: GetValues overwrites it, and the INSERT text
                            ' is built from it before the next read.
                            Dim ValoriRecord(NumeroColonne) As Object

                            While SequenzialeRecord < Me.MaxNumRecordToRead AndAlso ReaderOrigine.Read = True
                                If DBObject_QueryResult.VirtualDBObjectProperties.ReadRandom = True AndAlso rnd.NextDouble() > SamplingCutOff Then Continue While

                                SequenzialeRecord += 1

                                Try
                                    ' A read error is logged with the connection key and the query
                                    ' text. It is then rethrown to the outer Catch, which adds the
                                    ' row count.
                                    ReaderOrigine.GetValues(ValoriRecord)
                                Catch ex As Exception
                                    MessagingSystem.StoreMultilineErrorText(vbCrLf &
                                    DBObject_QueryResult.DBConnection.KeyDBConnection & vbCrLf &
                                        "Error during record READ" & vbCrLf &
                                        "Command:" & vbCrLf &
                                        TestoQueryDaEseguire)
                                    Throw
                                End Try

                                MessagingSystem.ProgressIndicatorAdvance()

                                If IsETLMode() Then
                                    Dim TransformedValues As Object

                                    With CType(Me.DBObject_QueryResult, DBObject_QueryResultWithETL)
                                        Try
                                            TransformedValues = .MethodInfo_ComputeTransformedRecord.Invoke(.IstanzaClasse_ETL, New Object() {MessagingSystem, ValoriRecord})
                                        Catch ex As Exception
                                            .ResetFunction()
                                            Throw
                                        End Try

                                        If TypeOf (TransformedValues) Is List(Of Object) = False Then
                                            .IstanzaClasse_ETL = Nothing
                                            Dim ErrorMessage = vbCrLf & "New record values must be returned in an List(Of Object)"
                                            MessagingSystem.StoreMultilineErrorText(ErrorMessage)
                                            Throw New Exception(ErrorMessage)
                                        End If

                                    End With

                                    Me.TransformedValuesRecord = CType(TransformedValues, List(Of Object)).ToArray
                                    ' In ETL mode the INSERT is built from the transformed values,
                                    ' so each DBFieldsUpload position has to index into the ETL
                                    ' output rather than the source row.
                                    RecordOK = CreaComandoINSERTRiga(MessagingSystem, BufferComponenteRiga, DBObject_QueryResult.NameSchemaObject, Me.DBFieldsUpload, Me.TransformedValuesRecord)
                                Else
                                    RecordOK = CreaComandoINSERTRiga(MessagingSystem, BufferComponenteRiga, DBObject_QueryResult.NameSchemaObject, Me.DBFieldsUpload, ValoriRecord)
                                End If


                                ' False means every mapped value was null. The row is still
                                ' counted in SequenzialeRecord, but nothing is inserted.
                                If RecordOK Then
                                    Try
                                        ComandoUploadDestinazone.CommandText = BufferComponenteRiga.ToString
                                        ' Each row is a separate execution. A failure logs the
                                        ' statement text and checking hints, then rethrows, which
                                        ' ends the whole upload.
                                        ComandoUploadDestinazone.ExecuteNonQuery()
                                    Catch ex As Exception
                                        MessagingSystem.StoreMultilineErrorText(vbCrLf &
                                            "Record " & SequenzialeRecord & ": INSERT command failed" & vbCrLf & vbCrLf &
                                            ComandoUploadDestinazone.CommandText & vbCrLf & vbCrLf &
                                            "Some checks you can do:" & vbCrLf & vbCrLf &
                                            "- Table Setup: Make sure that target field type are correct (for instance varchar size is large enough, etc.)" & vbCrLf &
                                            "- Connection properties: Revise the insert options, in the (eg. date format, etc.) are set properly" & vbCrLf &
                                            "In case, try also the ""To dump file"" option, to spot possible problems." & vbCrLf)
                                        Throw
                                    End Try
                                End If


                                ' Abort is checked after the row has been inserted. Exit While
                                ' still reaches the completion status line.
                                If MessagingSystem.UserAbortRequested Then
                                    MessagingSystem.StoreMultiLineInfoText(vbCrLf & Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)
                                    Exit While
                                End If

                            End While

                            MessagingSystem.StatusLineSend("Completed: " & Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)

                        End Using

                    End Using
                End Using
            Catch ex As Exception
                ' Logs how far the read got and rethrows, so the caller sees the original
                ' exception. Finally still closes the connections whose flags are set.
                MessagingSystem.StoreMultilineErrorText("Aborted on error: " & SequenzialeRecord & " records read")
                Throw
            Finally
                If CloseOriginConnection Then
                    DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection.Close()
                End If

                If CloseDestinationConnection Then
                    Me.DBDataSourceTarget.DBConnection.OleDbConnection.Close()
                End If
            End Try

        Else
            Try

                ' Dump branch: nothing is executed on the destination, and each INSERT is appended
                ' to the BufferedTextWriter.
                Using ComandoOrigine As New OleDbCommand(TestoQueryDaEseguire, DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection)
                    Using ReaderOrigine As OleDbDataReader = ComandoOrigine.ExecuteReader

                        Dim NumeroColonne As Integer = ReaderOrigine.FieldCount - 1
                        Dim ValuesRecord(NumeroColonne) As Object

                        While SequenzialeRecord < Me.MaxNumRecordToRead AndAlso ReaderOrigine.Read = True
                            If DBObject_QueryResult.VirtualDBObjectProperties.ReadRandom = True AndAlso rnd.NextDouble() > SamplingCutOff Then Continue While

                            SequenzialeRecord += 1
                            ' Here abort is tested after the counter moved but before the row is
                            ' read, so the reported count includes one row that is not written.
                            If MessagingSystem.UserAbortRequested Then
                                MessagingSystem.StoreMultiLineInfoText(vbCrLf &
                                                 Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)
                                Exit While
                            End If

                            Try
                                ReaderOrigine.GetValues(ValuesRecord)
                            Catch ex As Exception
                                MessagingSystem.StoreMultilineErrorText(
                                    DBObject_QueryResult.DBConnectionEstrazione.KeyDBConnection & vbCrLf &
                                    "Error during record READ" & vbCrLf &
                                    "Command:" & vbCrLf &
                                    TestoQueryDaEseguire)
                                Throw
                            End Try

                            MessagingSystem.ProgressIndicatorAdvance()

                            BufferComponenteRiga.Length = 0

                            If IsETLMode() Then
                                Dim TransformedValues As Object

                                With CType(Me.DBObject_QueryResult, DBObject_QueryResultWithETL)
                                    Try
                                        TransformedValues = .MethodInfo_ComputeTransformedRecord.Invoke(.IstanzaClasse_ETL, New Object() {MessagingSystem, ValuesRecord})
                                    Catch ex As Exception
                                        .ResetFunction()
                                        Throw
                                    End Try

                                    If TypeOf (TransformedValues) Is List(Of Object) = False Then
                                        .IstanzaClasse_ETL = Nothing
                                        Dim ErrorMessage = vbCrLf & "New record values must be returned in an List(Of Object)"
                                        MessagingSystem.StoreMultilineErrorText(ErrorMessage)
                                        Throw New Exception(ErrorMessage)
                                    End If

                                End With

                                Me.TransformedValuesRecord = CType(TransformedValues, List(Of Object)).ToArray
                                RecordOK = CreaComandoINSERTRiga(MessagingSystem, BufferComponenteRiga, DBObject_QueryResult.NameSchemaObject, Me.DBFieldsUpload, Me.TransformedValuesRecord)

                            Else
                                RecordOK = CreaComandoINSERTRiga(MessagingSystem, BufferComponenteRiga, DBObject_QueryResult.NameSchemaObject, Me.DBFieldsUpload, ValuesRecord)
                            End If

                            If RecordOK Then
                                Dim ComandoInsert = BufferComponenteRiga.ToString
                                If ComandoInsert.EndsWith(";") = False Then ComandoInsert = ComandoInsert & ";"
                                BufferedTextWriter.WriteTextPortion(vbCrLf & ComandoInsert)
                            End If

                        End While

                        MessagingSystem.StatusLineSend("Completed: " & Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)

                    End Using
                End Using

            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText("Aborted on error: " & SequenzialeRecord & " records read")
                Throw
            Finally
                If CloseOriginConnection Then
                    DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection.Close()
                End If

                If CloseDestinationConnection Then
                    Me.DBDataSourceTarget.DBConnection.OleDbConnection.Close()
                End If
            End Try
        End If

    End Sub

    '______________________________________________________________
    Public Sub OutputArrayInvokeEvents(MessagingSystem As MessagingSystem, ByVal TestoQueryDaEseguire As String)

        Try
            Using Comando As New OleDbCommand(TestoQueryDaEseguire, DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection)
                Using Reader As OleDbDataReader = Comando.ExecuteReader
                    ' A new list is assigned before the loop, so earlier results are dropped. On
                    ' error, the list keeps the rows added so far.
                    DBDataSourceTarget.Records = New List(Of Object())
                    While SequenzialeRecord < MaxNumRecordToRead AndAlso Reader.Read = True

                        If DBObject_QueryResult.VirtualDBObjectProperties.ReadRandom = True AndAlso rnd.NextDouble() > SamplingCutOff Then Continue While
                        SequenzialeRecord += 1
                        ' Window messages are handled every 5000 records, so that a Stop click arrives.
                        If SequenzialeRecord Mod 5000 = 0 Then MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow()
                        ' Abort is tested before the row is read; the reported count includes this
                        ' row, which is not added to the list.
                        If MessagingSystem.UserAbortRequested Then
                            MessagingSystem.StoreMultiLineInfoText(vbCrLf &
                                Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)
                            Exit While
                        End If
                        MessagingSystem.ProgressIndicatorAdvance()

                        ' A fresh array per row is needed because the list stores the array
                        ' reference. Reusing one buffer would leave every entry pointing at the
                        ' last row's values.
                        Dim TestoCampoLetto(Reader.FieldCount - 1) As Object

                        Reader.GetValues(TestoCampoLetto)

                        If IsETLMode() Then
                            Dim DBObject_QueryResultWithETL = CType(Me.DBObject_QueryResult, DBObject_QueryResultWithETL)

                            Dim TransformedValues As Object

                            With DBObject_QueryResultWithETL
                                Try
                                    TransformedValues = .MethodInfo_ComputeTransformedRecord.Invoke(.IstanzaClasse_ETL, New Object() {MessagingSystem, TestoCampoLetto})
                                Catch ex As Exception
                                    .ResetFunction()
                                    Throw
                                End Try

                                If TypeOf (TransformedValues) Is List(Of Object) = False Then
                                    .IstanzaClasse_ETL = Nothing
                                    Dim ErrorMessage = vbCrLf & "New record values must be returned in an List(Of Object)"
                                    MessagingSystem.StoreMultilineErrorText(ErrorMessage)
                                    Throw New Exception(ErrorMessage)
                                End If

                            End With

                            Me.TransformedValuesRecord = CType(TransformedValues, List(Of Object)).ToArray

                            ' The callback sees the row before it is stored. The same array object
                            ' is what goes into Records, so element changes the callback makes are
                            ' kept.
                            AfterRecordRead(MessagingSystem, Me.TransformedValuesRecord)
                            If Me.TransformedValuesRecord IsNot Nothing Then
                                DBDataSourceTarget.Records.Add(Me.TransformedValuesRecord)
                            End If

                        Else
                            AfterRecordRead(MessagingSystem, TestoCampoLetto)
                            If TestoCampoLetto IsNot Nothing Then
                                DBDataSourceTarget.Records.Add(TestoCampoLetto)
                            End If
                        End If
                    End While

                    MessagingSystem.StatusLineSend("Completed: " & Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)

                End Using

            End Using

        Catch ex As Exception
            MessagingSystem.StoreMultilineErrorText("Aborted on error: " & SequenzialeRecord & " records read" & vbCrLf &
                                          "Extraction query was (possibly there were changes in the database):" & vbCrLf & vbCrLf & TestoQueryDaEseguire & vbCrLf & vbCrLf &
                                          "In such a case you can change appropriately the Data Source)")

            Throw
        Finally
            ' Only the origin connection is involved in this mode.
            If CloseOriginConnection Then
                DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection.Close()
            End If

        End Try

    End Sub

    '______________________________________________
    Private Function CreaComandoINSERTRiga(MessagingSystem As MessagingSystem, Comando As StringBuilder, NomeQueryFieldDelimitatoTabellaDestinazione As String, DBFieldsUpload As List(Of DBField), Values() As Object) As Boolean

        ' Clearing the builder first lets the caller pass the same StringBuilder for every row.
        ' The method then builds INSERT INTO name (columns) VALUES (values) and returns whether
        ' the caller should use it.
        Comando.Length = 0
        ' The caller passes the source object's NameSchemaObject, so the target table name comes
        ' from the source object.
        Comando.Append("INSERT INTO " & NomeQueryFieldDelimitatoTabellaDestinazione)

        Comando.Append(" (")
        ' The column list and the value list walk DBFieldsUpload in the same order, so column and
        ' value positions line up. Each field supplies its own leading separator.
        For Each DBField As DBField In DBFieldsUpload
            With DBField
                Comando.Append(.PreviousSeparatorForCreateOrInsertCommand)
                Comando.Append(.NameDelimited(True))
            End With
        Next
        Comando.Append(")")


        Comando.Append(" VALUES (")

        Dim AllValuesAreNull As Boolean = True
        For Each DBField As DBField In DBFieldsUpload
            With DBField
                ' PosizioneInListaTEMP indexes the row array and must be less than its length. For
                ' example, fields at positions 2 and 0 take the third and the first column.
                Dim ValoreCampo = Values(.PosizioneInListaTEMP)
                ' Nothing and DBNull both become NULL and leave AllValuesAreNull unchanged.
                If ValoreCampo Is Nothing = False AndAlso ValoreCampo Is DBNull.Value = False Then

                    AllValuesAreNull = False

                    Select Case .TipoSintetico
                        Case TipoSintetico.Datetime, TipoSintetico.Number, TipoSintetico.Numeric, TipoSintetico.flag
                            ' Dates, numbers and flags are formatted by the shared routine, using
                            ' the target connection's type, date format, time option, and date
                            ' delimiter and separator. A Nothing result is written as NULL.
                            Dim Testo = AppBasics.Procedures_DataTypes.AdattaDelimitaDatoSecondoTipoColonna(Values(.PosizioneInListaTEMP), .TipoSintetico, Me.DBDataSourceTarget.DBConnection.TypeOfConnection_Inferred,
                                                  Me.DBDataSourceTarget.DBConnection.TargetDateFormat, Me.DBDataSourceTarget.DBConnection.InsertTimeAlso,
                                                  Me.DBDataSourceTarget.DBConnection.DelimiterUtente_Date, Me.DBDataSourceTarget.DBConnection.SeparatorUtente_Date)
                            If Testo IsNot Nothing Then
                                Comando.Append(.PreviousSeparatorForCreateOrInsertCommand & Testo)
                            Else
                                Comando.Append(.PreviousSeparatorForCreateOrInsertCommand & "NULL")
                            End If

                        ' Binary data is never transferred and is written as NULL. A non-null
                        ' binary value still counts as present for the all-null test.
                        Case TipoSintetico.binary
                            Comando.Append(.PreviousSeparatorForCreateOrInsertCommand & "NULL")

                        Case Else
                            ' Text, and values of any other type (ETL fields, inet, arrays), are
                            ' written as text. Single quotes are doubled: O'Brien becomes 'O''Brien'.
                            ' An array is written as PostgreSQL writes one: {1,2,3}.
                            Dim Testo As String = ValoreCampo.ToString
                            If TypeOf ValoreCampo Is Array Then
                                Dim Elementi As New List(Of String)
                                For Each Elemento As Object In DirectCast(ValoreCampo, Array)
                                    ' InvariantCulture keeps array elements independent of the
                                    ' machine's regional settings: 1.5 stays 1.5, not 1,5.
                                    Elementi.Add(Convert.ToString(Elemento, Globalization.CultureInfo.InvariantCulture))
                                Next
                                Testo = "{" & String.Join(",", Elementi) & "}"
                            End If
                            Testo = Testo.Replace("'", "''")
                            Comando.Append(.PreviousSeparatorForCreateOrInsertCommand & "'" & Testo & "'")

                    End Select

                Else
                    Comando.Append(.PreviousSeparatorForCreateOrInsertCommand & "NULL")
                End If
            End With
        Next

        ' Example: if the only two fields hold Nothing and DBNull, the method returns False and
        ' the caller skips the row. The builder then holds a partial statement, which the caller
        ' does not use.
        If AllValuesAreNull = True Then
            Return False
        End If

        Comando.Append(")")

        ' The closing semicolon depends on the target connection here; the dump branch adds one
        ' anyway when it is missing.
        If Me.DBDataSourceTarget.DBConnection.UseSemicolonInSQLCommands = True Then
            If Comando.ToString.EndsWith(";") = False Then
                Comando.Append(";"c)
            End If
        End If

        Return True

    End Function

    '______________________________________________________________
    Public Sub FillDataTable(MessagingSystem As MessagingSystem, ByVal TestoQueryDaEseguire As String)

        Try
            ' Cleared before the query runs, so if ExecuteReader fails the target holds Nothing
            ' rather than an older table. A failure later in the read leaves a partly filled
            ' table.
            Me.DBDataSourceTarget.DataTableRecords = Nothing
            Using Comando As New OleDbCommand(TestoQueryDaEseguire, DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection)
                Using Reader As OleDbDataReader = Comando.ExecuteReader

                    Me.DBDataSourceTarget.DataTableRecords = New DataTable

                    ' Columns come from the object's field list, not from the reader. Rows.Add
                    ' assigns values by position, so the OrderedSequence order and types must
                    ' match the reader's columns, or the ETL output columns in ETL mode.
                    For Each NomeCampo In Me.DBObject_QueryResult.DBFields.OrderedSequence
                        DBDataSourceTarget.DataTableRecords.Columns.Add(New DataColumn(NomeCampo.NameInObjectFieldList_DBField, NomeCampo.DataType))
                    Next


                    Dim NumeroColonne As Integer = Reader.FieldCount - 1
                    ' One buffer is reused safely: Rows.Add copies the values into a new DataRow,
                    ' so later reads do not change stored rows.
                    Dim ValueRecord(NumeroColonne) As Object

                    While SequenzialeRecord < MaxNumRecordToRead AndAlso Reader.Read = True

                        If DBObject_QueryResult.VirtualDBObjectProperties.ReadRandom = True AndAlso rnd.NextDouble() > SamplingCutOff Then Continue While

                        SequenzialeRecord += 1
                        MessagingSystem.ProgressIndicatorAdvance()

                        Reader.GetValues(ValueRecord)

                        If IsETLMode() Then
                            Dim DBObject_QueryResultWithETL = CType(Me.DBObject_QueryResult, DBObject_QueryResultWithETL)

                            Dim TransformedValues As Object

                            With DBObject_QueryResultWithETL
                                Try
                                    TransformedValues = .MethodInfo_ComputeTransformedRecord.Invoke(.IstanzaClasse_ETL, New Object() {MessagingSystem, ValueRecord})
                                Catch ex As Exception
                                    .ResetFunction()
                                    Throw
                                End Try

                                If TypeOf (TransformedValues) Is List(Of Object) = False Then
                                    .IstanzaClasse_ETL = Nothing
                                    Dim ErrorMessage = vbCrLf & "New record values must be returned in an List(Of Object)"
                                    MessagingSystem.StoreMultilineErrorText(ErrorMessage)
                                    Throw New Exception(ErrorMessage)
                                End If

                            End With

                            Me.TransformedValuesRecord = CType(TransformedValues, List(Of Object)).ToArray
                            Me.DBDataSourceTarget.DataTableRecords.Rows.Add(Me.TransformedValuesRecord)
                        Else
                            Me.DBDataSourceTarget.DataTableRecords.Rows.Add(ValueRecord)
                        End If


                        ' Called on every row, unlike the 5000-row interval in
                        ' OutputArrayInvokeEvents.
                        MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow()

                    End While

                    MessagingSystem.StatusLineSend("Completed: " & Me.SequenzialeRecord & " records read from " & DBObject_QueryResult.Name_DBObject)

                End Using
            End Using

        Catch ex As Exception

            MessagingSystem.StoreMultilineErrorText("Aborted on error: " & SequenzialeRecord & " records read")
            Throw
        Finally
            ' Only the origin connection is closed here, and only when CloseOriginConnection is
            ' set.
            If CloseOriginConnection Then
                DBObject_QueryResult.DBConnectionEstrazione.OleDbConnection.Close()
            End If

        End Try

    End Sub

End Class
