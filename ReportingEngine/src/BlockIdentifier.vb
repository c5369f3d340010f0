' Identifies a block of the report grid by pairing a dimension combination with one sample record,
' RecordQualunque, whose value at each dimension's FieldOrdinal is that block's coordinate on the
' dimension. KeyName turns those values into display text. The three comparers order blocks or
' cells by walking the hierarchy's OrderedSequence level by level and comparing the record values
' with each dimension's Comparer_Attivo. DBNull is treated as Nothing, and a collapsed value ends
' the comparison early. Backup and Restore pass through to the dimension combination and the chart
' settings, and Restore expects a RuntimeLinks_BlockIdentifier that supplies the grid visual.
Imports AppBasics
<Serializable()> Public Class BlockIdentifier
    Implements IoggettoWithBackupRestore, IComparable(Of BlockIdentifier)
    'coordinate nella griglia
    Public Larghezza_BlockIdentifierColonna As Integer
    Public Altezza_BlockIdentifierRiga As Integer
    Public RowBlockSpacing As Integer
    Public ColBlockSpacing As Integer

    'identificazione
    Public DimensionCombination As DimensionCombination
    ''' <summary>
    ''' Indexed by each dimension's FieldOrdinal. KeyName needs it set, while the comparers read a
    ''' missing record as Nothing for every level.
    ''' </summary>
    Public RecordQualunque() As Object
    Public SettingsForLabelChart As SettingsForLabelChart

    ''' <summary>
    ''' Only the combination is set here, so RecordQualunque must be assigned before KeyName is
    ''' called.
    ''' </summary>
    Sub New(ByVal DimensionCombination As DimensionCombination)
        Me.DimensionCombination = DimensionCombination
    End Sub
    ''' <summary>
    ''' Each part is backed up only when it is present.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If DimensionCombination IsNot Nothing Then DimensionCombination.Backup_DimensionCombination()
        If SettingsForLabelChart IsNot Nothing Then SettingsForLabelChart.Backup_SettingsForLabelChart()
    End Sub
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        ' DirectCast throws InvalidCastException unless the links object is a
        ' RuntimeLinks_BlockIdentifier, the type that RestoreLinksType reports.
        With DirectCast(RuntimeLinks, RuntimeLinks_BlockIdentifier)
            If DimensionCombination IsNot Nothing Then DimensionCombination.Restore_DimensionCombination(MessagingSystem, .ReportGridVisual)
        End With
        If SettingsForLabelChart IsNot Nothing Then SettingsForLabelChart.Restore_SettingsForLabelChart(MessagingSystem)
    End Sub

    '                                          Per cella immaginaria
    <NonSerialized()> Private sb As System.Text.StringBuilder
    ''' <summary>
    ''' Joins the trimmed values of the last MaxDimensioniDalFondo levels with ", ". For example,
    ''' with three levels holding "A ", "B" and DBNull and a maximum of 2, the loop starts at index
    ''' 1 and gives "B, " followed by the NullValueSymbol.
    ''' </summary>
    Public Function KeyName(Optional ByVal MaxDimensioniDalFondo As Integer = Integer.MaxValue) As String
        If sb Is Nothing Then sb = New System.Text.StringBuilder
        sb.Length = 0

        Dim ComboListCount As Integer = 0

        ' The start index is Count minus the maximum, floored at 0, so the default
        ' Integer.MaxValue covers every level. Count is never negative, so the subtraction cannot
        ' overflow.
        For l = Math.Max(0, DimensionCombination.DimensionHierarchy.OrderedSequence.Count - MaxDimensioniDalFondo) To DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1
            Dim DimensionElement As ReportFieldDimension = DimensionCombination.DimensionHierarchy.OrderedSequence(l)
            With DimensionElement
                Dim Value As Object = RecordQualunque(DimensionElement.FieldOrdinal)
                ' DBNull and Nothing map to separate symbols, so the two kinds of missing value
                ' stay distinct in the key.
                If Value Is DBNull.Value Then
                    Value = .NullValueSymbol
                ElseIf Value Is Nothing Then
                    Value = .NothingSymbol
                End If
                ' The separator is left off only after the hierarchy's last level, and every range
                ' ends at that level, so the key never ends with ", ".
                If DimensionElement IsNot DimensionCombination.DimensionHierarchy.OrderedSequence(DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1) Then
                    sb.Append(Value.ToString.Trim & ", ")
                Else
                    sb.Append(Value.ToString.Trim)
                End If
            End With
            ComboListCount += 1
            If ComboListCount > MaxDimensioniDalFondo Then Exit For
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Delegates the ordering to CBlockIdentifier.Compare.
    ''' </summary>
    Public Function CompareTo(ByVal obj As BlockIdentifier) As Integer Implements System.IComparable(Of BlockIdentifier).CompareTo
        Return CBlockIdentifier.Compare(Me, obj)
    End Function

    ''' <summary>
    ''' Callers use this to build the links object that Restore casts to.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_BlockIdentifier)
        End Get
    End Property
End Class
''' <summary>
''' Holds runtime references that Restore needs and that are not stored with the serialized block.
''' </summary>
Public Class RuntimeLinks_BlockIdentifier
    Public ReportGridVisual As ReportGridVisual
    Sub New(ByVal ReportGridVisual As ReportGridVisual)
        Me.ReportGridVisual = ReportGridVisual
    End Sub
End Class
<Serializable()> Public Class Comparer_BlockIdentifier
    Implements System.Collections.Generic.IComparer(Of BlockIdentifier)

    ''' <summary>
    ''' Hierarchies of different length, or with a different dimension KeyName at any level, make
    ''' this return -1. Otherwise the first level whose values differ decides the result.
    ''' </summary>
    Public Overridable Function Compare(ByVal BlockIdentifier1 As BlockIdentifier, ByVal BlockIdentifier2 As BlockIdentifier) As Integer Implements System.Collections.Generic.IComparer(Of BlockIdentifier).Compare
        If BlockIdentifier1.DimensionCombination.DimensionHierarchy.OrderedSequence.Count <> BlockIdentifier2.DimensionCombination.DimensionHierarchy.OrderedSequence.Count Then Return -1

        With BlockIdentifier1
            For l = 0 To BlockIdentifier1.DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1
                Dim ReportFieldDimension As ReportFieldDimension = BlockIdentifier1.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                Dim ReportFieldDimension2 As ReportFieldDimension = BlockIdentifier2.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                ' Dimension key names match ignoring case, under the invariant culture.
                If Not System.StringComparer.InvariantCultureIgnoreCase.Compare(ReportFieldDimension.KeyName, ReportFieldDimension2.KeyName) = 0 Then Return -1
                Dim Value As Object = Nothing
                Dim Value2 As Object = Nothing
                ' Both values are read at the first block's FieldOrdinal for this level.
                If BlockIdentifier1.RecordQualunque IsNot Nothing Then Value = BlockIdentifier1.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                If BlockIdentifier2.RecordQualunque IsNot Nothing Then Value2 = BlockIdentifier2.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                ' Turning DBNull into Nothing lets the active comparer handle both kinds of null
                ' the same way.
                If Value Is DBNull.Value Then Value = Nothing
                If Value2 Is DBNull.Value Then Value2 = Nothing
                ' When the first value is one of the dimension's collapsed values and the two
                ' values compare equal, the blocks are equal whatever the deeper levels hold. For
                ' example, if Region "North" is collapsed, two North blocks with different cities
                ' return 0.
                If Value IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues.ContainsKey(Value) AndAlso ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2) = 0 Then Return 0
                ' Values of different runtime types return -1 before the comparer is called, so
                ' the comparer never gets mixed types.
                If Value IsNot Nothing AndAlso Value2 IsNot Nothing AndAlso Value.GetType IsNot Value2.GetType Then Return -1
                Dim CompareResult As Integer = ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2)
                If Not CompareResult = 0 Then Return CompareResult
            Next
        End With

        ' All levels are equal.
        Return 0
    End Function
End Class

<Serializable()> Public Class Comparer_CellOnBlockIdentifierPerTotali
    Implements System.Collections.Generic.IComparer(Of Cell)

    ''' <summary>
    ''' The branch is chosen only by x's role. y is read through the same total-specific block, so
    ''' it is assumed to have the same role.
    ''' </summary>
    Public Function Compare(ByVal x As Cell, ByVal y As Cell) As Integer Implements System.Collections.Generic.IComparer(Of Cell).Compare
        Select Case x.CellRole
            Case PublicEnumerations.CellRole.TotaleRiga
                With x.BlockIdentifierRiga
                    ' Hierarchies of different length return -1.
                    If x.BlockIdentifierPerTotaleRiga.DimensionCombination.DimensionHierarchy.OrderedSequence.Count <> y.BlockIdentifierPerTotaleRiga.DimensionCombination.DimensionHierarchy.OrderedSequence.Count Then Return -1
                    For l = 0 To x.BlockIdentifierPerTotaleRiga.DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1
                        Dim ReportFieldDimension As ReportFieldDimension = x.BlockIdentifierPerTotaleRiga.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                        Dim ReportFieldDimension2 As ReportFieldDimension = y.BlockIdentifierPerTotaleRiga.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                        ' Comparison stops before the stratifying total field, so only the levels
                        ' above it count. For example, with Year, Month and Day stratified on
                        ' Month, only Year is compared.
                        If x.ReportFieldStratificanteTotale Is ReportFieldDimension Then Exit For

                        Dim Value As Object = Nothing
                        Dim Value2 As Object = Nothing
                        If x.BlockIdentifierPerTotaleRiga.RecordQualunque IsNot Nothing Then Value = x.BlockIdentifierPerTotaleRiga.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                        If y.BlockIdentifierPerTotaleRiga.RecordQualunque IsNot Nothing Then Value2 = y.BlockIdentifierPerTotaleRiga.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                        If Value Is DBNull.Value Then Value = Nothing
                        If Value2 Is DBNull.Value Then Value2 = Nothing
                        ' A collapsed value that compares equal makes the cells equal, as in
                        ' Comparer_BlockIdentifier, but here values of different types are not
                        ' rejected and go straight to the comparer.
                        If Value IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues.ContainsKey(Value) AndAlso ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2) = 0 Then Return 0
                        Dim CompareResult As Integer = ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2)
                        If Not CompareResult = 0 Then Return CompareResult
                        If x.ReportFieldStratificanteTotale Is ReportFieldDimension Then Exit For
                    Next
                End With

            ' Mirrors the row-total branch, using the column-total block.
            Case PublicEnumerations.CellRole.TotaleColonna
                With x.BlockIdentifierColonna
                    If x.BlockIdentifierPerTotaleColonna.DimensionCombination.DimensionHierarchy.OrderedSequence.Count <> y.BlockIdentifierPerTotaleColonna.DimensionCombination.DimensionHierarchy.OrderedSequence.Count Then Return -1
                    For l = 0 To x.BlockIdentifierPerTotaleColonna.DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1
                        Dim ReportFieldDimension As ReportFieldDimension = x.BlockIdentifierPerTotaleColonna.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                        Dim ReportFieldDimension2 As ReportFieldDimension = y.BlockIdentifierPerTotaleColonna.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                        If x.ReportFieldStratificanteTotale Is ReportFieldDimension Then Exit For

                        Dim Value As Object = Nothing
                        Dim Value2 As Object = Nothing
                        If x.BlockIdentifierPerTotaleColonna.RecordQualunque IsNot Nothing Then Value = x.BlockIdentifierPerTotaleColonna.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                        If y.BlockIdentifierPerTotaleColonna.RecordQualunque IsNot Nothing Then Value2 = y.BlockIdentifierPerTotaleColonna.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                        If Value Is DBNull.Value Then Value = Nothing
                        If Value2 Is DBNull.Value Then Value2 = Nothing
                        If Value IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues.ContainsKey(Value) AndAlso ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2) = 0 Then Return 0
                        Dim CompareResult As Integer = ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2)
                        If Not CompareResult = 0 Then Return CompareResult
                        If x.ReportFieldStratificanteTotale Is ReportFieldDimension Then Exit For
                    Next
                End With

            Case Else
                'non ci serve confrontare due sezioni, e non voglio indagare se testate salienti sono del pari rango e se confrontabili
        End Select

        ' Cells with other roles, and total cells that are equal on every compared level, come out
        ' equal.
        Return 0
    End Function
End Class

''' <summary>
''' Compares the blocks the two cells have for one field, level by level, up to and including that
''' field.
''' </summary>
<Serializable()> Friend Class Comparer_CellOnBlockIdentifierTroncato
    Implements System.Collections.Generic.IComparer(Of Cell)
    Public MessagingSystem As MessagingSystem
    Public Sub New(ByVal MessagingSystem As MessagingSystem, ByVal ReportFieldDimension As ReportField)
        Me.ReportFieldDimension = ReportFieldDimension
        Me.MessagingSystem = MessagingSystem
    End Sub

    ''' <summary>
    ''' Not serialized, so after deserialization this is Nothing and Compare returns 0 for every
    ''' pair.
    ''' </summary>
    <NonSerialized()> Public ReportFieldDimension As ReportField
    Public Function Compare(ByVal x As Cell, ByVal y As Cell) As Integer Implements System.Collections.Generic.IComparer(Of Cell).Compare
        If ReportFieldDimension Is Nothing Then Return 0
        ' A cell with no block for the field makes the result -1.
        Dim BlockIdentifier1 As BlockIdentifier = x.BlockIdentifierRigaOColonnaoSezione(MessagingSystem, ReportFieldDimension)
        Dim BlockIdentifier2 As BlockIdentifier = y.BlockIdentifierRigaOColonnaoSezione(MessagingSystem, ReportFieldDimension)
        If BlockIdentifier1 Is Nothing OrElse BlockIdentifier2 Is Nothing Then Return -1
        Dim NumberOfComparedColumns As Integer
        ' NumberOfComparedColumns holds the last index to compare, which is the shorter
        ' hierarchy's Count - 1. For example, counts of 3 and 2 give 1, so indices 0 and 1 are
        ' compared.
        If BlockIdentifier1.DimensionCombination.DimensionHierarchy.OrderedSequence.Count = BlockIdentifier2.DimensionCombination.DimensionHierarchy.OrderedSequence.Count Then
            NumberOfComparedColumns = BlockIdentifier1.DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1
        Else
            NumberOfComparedColumns = Math.Min(BlockIdentifier1.DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1, BlockIdentifier2.DimensionCombination.DimensionHierarchy.OrderedSequence.Count - 1)
        End If
        ' -1 means at least one hierarchy is empty, so there is nothing to compare.
        If NumberOfComparedColumns = -1 Then Return 0
        With BlockIdentifier1
            For l = 0 To NumberOfComparedColumns
                Dim ReportFieldDimension As ReportFieldDimension = BlockIdentifier1.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                Dim ReportFieldDimension2 As ReportFieldDimension = BlockIdentifier2.DimensionCombination.DimensionHierarchy.OrderedSequence(l)
                Dim Value As Object = Nothing
                Dim Value2 As Object = Nothing
                If BlockIdentifier1.RecordQualunque IsNot Nothing Then Value = BlockIdentifier1.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                If BlockIdentifier2.RecordQualunque IsNot Nothing Then Value2 = BlockIdentifier2.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                If Value Is DBNull.Value Then Value = Nothing
                If Value2 Is DBNull.Value Then Value2 = Nothing
                ' A collapsed value that compares equal ends the comparison as equal.
                If Value IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues IsNot Nothing AndAlso ReportFieldDimension.ListOfCollapsedValues.ContainsKey(Value) AndAlso ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2) = 0 Then Return 0
                Dim CompareResult As Integer = ReportFieldDimension.Comparer_Attivo.Compare(Value, Value2)
                If Not CompareResult = 0 Then Return CompareResult
                ' The target field itself is compared before the loop stops, unlike the totals
                ' comparer, which excludes its stratifying field.
                If ReportFieldDimension Is Me.ReportFieldDimension Then Exit For
            Next
        End With
        ' Every compared level was equal.
        Return 0
    End Function
End Class
