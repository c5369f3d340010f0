' Computes aggregate values for one report field over a list of records, where each record is an
' Object array and the column is chosen by the field's FieldOrdinal. Every calculation method
' takes the messaging system, the records and the field, and returns an Object. Several of them
' pick their result from AggregateFunctionVersion, some after VersioneBase maps a display-form
' version onto its base statistic. A user-written function can also be compiled and its entry
' method found by reflection. TestCondizione_FunctionForAggregation reads up to 100 records into
' the Records and sb fields through the AfterRecordRead callback, then invokes that method and
' logs the result together with the values read.
Imports AppBasics

<System.Serializable> _
Public Class FunctionForAggregation
    Inherits GenericAggregateFunction

    ''' <summary>
    ''' The delegate is skipped by serialization, so after an instance is deserialized this field is
    ''' Nothing until it is assigned again.
    ''' </summary>
    <NonSerialized()> _
    Public RoutineCalcoloFunctionForAggregation As Delegates_ReportingEngine.AggregateRecords

    ''' <summary>
    ''' The ReportField to which is applied this predefined/computed Function
    ''' </summary>
    Dim ReportFieldTest As ReportFieldMeasure
    ''' <summary>
    ''' Filled only by AfterRecordRead during a test run; inside the calculation methods a parameter
    ''' with the same name hides this field.
    ''' </summary>
    Dim Records As List(Of Object())
    ''' <summary>
    ''' Collects the test values as text, one per line, for the test report; the concatenation
    ''' methods build their text in G_sb instead.
    ''' </summary>
    Dim sb As New Text.StringBuilder

#Region "Logica di calcolo delle funzioni pre-programmate"
    ' ContatenaDistinct,
    ' CountDistinct,
    ' CountDistinctAbsoluteOn/OverTotalNumber, CountDistinctAbsoluteOn/OverTotalNumberNotNull,
    ' CountDistinctPercentualesultTotalNumberOn/OverCountDistinctFieldQuery, CountDistinctPercentualOn/OverCountDistinctTotalNumberNotNull
    ' Statistiche sperimentali: Mean,Sum,Max,Min,Delta,MidRange,SumOfSquares,Variance,StandardDeviation,RelativeStandardDeviationPercentuale,PopulationVariance, Population StandardDeviation

    Public Function ConcatenaDistinct(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        ' G_sb is not local to this call, so it is emptied first; otherwise text left from an
        ' earlier call would lead the result.
        G_sb.Length = 0

        ' Used as a set keyed on the exact ToString text, so comparison is case-sensitive and
        ' keeps padding: "a" and "a " are two entries here. The Boolean value is never read.
        Dim Dict = New Dictionary(Of String, Boolean)
        Dim NewValueSt As String
        Dim Record As Object()
        Dim ValueInField As Object
        Dim Exc As Exception

        For Each Record In Records
            Try
                ' An exception from reading or converting a value is logged, and the loop goes on
                ' with the next record, so one bad record does not stop the concatenation.
                ValueInField = Record(ReportFieldMeasure.FieldOrdinal)
                If ValueInField IsNot DBNull.Value AndAlso ValueInField IsNot Nothing Then
                    NewValueSt = ValueInField.ToString
                    ' Empty or all-space values are skipped, but a kept key keeps its original
                    ' leading and trailing spaces.
                    If NewValueSt.Trim <> String.Empty Then
                        If Not Dict.ContainsKey(NewValueSt) Then
                            Dict.Add(NewValueSt, False)
                        End If
                    End If
                End If
            Catch ex As Exception
                Exc = ex
                MessagingSystem.StoreMultilineErrorText(Exc.Message)
            End Try
        Next

        Dim ValueKey As String
        For Each ValueKey In Dict.Keys
            ' Each key gets a ", " prefix: keys A and B build ", A, B", and the TrimStart below
            ' strips the leading separator to give "A, B". No kept value gives an empty string.
            G_sb.Append(", " & ValueKey)
        Next

        Return G_sb.ToString.TrimStart(New Char() {" "c, ","c})
    End Function
    ''' <summary>
    ''' Same steps as ConcatenaDistinct, except that each value is trimmed before the duplicate
    ''' check, so " A" and "A" count as one value and appear as "A".
    ''' </summary>
    Public Function ConcatenaDistinctTrimmed(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        G_sb.Length = 0

        Dim Dict = New Dictionary(Of String, Boolean)
        Dim NewValueSt As String
        Dim Record As Object()
        Dim ValueInField As Object
        Dim Exc As Exception

        For Each Record In Records
            Try
                ValueInField = Record(ReportFieldMeasure.FieldOrdinal)
                If ValueInField IsNot DBNull.Value AndAlso ValueInField IsNot Nothing Then
                    NewValueSt = ValueInField.ToString.Trim
                    If NewValueSt.Trim <> String.Empty Then
                        If Not Dict.ContainsKey(NewValueSt) Then
                            Dict.Add(NewValueSt, False)
                        End If
                    End If
                End If
            Catch ex As Exception
                Exc = ex
                MessagingSystem.StoreMultilineErrorText(Exc.Message)
            End Try
        Next

        Dim ValueKey As String
        For Each ValueKey In Dict.Keys
            G_sb.Append(", " & ValueKey)
        Next

        Return G_sb.ToString.TrimStart(New Char() {" "c, ","c})
    End Function

    ''' <summary>
    ''' The statistic that a StatX_, CountX_ or QuantileX_ version names; the rest of its name only
    ''' names a display form, so the value is the one of the base statistic. Any other version is
    ''' returned as it is.
    ''' </summary>
    Private Function VersioneBase() As PublicEnumerations.AggregateFunctionVersion
        ' Every QuantileX version maps to Median, so CalcoliQuantili computes a median for them.
        ' StatX_Variance maps to the sample variance and StatX_Standard_Deviation to the
        ' population standard deviation. Prod and Mode map onto their own _Number versions, which
        ' CalcoliStat tests directly.
        Select Case AggregateFunctionVersion
            Case AggregateFunctionVersion.StatX_Sum_Number, AggregateFunctionVersion.StatX_Sum_Text, AggregateFunctionVersion.StatX_Sum_Number_And_Slash, AggregateFunctionVersion.StatX_Sum_Parentheses_Decimal, AggregateFunctionVersion.StatX_Sum_Parentheses_Integer_DecimalsToThousands
                Return AggregateFunctionVersion.Sum
            Case AggregateFunctionVersion.StatX_Mean_Number, AggregateFunctionVersion.StatX_Mean_Text, AggregateFunctionVersion.StatX_Mean_Number_And_Slash, AggregateFunctionVersion.StatX_Mean_Parentheses_Decimal, AggregateFunctionVersion.StatX_Mean_Parentheses_Integer_DecimalsToThousands
                Return AggregateFunctionVersion.Mean
            Case AggregateFunctionVersion.StatX_Min_Number, AggregateFunctionVersion.StatX_Min_Text, AggregateFunctionVersion.StatX_Min_Number_And_Slash, AggregateFunctionVersion.StatX_Min_Parentheses_Decimal, AggregateFunctionVersion.StatX_Min_Parentheses_Integer_DecimalsToThousands
                Return AggregateFunctionVersion.MinValue
            Case AggregateFunctionVersion.StatX_Max_Number, AggregateFunctionVersion.StatX_Max_Text, AggregateFunctionVersion.StatX_Max_Number_And_Slash, AggregateFunctionVersion.StatX_Max_Parentheses_Decimal, AggregateFunctionVersion.StatX_Max_Parentheses_Integer_DecimalsToThousands
                Return AggregateFunctionVersion.MaxValue
            Case AggregateFunctionVersion.StatX_Prod_Number, AggregateFunctionVersion.StatX_Prod_Text
                Return AggregateFunctionVersion.StatX_Prod_Number
            Case AggregateFunctionVersion.StatX_Mode_Number, AggregateFunctionVersion.StatX_Mode_Text, AggregateFunctionVersion.StatX_Mode_Parentheses_Decimal, AggregateFunctionVersion.StatX_Mode_Parentheses_Integer_DecimalsToThousands
                Return AggregateFunctionVersion.StatX_Mode_Number
            Case AggregateFunctionVersion.StatX_Median_Number, AggregateFunctionVersion.QuantileX_Number, AggregateFunctionVersion.QuantileX_Text, AggregateFunctionVersion.QuantileX_Number_And_Slash, AggregateFunctionVersion.QuantileX_Parentheses_Decimal, AggregateFunctionVersion.QuantileX_Parentheses_Integer_DecimalsToThousands
                Return AggregateFunctionVersion.Median
            Case AggregateFunctionVersion.StatX_Variance
                Return AggregateFunctionVersion.SampleVariance
            Case AggregateFunctionVersion.StatX_Standard_Deviation
                Return AggregateFunctionVersion.PopulationStandardDeviation
            Case AggregateFunctionVersion.CountX_Count_Number, AggregateFunctionVersion.CountX_Count_Text, AggregateFunctionVersion.CountX_Count_Number_And_Slash, AggregateFunctionVersion.CountX_Count_Parenthesis_Decimal, AggregateFunctionVersion.CountX_Count_Parenthesis_Integer_DecimalsToThousands
                Return AggregateFunctionVersion.CountNonNull
        End Select
        ' Versions not listed, such as FirstQuartile or DateDiffDays, pass through unchanged, so
        ' callers can compare them directly.
        Return AggregateFunctionVersion
    End Function
    Public Function CalcoloCountAll(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        ' Counts every record, null or not, without reading the field; an empty list gives 0.
        Return Records.Count
    End Function
    Public Function CalcoliCount(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        Dim NumerototaleRecordsSenzaValore = 0

        Dim NumerototaleRecordsConValore = 0
        Dim Record As Object()
        Dim ValueInRecord As Object

        Dim Versione As PublicEnumerations.AggregateFunctionVersion = VersioneBase()
        For Each Record In Records
            ValueInRecord = Record(ReportFieldMeasure.FieldOrdinal)
            ' Only DBNull counts as a missing value; an empty string or zero counts as present.
            If ValueInRecord IsNot DBNull.Value Then
                NumerototaleRecordsConValore += 1
            Else
                NumerototaleRecordsSenzaValore += 1
            End If
        Next

        If Versione = PublicEnumerations.AggregateFunctionVersion.CountAbsoluteOnRecordsOrderedByEquallySpaced_Not_Null Then
            Return NumerototaleRecordsConValore
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.CountAbsoluteOnRecordsOrderedByEquallySpaced_Null Then
            Return NumerototaleRecordsSenzaValore
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.CountPercentualOnRecordsOrderedByEquallySpaced_Null_Over_Not_Null Then
            ' Example with 8 records, 2 of them null: Null_Over_Not_Null gives 100*2/6 ≈ 33.3,
            ' Null_Over_Total gives 25, Not_Null_Over_Total gives 75. The / operator yields a
            ' Double, so a zero denominator gives Infinity or NaN rather than an exception.
            Return 100 * NumerototaleRecordsSenzaValore / NumerototaleRecordsConValore
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.CountPercentualOnRecordsOrderedByEquallySpaced_Null_Over_Total Then
            Return 100 * NumerototaleRecordsSenzaValore / Records.Count
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.CountPercentualOnRecordsOrderedByEquallySpaced_Not_Null_Over_Total Then
            Return 100 * NumerototaleRecordsConValore / Records.Count

        Else
            ' Any version not matched above yields Nothing.
            Return Nothing
        End If

    End Function
    Public Function CalcoliQuantili(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        Dim Indice0_Based_di_Inferiore As Integer
        Dim Indice0_Based_di_Superiore As Integer
        ' Collects the values that IsNumeric accepts, sorts them, and averages the two positions
        ' the version selects; when both positions coincide, the result is that single value.
        Dim ListValues As New List(Of Object)

        Dim Record As Object()
        Dim ValueInField As Object
        For Each Record In Records
            ValueInField = Record(ReportFieldMeasure.FieldOrdinal)
            ' Values are kept in their stored type and converted to Double only for the final
            ' average, so Sort orders them with their own type's default comparison.
            If IsNumeric(ValueInField) Then
                ListValues.Add(ValueInField)
            End If
        Next
        ListValues.Sort()

        Dim Versione As PublicEnumerations.AggregateFunctionVersion = VersioneBase()
        If Versione = PublicEnumerations.AggregateFunctionVersion.FirstQuartile Then
            ' With 4 values the indices are 7\4-1=0 and 8\4-1=1, the mean of the two smallest;
            ' with 5 values both are 1, the second value alone.
            Indice0_Based_di_Inferiore = (ListValues.Count + 3) \ 4 - 1
            Indice0_Based_di_Superiore = (ListValues.Count + 4) \ 4 - 1

        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.Median Then
            ' With 4 values the indices are 1 and 2, which are averaged; with 5 values both are 2,
            ' the middle value.
            Indice0_Based_di_Inferiore = (ListValues.Count + 1) \ 2 - 1
            Indice0_Based_di_Superiore = (ListValues.Count + 2) \ 2 - 1
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.ThirdQuartile Then
            ' With 4 values the indices are 15\4-1=2 and 16\4-1=3, the mean of the two largest.
            Indice0_Based_di_Inferiore = (3 * ListValues.Count + 3) \ 4 - 1
            Indice0_Based_di_Superiore = (3 * ListValues.Count + 4) \ 4 - 1
        Else
            ' Other versions leave before any list access.
            Return Nothing
        End If

        ' Needs at least one numeric value: with an empty list both indices are -1 and the List
        ' indexer throws.
        Return (CDbl(ListValues(Indice0_Based_di_Inferiore)) + CDbl(ListValues(Indice0_Based_di_Superiore))) / 2.0
    End Function

    Public Function CalcoliCountDistinct(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        ' Whether two values count as the same is decided by the field's
        ' MyIEqualityComparer_Attivo, not by default equality.
        Dim TabhashValuesDist As New DictionaryX(Of Object, Boolean)(ReportFieldMeasure.MyIEqualityComparer_Attivo)
        Dim NumerototaleRecordsSenzaValore = 0
        Dim NumerototaleRecordsConValore = 0
        Dim Record As Object()
        Dim ValueInRecord As Object

        For Each Record In Records
            ValueInRecord = Record(ReportFieldMeasure.FieldOrdinal)
            ' DBNull is counted as missing and never enters the set, so null is not counted as a
            ' distinct value.
            If ValueInRecord IsNot DBNull.Value Then
                If Not TabhashValuesDist.ContainsKey(ValueInRecord) Then TabhashValuesDist.Add(ValueInRecord, Nothing)
                NumerototaleRecordsConValore += 1
            Else
                NumerototaleRecordsSenzaValore += 1
            End If
        Next

        ' Unlike CalcoliCount and CalcoliStat, this method tests Me.AggregateFunctionVersion
        ' directly, without VersioneBase.
        If Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.CountDistinctAbsoluteOnRecordsOrderedByEquallySpaced OrElse Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.CountDistinctX_Count_Distinct_Number Then
            Return TabhashValuesDist.Count
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.CountDistinctPercentualOnRecordsOrderedByEquallySpaced_Over_Total Then
            ' Example with 10 records, 3 of them null, and 4 distinct values: Over_Total gives 40,
            ' Over_Not_Null gives 100*4/7 ≈ 57.1, Over_Null gives 100*4/3 ≈ 133.3. A zero
            ' denominator gives Infinity or NaN.
            Return 100 * TabhashValuesDist.Count / Records.Count
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.CountDistinctPercentualOnRecordsOrderedByEquallySpaced_Over_Not_Null Then
            Return 100 * TabhashValuesDist.Count / NumerototaleRecordsConValore
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.CountDistinctPercentualOnRecordsOrderedByEquallySpaced_Over_Null Then
            Return 100 * TabhashValuesDist.Count / NumerototaleRecordsSenzaValore
        Else
            Return Nothing
        End If

    End Function


    Public Function CalcoliStat(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        ' A single pass gathers sum, sum of squares, count, min, max, product, value frequencies,
        ' and the sum and count of positive values; the version then picks the formula.
        Dim Sum As Double = 0
        Dim SumPositiveValues As Double = 0
        Dim Sum_of_sqrs As Double = 0
        Dim N As Integer = 0
        Dim NumberOfPositiveValues As Integer = 0
        ' Min and Max start at opposite extremes so the first value replaces both. With no numeric
        ' value they stay Double.MaxValue and Double.MinValue, and the Mean is 0/0, which is NaN.
        Dim Min As Double = Double.MaxValue
        Dim Max As Double = Double.MinValue

        Dim Prod As Double = 1
        Dim Frequenze As New Dictionary(Of Double, Integer)
        Dim Record As Object()
        Dim ValueInField As Object
        Dim ValDbl As Double
        For Each Record In Records
            ValueInField = Record(ReportFieldMeasure.FieldOrdinal)

            If IsNumeric(ValueInField) Then

                ValDbl = CDbl(ValueInField)

                Sum += ValDbl
                Sum_of_sqrs += ValDbl * ValDbl
                If Min > ValDbl Then Min = ValDbl
                If Max < ValDbl Then Max = ValDbl
                N += 1
                ' The product starts at 1, so no numeric values gives 1, and a single zero value
                ' makes it 0.
                Prod *= ValDbl
                ' Frequencies are keyed by the Double value, so 2 stored as an Integer and 2.0
                ' stored as a Decimal count as the same value.
                If Frequenze.ContainsKey(ValDbl) Then Frequenze(ValDbl) += 1 Else Frequenze.Add(ValDbl, 1)
                ' Zero and negative values are left out of the positive-only average.
                If ValDbl > 0 Then
                    SumPositiveValues += ValDbl
                    NumberOfPositiveValues += 1
                End If
            End If
        Next

        ' Mean,Sum,Max,Min,Delta,MidRange,SumOfSquares,
        ' Variance,RelativeStandardVariancePerc,
        ' PopulationVariance, Population Variance, PopulationRelativeStandardVariancePerc

        Dim Versione As PublicEnumerations.AggregateFunctionVersion = VersioneBase()
        If Versione = PublicEnumerations.AggregateFunctionVersion.Sum Then
            Return Sum
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.Mean Then
            ' Values 2 and 4 give 6/2 = 3.
            Return (Sum / N)
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.MinValue Then
            Return Min
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.MaxValue Then
            Return Max
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.Delta Then
            Return Max - Min
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.MidRange Then
            ' For 2 and 4 this gives 2 + (4-2)/2 = 3, and Delta gives 2.
            Return Min + (Max - Min) / 2.0

        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.SumOfSquares Then
            Return Sum_of_sqrs
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.VarianceWithoutFactor_N_over_N_minus_1 Then
            ' The same quantity as PopulationVariance, written as (N·ΣX² − (ΣX)²)/N²; for 2 and 4
            ' it is (40−36)/4 = 1. No values give 0.
            If N > 0 Then Return (Sum_of_sqrs * N - Sum * Sum) / (N * N) Else Return 0
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.PopulationVariance Then
            ' For 2 and 4: (20 − 36/2)/2 = 1.
            If N > 0 Then Return (Sum_of_sqrs - Sum * Sum / N) / N Else Return 0
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.SampleVariance Then
            ' Worked example for values 2 and 4: Sum 6, Sum_of_sqrs 20, N 2, giving (40 - 36) / 2
            ' = 2.
            If N > 0 Then Return (Sum_of_sqrs * N - Sum * Sum) / (N * (N - 1)) Else Return 0
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.PopulationStandardDeviation Then
            ' Square root of the population variance; for 2 and 4 it is √(4/4) = 1.
            If N > 0 Then Return Math.Sqrt((Sum_of_sqrs * N - Sum * Sum) / (N * N)) Else Return 0
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.RelativeStandardDeviationPercentualeOverMean Then
            ' √(N·ΣX² − (ΣX)²)/ΣX equals the population standard deviation over the mean. For 2
            ' and 4, 100·√4/6 ≈ 33.3, which is 1 over 3. A sum of zero or less gives 0.
            If Sum > 0 Then Return (100 * Math.Sqrt(Sum_of_sqrs * N - Sum * Sum) / Sum) Else Return 0

        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.AverageOnPositiveValues_Excluding_Zero Then
            ' Values −1, 0, 3 and 5 give (3+5)/2 = 4; with no positive value the result is 0.
            If NumberOfPositiveValues > 0 Then Return SumPositiveValues / NumberOfPositiveValues Else Return 0
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.StatX_Prod_Number Then
            Return Prod
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.StatX_Mode_Number Then
            ' The most frequent value; among equally frequent values, the first one read.
            Dim Moda As Object = Nothing
            ' Moda stays Nothing when no numeric value was read; otherwise it holds a Double key.
            Dim FrequenzaMassima As Integer = 0
            For Each Coppia As KeyValuePair(Of Double, Integer) In Frequenze
                If Coppia.Value > FrequenzaMassima Then
                    Moda = Coppia.Key
                    FrequenzaMassima = Coppia.Value
                End If
            Next
            Return Moda
        ElseIf Versione = PublicEnumerations.AggregateFunctionVersion.Median Then
            ' StatX_Median_Number lands here; CalcoliQuantili reads the records again and, through
            ' VersioneBase, also resolves to Median.
            Return CalcoliQuantili(MessagingSystem, Records, ReportFieldMeasure)
        Else
            Return Nothing
        End If
    End Function
    Public Function CalcoliDate(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
        ' With no date read, LowerDate stays Date.MaxValue and HigherDate stays Date.MinValue, so
        ' the span below is negative.
        Dim LowerDate As Date = Date.MaxValue
        Dim HigherDate As Date = Date.MinValue

        Dim Record As Object()
        Dim ValueInField As Object
        Dim ValDate As Date
        For Each Record In Records
            ValueInField = Record(ReportFieldMeasure.FieldOrdinal)

            ' IsDate accepts Date values and strings that parse as dates, and CDate converts both
            ' kinds.
            If IsDate(ValueInField) Then

                ValDate = CDate(ValueInField)

                If LowerDate > ValDate Then LowerDate = ValDate
                If HigherDate < ValDate Then HigherDate = ValDate
            End If
        Next
        Dim span As TimeSpan = HigherDate.Subtract(LowerDate)

        If Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.DateDiffDays Then
            ' The Total properties are fractional: a 90-minute span gives 0.0625 days or 1.5
            ' hours.
            Return span.TotalDays
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.DateDiffHours Then
            Return span.TotalHours
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.DateDiffMinutes Then
            Return span.TotalMinutes
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.DateDiffSeconds Then
            Return span.TotalSeconds
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.DateDiffMilliseconds Then
            Return span.TotalMilliseconds

        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.LowerDate OrElse Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.DateX_Date_Min Then
            Return LowerDate
        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.HigherDate OrElse Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.DateX_Date_Max Then
            Return HigherDate

        ElseIf Me.AggregateFunctionVersion = PublicEnumerations.AggregateFunctionVersion.MidRangeDate Then
            ' The halfway point of the range: a lower time of 08:00 and a higher time of 10:00 on
            ' the same day give 09:00.
            Return LowerDate.Add(TimeSpan.FromMilliseconds(span.TotalMilliseconds / 2))

        Else
            Return Nothing
        End If
    End Function


#End Region


    Public Function UtilizzabilileConDBField(ByVal DBField As DBField) As Boolean
        If DBField Is Nothing Then Return False
        ' Crosses the field's TipoSintetico with the function's UtilizzabilitaFunzione. A
        ' UtilizzabilitaFunzione value not listed in an inner Select falls to the end and returns
        ' False, and Return Nothing in a Boolean function also gives False.
        Select Case DBField.TipoSintetico
            ' Date fields are accepted by functions marked NumericTutti, the same as numeric
            ' fields.
            Case PublicEnumerations.TipoSintetico.DateTime
                Select Case UtilizzabilitaFunzione
                    Case PublicEnumerations.UtilizzabilitaFunzione.Tutti : Return True
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericTutti : Return True
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericNessuno : Return False
                    Case PublicEnumerations.UtilizzabilitaFunzione.NonNumericTutti : Return False
                End Select
            ' Enumerated fields are accepted by NumericNessuno functions but not by
            ' NonNumericTutti ones.
            Case PublicEnumerations.TipoSintetico.Enumerativo
                Select Case UtilizzabilitaFunzione
                    Case PublicEnumerations.UtilizzabilitaFunzione.Tutti : Return True
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericTutti : Return False
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericNessuno : Return True
                    Case PublicEnumerations.UtilizzabilitaFunzione.NonNumericTutti : Return False
                End Select
            Case PublicEnumerations.TipoSintetico.Testuale
                Select Case UtilizzabilitaFunzione
                    Case PublicEnumerations.UtilizzabilitaFunzione.Tutti : Return True
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericTutti : Return False
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericNessuno : Return False
                    Case PublicEnumerations.UtilizzabilitaFunzione.NonNumericTutti : Return True
                End Select
            Case PublicEnumerations.TipoSintetico.Numerico
                Select Case UtilizzabilitaFunzione
                    Case PublicEnumerations.UtilizzabilitaFunzione.Tutti : Return True
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericTutti : Return True
                    Case PublicEnumerations.UtilizzabilitaFunzione.NumericNessuno : Return False
                    Case PublicEnumerations.UtilizzabilitaFunzione.NonNumericTutti : Return False
                End Select
            Case PublicEnumerations.TipoSintetico.Unknown
                Return False
            ' Binary fields are accepted whatever the UtilizzabilitaFunzione; Unknown fields never
            ' are.
            Case PublicEnumerations.TipoSintetico.Binario
                Return True
            Case Else
                Return Nothing
        End Select
    End Function

    Public Sub CompileFunctionForAggregationIfNecessary(ByVal MessagingSystem As AppBasics.MessagingSystem)

        ' ValutatoreFunzione compiles the function's internal code with its compile options and
        ' creates an instance of the class named by NomeClasseEFunzioneInCompilazione.
        With New ValutatoreFunzione
            .InternalCode = Me.CodiceInternoFunzione
            .CompileOptions = Me.CompileOptions
            ' Cleared before compiling, so after a failed compile or a missing method it stays
            ' Nothing, which TestCondizione_FunctionForAggregation checks.
            MethodInfo = Nothing
            Try
                IstanzaClasse_FunctionForAggregation = .CompilaClasseCreaIstanza(MessagingSystem, NomeClasseEFunzioneInCompilazione)
            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText(AppBasics.ExpandException(ex))
                ResetFunction()
            End Try
            If IstanzaClasse_FunctionForAggregation IsNot Nothing Then

                ' Looked up by name, so the compiled class must expose a public method called
                ' G_NameFunction_Aggregate. Invoke later passes it the messaging system, the
                ' records and the field.
                MethodInfo = IstanzaClasse_FunctionForAggregation.GetType().GetMethod(G_NameFunction_Aggregate)
                If MethodInfo Is Nothing Then
                    MessagingSystem.StoreMultilineErrorText("Expected method """ & G_NameFunction_Aggregate & """ was not found (do not rename this function)")
                    ' The instance is cleared too, so a usable instance is kept only together with
                    ' its method.
                    IstanzaClasse_FunctionForAggregation = Nothing
                End If
            End If

        End With

    End Sub
    Public Function NomeClasseEFunzioneInCompilazione() As String
        ' Spaces and '#' become underscores: "Sum by #2" becomes "Sum_by__2".
        Return UserName_FunctionForAggregation.Replace(" ", "_").Replace("#", "_")
    End Function
    Public Overrides Sub TestCondizione_FunctionForAggregation(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ReportField As ReportField)
        ' Kept in a field because AfterRecordRead reads its FieldOrdinal and NullValueSymbol for
        ' each record.
        ReportFieldTest = ReportField
        Dim IsOk As Boolean = ReportFieldTest.ReportGridVisual.ReportGridEngine.DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystem)
        If Not IsOk Then Exit Sub
        CompileFunctionForAggregationIfNecessary(MessagingSystem)
        If MethodInfo Is Nothing Then Exit Sub

        Dim DBDataSourceRecordProvider As New ReportingEngine.DBDataSourceRecordProvider
        With DBDataSourceRecordProvider
            ' Reads at most 100 records, in order and without sampling, so the test runs on a
            ' small fixed sample of the query result.
            .WorkingMode = PublicEnumerations.WorkingModeDBReader.DBReader

            .DBObject_QueryResult = ReportFieldTest.ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL
            .DBDataSourceTarget = ReportFieldTest.ReportGridVisual.ReportGridEngine.DBDataSource

            .CloseOriginConnection = True
            .AfterRecordRead = AddressOf AfterRecordRead
            With .DBObject_QueryResult.VirtualDBObjectProperties
                .ReadBound = 100
                .ReadRandom = False
                .SamplingRate = 1
            End With
            ' Both buffers are reset before GetRecords because AfterRecordRead only appends to
            ' them.
            sb.Length = 0
            Records = New List(Of Object())
            .GetRecords(MessagingSystem, Nothing, Nothing)
        End With

        Dim Result As Object
        Try
            ' The arguments follow the same order as the parameters of the predefined calculation
            ' methods.
            Result = MethodInfo.Invoke(IstanzaClasse_FunctionForAggregation, New Object() {MessagingSystem, Records, ReportFieldTest})
            ' Replaced with text so that Result.ToString below cannot fail on Nothing.
            If Result Is Nothing Then Result = "Nothing"
            MessagingSystem.StoreMultiLineInfoText(vbCrLf & "Result computed on the first 100 values of report field " & ReportFieldTest.UserName &
                                                   vbCrLf & "(function " & ReportFieldTest.FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation &
                                                   " computed on field " & ReportFieldTest.DBFieldQueryFromName.NameFieldWithObject & ")" &
                                                   vbCrLf & "Result:" & Result.ToString &
                                                   vbCrLf & vbCrLf & "Values:" & vbCrLf & sb.ToString)
        Catch ex As Exception
            ' On any failure, including one thrown inside the invoked function, ResetFunction runs
            ' before the error and the function's name are logged.
            ResetFunction()
            MessagingSystem.StoreMultilineErrorText(AppBasics.ExpandException(ex) & vbCrLf & "Error applying Aggregate function """ & Me.UserName_FunctionForAggregation & """")
        End Try

    End Sub

    Sub AfterRecordRead(ByVal MessagingSystem As AppBasics.MessagingSystem, ByRef Record As Object())
        ' The reader hands the same buffer over for every record, so a copy is kept.
        Records.Add(DirectCast(Record.Clone(), Object()))
        ' Nulls appear in the listing as the field's NullValueSymbol; other values appear as their
        ' ToString text, one per line.
        Dim ValueInField As Object = Record(ReportFieldTest.FieldOrdinal)
        If ValueInField IsNot DBNull.Value Then
            sb.Append(vbCrLf & ValueInField.ToString)
        Else
            sb.Append(vbCrLf & ReportFieldTest.NullValueSymbol)
        End If
    End Sub

    ''' <summary>
    ''' Names the companion class below as the type used for this function's runtime links.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType As System.Type
        Get
            Return GetType(RuntimeLinks_FunctionForAggregation)
        End Get
    End Property

End Class

''' <summary>
''' Carries the tree nodes linked with an aggregate function; the constructor only hands them to the
''' base class.
''' </summary>
Public Class RuntimeLinks_FunctionForAggregation
    Inherits RuntimeLinks_GenericAggregateFunction

    Public Sub New(TreeNodesAssociated_FunctionForAggregation As System.Collections.Generic.List(Of Windows.Forms.TreeNode))
        MyBase.New(TreeNodesAssociated_FunctionForAggregation)

    End Sub
End Class
