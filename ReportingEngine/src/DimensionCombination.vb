' Wraps an ordered subset of the engine's report fields, each held as a dimension, so a grid can
' keep one hierarchy of dimensions. Backup and Restore pass through to that subset, and Restore
' also builds it when none exists yet.
Option Infer Off
Option Explicit On
#Region "Gestione generica delle dimensioni"

<Serializable()> Public Class DimensionCombination
    Public DimensionHierarchy As AppBasics.SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
    ''' <summary>
    ''' The hierarchy is still Nothing here, so Restore creates it from the engine's field
    ''' collection.
    ''' </summary>
    Public Sub New(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ReportGridVisual As ReportGridVisual)
        Restore_DimensionCombination(MessagingSystem, ReportGridVisual)
    End Sub
    Public Sub Backup_DimensionCombination()
        If Not DimensionHierarchy Is Nothing Then
            DimensionHierarchy.Backup_SequentialSubsetOfDictionaryX()
        End If
    End Sub
    Public Sub Restore_DimensionCombination(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ReportGridVisual As ReportGridVisual)
        If Not DimensionHierarchy Is Nothing Then
            DimensionHierarchy.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, ReportGridVisual.ReportGridEngine.OggettiFieldReport, Nothing)
        Else
            DimensionHierarchy = New AppBasics.SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)(ReportGridVisual.ReportGridEngine.OggettiFieldReport)
        End If
    End Sub

    ''' <summary>
    ''' Returns the deepest dimension, or Nothing for an empty hierarchy.
    ''' </summary>
    Public Function LastField() As ReportFieldDimension
        With DimensionHierarchy
            If .OrderedSequence.Count > 0 Then
                Return .OrderedSequence(.OrderedSequence.Count - 1)
            End If
        End With
        Return Nothing
    End Function
End Class

#End Region
