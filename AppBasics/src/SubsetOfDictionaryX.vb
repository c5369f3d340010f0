' Unordered subsets of a DictionaryX that store only membership. Keys live in a Dictionary(Of Key,
' Boolean) with False as a placeholder, and ValueFromKey fetches each value from the parent on
' every call. Each instance registers in the parent's ListOfChildLists on construction or restore
' so the parent's Clear and Remove reach it, and Dispose unregisters it. After deserialization
' only the keys come back, and Restore_SubsetOfDictionaryX must reattach the parent before
' ValueFromKey works. The three-parameter class casts fetched values to ValueInSubset.
Option Explicit On
Option Infer On
Imports System.Runtime.Serialization
''' <summary>
''' The constraint makes ValueInSubset either ValueInFullSet or a type derived from it. The cast in
''' ValueFromKey is therefore checked at run time and throws InvalidCastException for a value of
''' another type.
''' </summary>
<Serializable()> _
Public Class SubsetOfDictionaryX(Of Key, ValueInFullSet, ValueInSubset As ValueInFullSet) 'Because I want ValueInSubset always a "cast" of ValueInFullSet we can add constrain on classes definition DictionaryX(Of Key, Value) and addition conditional to the relations... it would be nice, but our aim is save execution time reducing "casts"
    Inherits Dictionary(Of Key, Boolean)
    Implements IHasCustomRemove(Of Key)


    ''' <summary>
    ''' Not serialized; set by the constructor or by Restore_SubsetOfDictionaryX.
    ''' </summary>
    <NonSerialized()> _
    Public DictionaryX_Parent As DictionaryX(Of Key, ValueInFullSet)

    ''' <summary>
    ''' Shares the parent's comparer so membership uses the parent's key equality. It then registers
    ''' in ListOfChildLists, creating it on first use and skipping a repeat registration.
    ''' </summary>
    Public Sub New(ByVal DictionaryX_Parent As DictionaryX(Of Key, ValueInFullSet))
        MyBase.New(DictionaryX_Parent.Comparer)
        Me.DictionaryX_Parent = DictionaryX_Parent
        'fino a qua codice per l'assegmento del parent

        Dim DictionaryX_Parent_local = Me.DictionaryX_Parent
        If DictionaryX_Parent_local.ListOfChildLists Is Nothing Then
            DictionaryX_Parent_local.ListOfChildLists = New Dictionary(Of Object, Boolean)
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        ElseIf Not DictionaryX_Parent_local.ListOfChildLists.ContainsKey(Me) Then
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        End If
        DictionaryX_Parent_local = Nothing
    End Sub

    ''' <summary>
    ''' Only the keys come back; DictionaryX_Parent stays Nothing until Restore_SubsetOfDictionaryX
    ''' runs.
    ''' </summary>
    Public Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
    End Sub

    Public Sub Backup_SubsetOfDictionaryX()
        Dim KeyItem As Key
        For Each KeyItem In Me.Keys
            If TypeOf KeyItem Is IoggettoWithBackupRestore Then DirectCast(KeyItem, IoggettoWithBackupRestore).Backup()
        Next
    End Sub

    ''' <summary>
    ''' Reattaches to and re-registers with the given parent. It then restores every key
    ''' implementing IoggettoWithBackupRestore with the single RuntimeLinks_IntrnKeys object, which
    ''' is Nothing when omitted.
    ''' </summary>
    Public Sub Restore_SubsetOfDictionaryX(ByVal MessagingSystem As MessagingSystem, ByVal DictionaryX As DictionaryX(Of Key, ValueInFullSet), Optional ByVal RuntimeLinks_IntrnKeys As Object = Nothing)
        Me.DictionaryX_Parent = DictionaryX
        Dim KeyItem As Key

        'fino a qua codice per l'assegmento del parent
        Dim DictionaryX_Parent_local = Me.DictionaryX_Parent
        If DictionaryX_Parent_local.ListOfChildLists Is Nothing Then
            DictionaryX_Parent_local.ListOfChildLists = New Dictionary(Of Object, Boolean)
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        ElseIf Not DictionaryX_Parent_local.ListOfChildLists.ContainsKey(Me) Then
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        End If
        DictionaryX_Parent_local = Nothing

        'fino a qua codice per la validità
        For Each KeyItem In Me.Keys
            If TypeOf KeyItem Is IoggettoWithBackupRestore Then DirectCast(KeyItem, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnKeys)
        Next
    End Sub

    ''' <summary>
    ''' An existing instance is emptied with the base Dictionary.Clear and keeps its current parent.
    ''' The DictionaryX argument is used only for a new instance.
    ''' </summary>
    Public Shared Sub NewIfNothingOrElseClear(ByRef SubsetDictionaryX As SubsetOfDictionaryX(Of Key, ValueInFullSet, ValueInSubset), ByRef DictionaryX As DictionaryX(Of Key, ValueInFullSet))
        If SubsetDictionaryX Is Nothing Then
            SubsetDictionaryX = New SubsetOfDictionaryX(Of Key, ValueInFullSet, ValueInSubset)(DictionaryX)
        Else
            SubsetDictionaryX.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Unregisters from the parent. Keys are kept, and ValueFromKey still reads through
    ''' DictionaryX_Parent.
    ''' </summary>
    Public Sub Dispose()
        Me.DictionaryX_Parent.ListOfChildLists.Remove(Me)
    End Sub

    ''' <summary>
    ''' A non-member returns Nothing, the default of ValueInSubset. A member key missing from the
    ''' parent throws KeyNotFoundException.
    ''' </summary>
    Public Function ValueFromKey(ByVal ItemKey As Key) As ValueInSubset
        If Not Me.ContainsKey(ItemKey) Then Return Nothing

        Return CType(Me.DictionaryX_Parent(ItemKey), ValueInSubset)
    End Function

    ''' <summary>
    ''' Records membership only. The key is not checked against the parent, and a duplicate throws
    ''' ArgumentException from the base Add.
    ''' </summary>
    Public Overloads Sub Add(ByVal ItemKey As Key)
        MyBase.Add(ItemKey, False)
    End Sub

    ''' <summary>
    ''' Reached from the parent's Remove through IHasCustomRemove; an absent key is ignored.
    ''' </summary>
    Public Overloads Sub Remove(ByVal ItemKey As Key) Implements IHasCustomRemove(Of Key).Remove
        MyBase.Remove(ItemKey)
    End Sub


End Class

''' <summary>
''' Same as the class above without the ValueInSubset cast; this is the type the parent's Clear
''' matches.
''' </summary>
<Serializable()> _
Public Class SubsetOfDictionaryX(Of Key, ValueInFullSet)
    Inherits Dictionary(Of Key, Boolean)
    Implements IHasCustomRemove(Of Key)


    <NonSerialized()> _
    Public DictionaryX_Parent As DictionaryX(Of Key, ValueInFullSet)

    Public Sub New(ByVal DictionaryX_Parent As DictionaryX(Of Key, ValueInFullSet))
        MyBase.New(DictionaryX_Parent.Comparer)
        Me.DictionaryX_Parent = DictionaryX_Parent
        'fino a qua codice per l'assegmento del parent

        Dim DictionaryX_Parent_local = Me.DictionaryX_Parent
        If DictionaryX_Parent_local.ListOfChildLists Is Nothing Then
            DictionaryX_Parent_local.ListOfChildLists = New Dictionary(Of Object, Boolean)
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        ElseIf Not DictionaryX_Parent_local.ListOfChildLists.ContainsKey(Me) Then
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        End If
        DictionaryX_Parent_local = Nothing
    End Sub

    Public Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
    End Sub

    Public Sub Backup_SubsetOfDictionaryX()
        Dim KeyItem As Key
        For Each KeyItem In Me.Keys
            If TypeOf KeyItem Is IoggettoWithBackupRestore Then DirectCast(KeyItem, IoggettoWithBackupRestore).Backup()
        Next
    End Sub

    ''' <summary>
    ''' Follows the same reattach, register and key-restore sequence as the three-parameter Restore.
    ''' </summary>
    Public Sub Restore_SubsetOfDictionaryX(ByVal MessagingSystem As MessagingSystem, ByVal DictionaryX As DictionaryX(Of Key, ValueInFullSet), Optional ByVal RuntimeLinks_IntrnKeys As Object = Nothing)
        Me.DictionaryX_Parent = DictionaryX
        Dim KeyItem As Key

        'fino a qua codice per l'assegmento del parent
        Dim DictionaryX_Parent_local = Me.DictionaryX_Parent
        If DictionaryX_Parent_local.ListOfChildLists Is Nothing Then
            DictionaryX_Parent_local.ListOfChildLists = New Dictionary(Of Object, Boolean)
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        ElseIf Not DictionaryX_Parent_local.ListOfChildLists.ContainsKey(Me) Then
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        End If
        DictionaryX_Parent_local = Nothing

        'fino a qua codice per la validità
        For Each KeyItem In Me.Keys
            If TypeOf KeyItem Is IoggettoWithBackupRestore Then DirectCast(KeyItem, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnKeys)
        Next
    End Sub

    Public Shared Sub NewIfNothingOrElseClear(ByRef SubsetDictionaryX As SubsetOfDictionaryX(Of Key, ValueInFullSet), ByRef DictionaryX As DictionaryX(Of Key, ValueInFullSet))
        If SubsetDictionaryX Is Nothing Then
            SubsetDictionaryX = New SubsetOfDictionaryX(Of Key, ValueInFullSet)(DictionaryX)
        Else
            SubsetDictionaryX.Clear()
        End If
    End Sub

    Public Sub Dispose()
        Me.DictionaryX_Parent.ListOfChildLists.Remove(Me)
    End Sub

    ''' <summary>
    ''' A non-member returns the default of ValueInFullSet. A member's value is read from the parent
    ''' on each call.
    ''' </summary>
    Public Function ValueFromKey(ByVal ItemKey As Key) As ValueInFullSet
        If Not Me.ContainsKey(ItemKey) Then Return Nothing
        Return Me.DictionaryX_Parent(ItemKey)
    End Function

    Public Overloads Sub Add(ByVal ItemKey As Key)
        MyBase.Add(ItemKey, False)
    End Sub

    Public Overloads Sub Remove(ByVal ItemKey As Key) Implements IHasCustomRemove(Of Key).Remove
        MyBase.Remove(ItemKey)
    End Sub


End Class
