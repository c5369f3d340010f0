' Extends the generic Dictionary with a registry of subset views. SubsetOfDictionaryX and
' SequentialSubsetOfDictionaryX instances add themselves to ListOfChildLists, and this class's
' Clear and Remove use that registry to empty or update them. Backup_DictionaryX and
' Restore_DictionaryX walk every key and value and call Backup or Restore on those implementing
' IoggettoWithBackupRestore. ListOfChildLists is not serialized, so after deserialization it stays
' Nothing until a child registers again.
Option Explicit On
Option Infer On
Imports System.Runtime.Serialization
<Serializable> _
Public Class DictionaryX(Of Key, Value)
    Inherits Dictionary(Of Key, Value)

    ''' <summary>
    ''' Keyed by the child object itself, and entries are always added with False. It is Nothing
    ''' until the first child registers.
    ''' </summary>
    <NonSerialized()> _
    Public ListOfChildLists As Dictionary(Of Object, Boolean) 'tiene riferimenti a tutte le sottoliste di SubsetDictionaryX e SequentialSubsetOfDictionaryX (nel secondo campo non utilizzato)

    ''' <summary>
    ''' The base dictionary keeps the comparer, and child subsets copy Comparer, so they match keys
    ''' the same way. Passing Nothing selects the default comparer.
    ''' </summary>
    Public Sub New(ByVal IEqualityComparer As IEqualityComparer(Of Key))
        MyBase.New(IEqualityComparer)
    End Sub

    Public Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
    End Sub
    ''' <summary>
    ''' Only the entries are copied; the source's ListOfChildLists is not carried over.
    ''' </summary>
    Public Sub New(ByVal DictionaryX As DictionaryX(Of Key, Value), ByVal IEqualityComparer As IEqualityComparer(Of Key))
        MyBase.New(DictionaryX, IEqualityComparer)
    End Sub

    Public Sub New(ByVal DictionaryXSorted As DictionaryXSorted(Of Key, Value), ByVal IEqualityComparer As IEqualityComparer(Of Key))
        MyBase.New(DictionaryXSorted.ListaKey_Oggetti, IEqualityComparer)
    End Sub

    Public Sub Backup_DictionaryX()
        Dim KVP As KeyValuePair(Of Key, Value)
        For Each KVP In Me
            If TypeOf KVP.Key Is IoggettoWithBackupRestore Then DirectCast(KVP.Key, IoggettoWithBackupRestore).Backup()
            If TypeOf KVP.Value Is IoggettoWithBackupRestore Then DirectCast(KVP.Value, IoggettoWithBackupRestore).Backup()
        Next
    End Sub

    ''' <summary>
    ''' Every restorable key gets RuntimeLinks_Keys and every restorable value gets
    ''' RuntimeLinks_Values, with no check of their types.
    ''' </summary>
    Public Sub Restore_DictionaryX(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks_Values As Object, ByVal RuntimeLinks_Keys As Object)
        Dim KVP As KeyValuePair(Of Key, Value)
        Dim ioggetto As IoggettoWithBackupRestore
        For Each KVP In Me
            If TypeOf KVP.Key Is IoggettoWithBackupRestore Then
                ioggetto = DirectCast(KVP.Key, IoggettoWithBackupRestore)
                DirectCast(KVP.Key, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_Keys)
            End If
            If TypeOf KVP.Value Is IoggettoWithBackupRestore Then
                ioggetto = DirectCast(KVP.Value, IoggettoWithBackupRestore)
                DirectCast(KVP.Value, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_Values)
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each restorable key or value, this uses the first object in the matching array whose
    ''' exact runtime type equals its RestoreLinksType; a derived type does not match. Example: a
    ''' value expecting T with RuntimeLinks_Values {A, T, T} gets the first T. If nothing matches,
    ''' the exception names the type and ends the walk, so later entries stay unrestored.
    ''' </summary>
    Public Sub Restore_DictionaryX(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks_Values() As Object, ByVal RuntimeLinks_Keys() As Object)
        Dim KVP As KeyValuePair(Of Key, Value)
        Dim AlmenoUnoTrovato As Boolean
        Dim ioggetto As IoggettoWithBackupRestore
        Dim RuntimeLinks As Object
        For Each KVP In Me
            If TypeOf KVP.Key Is IoggettoWithBackupRestore Then
                AlmenoUnoTrovato = False
                ioggetto = DirectCast(KVP.Key, IoggettoWithBackupRestore)
                For Each RuntimeLinks In RuntimeLinks_Keys
                    If RuntimeLinks.GetType Is ioggetto.RestoreLinksType Then
                        DirectCast(KVP.Key, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks)
                        AlmenoUnoTrovato = True
                        Exit For
                    End If
                Next
                If Not AlmenoUnoTrovato Then
                    Throw New Exception("RuntimeLinks not found for: " & ioggetto.RestoreLinksType.FullName)
                End If
            End If
            If TypeOf KVP.Value Is IoggettoWithBackupRestore Then
                AlmenoUnoTrovato = False
                ioggetto = DirectCast(KVP.Value, IoggettoWithBackupRestore)
                For Each RuntimeLinks In RuntimeLinks_Values
                    If RuntimeLinks.GetType Is ioggetto.RestoreLinksType Then
                        DirectCast(KVP.Value, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks)
                        AlmenoUnoTrovato = True
                        Exit For
                    End If
                Next
                If Not AlmenoUnoTrovato Then
                    Throw New Exception("RuntimeLinks not found for: " & ioggetto.RestoreLinksType.FullName)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a new dictionary with the same keys, each mapped to False, using this comparer and
    ''' sized to Count.
    ''' </summary>
    Public Function DictionaryOfKeys() As Dictionary(Of Key, Boolean)
        Dim ReturnedDictionary As New Dictionary(Of Key, Boolean)(Me.Count, Me.Comparer)
        Dim KeyItem As Key
        For Each KeyItem In MyBase.Keys
            ReturnedDictionary.Add(KeyItem, False)
        Next
        Return ReturnedDictionary
    End Function

    Public Function CreateListOfValues() As List(Of Value)
        Dim ReturnedList As New List(Of Value)
        ReturnedList.AddRange(Me.Values)
        Return ReturnedList
    End Function

    ''' <summary>
    ''' An existing instance is emptied through the shadowing Clear below, so its registered
    ''' children are cleared too. The comparer is used only when a new instance is created.
    ''' </summary>
    Public Shared Sub NewIfNothingOrElseClear(ByRef DictionaryX As DictionaryX(Of Key, Value), Optional ByVal IEqualityComparer As System.Collections.Generic.IEqualityComparer(Of Key) = Nothing)
        If DictionaryX Is Nothing Then
            DictionaryX = New DictionaryX(Of Key, Value)(IEqualityComparer)
        Else
            DictionaryX.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Shadows Dictionary.Clear, so it runs only through a DictionaryX-typed reference. Children
    ''' stay registered but lose their entries. Only the two-parameter child classes with the same
    ''' Key and Value match these TypeOf tests.
    ''' </summary>
    Public Overloads Sub Clear()
        MyBase.Clear()
        If Me.ListOfChildLists IsNot Nothing Then
            ' Keys are copied first because the loop may remove entries from ListOfChildLists,
            ' which is not allowed while that collection is being enumerated.
            Dim ListOfPositions As New List(Of Object)(Me.ListOfChildLists.Keys)
            Dim ChildList As Object
            For Each ChildList In ListOfPositions
                If ChildList Is Nothing Then
                    Me.ListOfChildLists.Remove(ChildList)
                ElseIf TypeOf ChildList Is SequentialSubsetOfDictionaryX(Of Key, Value) Then
                    DirectCast(ChildList, SequentialSubsetOfDictionaryX(Of Key, Value)).Clear()
                ElseIf TypeOf ChildList Is SubsetOfDictionaryX(Of Key, Value) Then
                    DirectCast(ChildList, SubsetOfDictionaryX(Of Key, Value)).Clear()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets DictionaryX_Parent of every child listed in Cloned to this instance. The children stay
    ''' registered in Cloned.ListOfChildLists, not in this instance's list.
    ''' </summary>
    Public Sub AssignAsParentToChildLists(ByRef Cloned As DictionaryX(Of Key, Value))
        If Cloned.ListOfChildLists IsNot Nothing Then
            Dim ChildList As Object
            For Each ChildList In Cloned.ListOfChildLists.Keys
                If ChildList Is Nothing Then
                    Me.ListOfChildLists.Remove(ChildList)
                ElseIf TypeOf ChildList Is SequentialSubsetOfDictionaryX(Of Key, Value) Then
                    DirectCast(ChildList, SequentialSubsetOfDictionaryX(Of Key, Value)).DictionaryX_Parent = Me
                ElseIf TypeOf ChildList Is SubsetOfDictionaryX(Of Key, Value) Then
                    DirectCast(ChildList, SubsetOfDictionaryX(Of Key, Value)).DictionaryX_Parent = Me
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Children are matched by base type: Dictionary(Of Key, Boolean) for subsets and Dictionary(Of
    ''' Key, Integer) for sequential subsets, so both generic forms of each are reached. Each child
    ''' holding the key removes it through IHasCustomRemove before the parent drops it. A key
    ''' missing from the parent is still removed from children that hold it, and the base Remove
    ''' then returns without error.
    ''' </summary>
    Public Overloads Sub Remove(ByVal ItemKey As Key)
        If Me.ListOfChildLists IsNot Nothing Then
            Dim ChildList As Object
            For Each ChildList In Me.ListOfChildLists.Keys
                If ChildList Is Nothing Then
                    Me.ListOfChildLists.Remove(ChildList)
                ElseIf TypeOf ChildList Is Dictionary(Of Key, Boolean) Then
                    Dim SubsetDictionaryX_local As Dictionary(Of Key, Boolean) = DirectCast(ChildList, Dictionary(Of Key, Boolean))
                    If SubsetDictionaryX_local.ContainsKey(ItemKey) Then
                        If TypeOf ChildList Is IHasCustomRemove(Of Key) Then DirectCast(ChildList, IHasCustomRemove(Of Key)).Remove(ItemKey)
                    End If
                ElseIf TypeOf ChildList Is Dictionary(Of Key, Integer) Then
                    Dim SequentialSubsetDictionaryX_local As Dictionary(Of Key, Integer) = DirectCast(ChildList, Dictionary(Of Key, Integer))
                    ' Checked first because the sequential Remove reads Me.Item, which throws
                    ' KeyNotFoundException for a key it lacks.
                    If SequentialSubsetDictionaryX_local.ContainsKey(ItemKey) Then
                        If TypeOf ChildList Is IHasCustomRemove(Of Key) Then DirectCast(ChildList, IHasCustomRemove(Of Key)).Remove(ItemKey)
                    End If
                End If
            Next
        End If
        MyBase.Remove(ItemKey)
    End Sub

    ''' <summary>
    ''' Returns the first value in enumeration order without removing it. With no entries the
    ''' function result stays unassigned, which gives the default of Value.
    ''' </summary>
    Public Overloads Function EstraiPrimoValue() As Value
        If Me.Count > 0 Then
            Dim IEnumerator As System.Collections.IEnumerator = Me.GetEnumerator()
            IEnumerator.MoveNext()
            EstraiPrimoValue = DirectCast(IEnumerator.Current, KeyValuePair(Of Key, Value)).Value
        End If
    End Function

    ''' <summary>
    ''' Same for the first key; an empty dictionary gives the default of Key.
    ''' </summary>
    Public Overloads Function EstraiPrimaKey() As Key
        If Me.Count > 0 Then
            Dim IEnumerator As System.Collections.IEnumerator = Me.GetEnumerator()
            IEnumerator.MoveNext()
            EstraiPrimaKey = DirectCast(IEnumerator.Current, KeyValuePair(Of Key, Value)).Key
        End If
    End Function
End Class
