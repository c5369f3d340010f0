' Ordered subsets of a DictionaryX: each key maps to its zero-based position, and OrderedSequence
' holds the parent's values at those same indexes. Key positions must therefore stay a contiguous
' range 0..Count-1. Both classes add themselves to the parent's ListOfChildLists on construction
' or restore, which lets the parent's Clear and Remove reach them, and Dispose takes them out.
' AddSeq appends at the next position and Remove closes the gap. After deserialization only the
' key-to-position pairs exist, so Restore_SequentialSubsetOfDictionaryX must reattach the parent
' and rebuild OrderedSequence before other members are used.
Option Explicit On
Option Infer On
Imports System.Runtime.Serialization
<Serializable()> _
Public Class SequentialSubsetOfDictionaryX(Of Key, ValueInFullSet, ValueInSubset As ValueInFullSet)
    Inherits Dictionary(Of Key, Integer)
    Implements IHasCustomRemove(Of Key)

    ''' <summary>
    ''' Not serialized; read by AddSeq, ValueFromKey and Dispose.
    ''' </summary>
    <NonSerialized()> _
    Public DictionaryX_Parent As DictionaryX(Of Key, ValueInFullSet)
    ''' <summary>
    ''' Holds parent values read at AddSeq or Restore time, with list index equal to position.
    ''' Replacing a value in the parent later does not update this list.
    ''' </summary>
    <NonSerialized()> _
    Public OrderedSequence As List(Of ValueInSubset)

    ''' <summary>
    ''' Shares the parent's comparer, then registers in ListOfChildLists, creating it on first use.
    ''' The ContainsKey guard stops a repeat registration from throwing on a duplicate key.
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
        OrderedSequence = New List(Of ValueInSubset)
    End Sub

    ''' <summary>
    ''' Restores only the key-to-position pairs. DictionaryX_Parent and OrderedSequence stay
    ''' Nothing, so Clear, AddSeq and Remove fail until Restore_SequentialSubsetOfDictionaryX runs.
    ''' </summary>
    Public Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
    End Sub

    ''' <summary>
    ''' Only keys implementing IoggettoWithBackupRestore are backed up; positions are plain
    ''' integers.
    ''' </summary>
    Public Sub Backup_SequentialSubsetOfDictionaryX()
        Dim KeyItem As Key
        For Each KeyItem In Me.Keys
            If TypeOf KeyItem Is IoggettoWithBackupRestore Then DirectCast(KeyItem, IoggettoWithBackupRestore).Backup()
        Next
    End Sub

    ''' <summary>
    ''' Every restorable key receives the same RuntimeLinks_IntrnKeys, which is Nothing when
    ''' omitted. Values are re-read from the given parent, so it must contain every key.
    ''' </summary>
    Public Sub Restore_SequentialSubsetOfDictionaryX(ByVal MessagingSystem As MessagingSystem, ByVal DictionaryX As DictionaryX(Of Key, ValueInFullSet), Optional ByVal RuntimeLinks_IntrnKeys As Object = Nothing)
        Me.DictionaryX_Parent = DictionaryX

        'fino a qua codice per l'assegmento del parent

        Dim DictionaryX_Parent_local = Me.DictionaryX_Parent
        If DictionaryX_Parent_local.ListOfChildLists Is Nothing Then
            DictionaryX_Parent_local.ListOfChildLists = New Dictionary(Of Object, Boolean)
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        ElseIf Not DictionaryX_Parent_local.ListOfChildLists.ContainsKey(Me) Then
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        End If
        DictionaryX_Parent_local = Nothing


        'qui si svuota e ricrea da zero perchè nella sequenza non è legata alle proprietà del singolo element, quindi si deve prevedere che possa essere un pò qua eun pò là
        Me.OrderedSequence = New List(Of ValueInSubset)
        Dim TmpDictionary As New Dictionary(Of Integer, Key) 'serve per velocizzare successivamente la ricerca, non ha se non qui valore funzionale
        Dim KVP As KeyValuePair(Of Key, Integer)
        ' The first pass inverts key-to-position into position-to-key and fills OrderedSequence
        ' with Count placeholders, so the second pass can assign by index. A position stored twice
        ' makes TmpDictionary.Add throw.
        For Each KVP In Me
            If TypeOf KVP.Key Is IoggettoWithBackupRestore Then DirectCast(KVP.Key, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnKeys)
            TmpDictionary.Add(KVP.Value, KVP.Key)
            Me.OrderedSequence.Add(Nothing)
        Next
        Dim i As Integer
        ' Example: stored {A:1, B:0, C:2} gives OrderedSequence [parent(B), parent(A), parent(C)],
        ' while stored {A:0, B:2} lacks position 1 and throws.
        For i = 0 To Me.Count - 1
            If TmpDictionary.ContainsKey(i) Then
                Me.OrderedSequence(i) = CType(Me.DictionaryX_Parent(TmpDictionary(i)), ValueInSubset)
            Else
                Throw New Exception("Unexpected event: index out of bound")
            End If
        Next
    End Sub

    ''' <summary>
    ''' An existing instance is cleared and keeps its current parent. The DictionaryX_Parent
    ''' argument is used only when creating a new one.
    ''' </summary>
    Public Shared Sub NewIfNothingOrElseClear(ByRef SequentialSubsetOfDictionaryX As SequentialSubsetOfDictionaryX(Of Key, ValueInFullSet, ValueInSubset), ByRef DictionaryX_Parent As DictionaryX(Of Key, ValueInFullSet))
        If SequentialSubsetOfDictionaryX Is Nothing Then
            SequentialSubsetOfDictionaryX = New SequentialSubsetOfDictionaryX(Of Key, ValueInFullSet, ValueInSubset)(DictionaryX_Parent)
        Else
            SequentialSubsetOfDictionaryX.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Clears both stores together so positions and list indexes stay aligned. This shadows
    ''' Dictionary.Clear, so a call through a base-typed reference leaves OrderedSequence untouched.
    ''' </summary>
    Public Overloads Sub Clear()
        MyBase.Clear()
        OrderedSequence.Clear()
    End Sub

    ''' <summary>
    ''' Unregisters from the parent so its Clear and Remove no longer reach this child; entries are
    ''' kept.
    ''' </summary>
    Public Sub Dispose()
        Me.DictionaryX_Parent.ListOfChildLists.Remove(Me)
    End Sub

    ''' <summary>
    ''' Removes the key's list slot, then lowers every larger position by one. Example: with {A:0,
    ''' B:1, C:2}, Remove(B) drops list index 1 and moves C from 2 to 1, giving {A:0, C:1}. An
    ''' absent key throws KeyNotFoundException from Me.Item before anything changes, and the parent
    ''' is never modified.
    ''' </summary>
    Public Overloads Sub Remove(ByVal ItemKey As Key) Implements IHasCustomRemove(Of Key).Remove
        Dim Position As Integer = Me.Item(ItemKey)
        Me.OrderedSequence.RemoveAt(Position)
        MyBase.Remove(ItemKey)

        ' Keys are gathered first so the dictionary is not written to while its Keys are being
        ' enumerated.
        Dim ListOfKeysToChange As New List(Of Key)
        Dim TmpPosition As Integer
        Dim TmpKey As Key
        For Each TmpKey In Me.Keys
            TmpPosition = Me.Item(TmpKey)
            If TmpPosition > Position Then ListOfKeysToChange.Add(TmpKey)
        Next
        For Each TmpKey In ListOfKeysToChange
            Me.Item(TmpKey) = Me.Item(TmpKey) - 1
        Next
    End Sub

    ''' <summary>
    ''' Looks the key up in the parent whether or not it belongs to this subset, then casts the
    ''' result to ValueInSubset.
    ''' </summary>
    Public Function ValueFromKey(ByVal ItemKey As Key) As ValueInSubset
        Return CType(Me.DictionaryX_Parent(ItemKey), ValueInSubset)
    End Function

    ''' <summary>
    ''' The position is the current OrderedSequence.Count, so keys added to an empty subset get 0,
    ''' 1, 2. The base Add runs first, so a duplicate key throws before the list grows. The key must
    ''' exist in the parent.
    ''' </summary>
    Public Overloads Sub AddSeq(ByVal ItemKey As Key)
        MyBase.Add(ItemKey, OrderedSequence.Count)
        Me.OrderedSequence.Add(CType(DictionaryX_Parent(ItemKey), ValueInSubset))
    End Sub

End Class

''' <summary>
''' Same as the class above, except that values keep the parent's Value type with no cast. The
''' parent's Clear matches this class exactly.
''' </summary>
<Serializable()> _
Public Class SequentialSubsetOfDictionaryX(Of Key, Value)
    Inherits Dictionary(Of Key, Integer)
    Implements IHasCustomRemove(Of Key)

    <NonSerialized()> _
    Public DictionaryX_Parent As DictionaryX(Of Key, Value)
    <NonSerialized()> _
    Public OrderedSequence As List(Of Value)

    Public Sub New(ByVal DictionaryX_Parent As DictionaryX(Of Key, Value))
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
        OrderedSequence = New List(Of Value)
    End Sub

    Public Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
    End Sub

    Public Sub Backup_SequentialSubsetOfDictionaryX()
        Dim KeyItem As Key
        For Each KeyItem In Me.Keys
            If TypeOf KeyItem Is IoggettoWithBackupRestore Then DirectCast(KeyItem, IoggettoWithBackupRestore).Backup()
        Next
    End Sub

    ''' <summary>
    ''' Same rebuild as the three-parameter Restore, storing parent values without a cast.
    ''' </summary>
    Public Sub Restore_SequentialSubsetOfDictionaryX(ByVal MessagingSystem As MessagingSystem, ByVal DictionaryX As DictionaryX(Of Key, Value), Optional ByVal RuntimeLinks_IntrnKeys As Object = Nothing)
        Me.DictionaryX_Parent = DictionaryX

        'fino a qua codice per l'assegmento del parent

        Dim DictionaryX_Parent_local = Me.DictionaryX_Parent
        If DictionaryX_Parent_local.ListOfChildLists Is Nothing Then
            DictionaryX_Parent_local.ListOfChildLists = New Dictionary(Of Object, Boolean)
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        ElseIf Not DictionaryX_Parent_local.ListOfChildLists.ContainsKey(Me) Then
            DictionaryX_Parent_local.ListOfChildLists.Add(Me, False)
        End If
        DictionaryX_Parent_local = Nothing


        'qui si svuota e ricrea da zero perchè nella sequenza non è legata alle proprietà del singolo element, quindi si deve prevedere che possa essere un pò qua eun pò là
        Me.OrderedSequence = New List(Of Value)
        Dim TmpDictionary As New Dictionary(Of Integer, Key) 'serve per velocizzare successivamente la ricerca, non ha se non qui valore funzionale
        Dim KVP As KeyValuePair(Of Key, Integer)
        For Each KVP In Me
            If TypeOf KVP.Key Is IoggettoWithBackupRestore Then DirectCast(KVP.Key, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnKeys)
            TmpDictionary.Add(KVP.Value, KVP.Key)
            Me.OrderedSequence.Add(Nothing)
        Next
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If TmpDictionary.ContainsKey(i) Then
                Me.OrderedSequence(i) = Me.DictionaryX_Parent(TmpDictionary(i))
            Else
                Throw New Exception("Unexpected event: index out of bound")
            End If
        Next
    End Sub

    Public Shared Sub NewIfNothingOrElseClear(ByRef SequentialSubsetOfDictionaryX As SequentialSubsetOfDictionaryX(Of Key, Value), ByRef DictionaryX_Parent As DictionaryX(Of Key, Value))
        If SequentialSubsetOfDictionaryX Is Nothing Then
            SequentialSubsetOfDictionaryX = New SequentialSubsetOfDictionaryX(Of Key, Value)(DictionaryX_Parent)
        Else
            SequentialSubsetOfDictionaryX.Clear()
        End If
    End Sub

    Public Overloads Sub Clear()
        MyBase.Clear()
        OrderedSequence.Clear()
    End Sub

    Public Sub Dispose()
        Me.DictionaryX_Parent.ListOfChildLists.Remove(Me)
    End Sub

    ''' <summary>
    ''' Same renumbering as the three-parameter Remove: later positions drop by one to keep the
    ''' range contiguous.
    ''' </summary>
    Public Overloads Sub Remove(ByVal ItemKey As Key) Implements IHasCustomRemove(Of Key).Remove
        Dim Position As Integer = Me.Item(ItemKey)
        Me.OrderedSequence.RemoveAt(Position)
        MyBase.Remove(ItemKey)

        Dim ListOfKeysToChange As New List(Of Key)
        Dim TmpPosition As Integer
        Dim TmpKey As Key
        For Each TmpKey In Me.Keys
            TmpPosition = Me.Item(TmpKey)
            If TmpPosition > Position Then ListOfKeysToChange.Add(TmpKey)
        Next
        For Each TmpKey In ListOfKeysToChange
            Me.Item(TmpKey) = Me.Item(TmpKey) - 1
        Next
    End Sub

    Public Function ValueFromKey(ByVal ItemKey As Key) As Value
        Return Me.DictionaryX_Parent(ItemKey)
    End Function

    Public Overloads Sub AddSeq(ByVal ItemKey As Key)
        MyBase.Add(ItemKey, OrderedSequence.Count)
        Me.OrderedSequence.Add(DictionaryX_Parent(ItemKey))
    End Sub

End Class
