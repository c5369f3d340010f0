''' <summary>
''' Keeps keyed collections whose entries also have an order. DictionaryXSequential pairs a
''' key-to-value table with a key-to-position table and a List of values kept in that position
''' order. DictionaryXSorted takes ordinals from the caller and builds its ordered and key-sorted
''' lists only when they are read. Subset classes hold only keys of a parent collection and register
''' themselves in the parent's ListOfChildLists, so the parent's removals and clears reach them.
''' Backup methods run before serialization; after deserialization the Restore methods rebuild the
''' non-serialized tables, re-link parents and pass runtime link objects to stored keys or values
''' that implement IoggettoWithBackupRestore. CicloSuControlli walks a control tree depth-first and
''' raises an event for each control it finds.
''' </summary>
<Serializable()> Public Class DictionaryXSequential(Of Key, value)
    '<Type-Safe, Serialization-Safe, List sequenziale (Ordinata), Hashtable completa sulla chiave>

    'DictionaryX = Hashtable
    <NonSerialized()> Public ListaKey_Oggetti As DictionaryX(Of Key, value)
    ''' <summary>
    ''' Maps each key to its index in OrderedSequence. AddSeq and Remove keep these ordinals
    ''' contiguous from 0 to Count - 1, and Restore and Remove rely on that.
    ''' </summary>
    <NonSerialized()> Public ListaKey_Ordinali As DictionaryX(Of Key, Int32)
    ''' <summary>
    ''' Also handed to each SubsetDictionaryXSequential and to DictionaryOfKeys, so every derived
    ''' table matches keys the same way.
    ''' </summary>
    Public IEqualityComparer As IEqualityComparer(Of Key) 'Serve per creare i DictionaryX per ListaKey_Oggetti, ListaKey_Ordinali e le nuove liste secondarie

    ''' <summary>
    ''' Serialized, unlike the two tables, so after deserialization it is the only source of values.
    ''' Restore pairs its entries by index with RuntimeRetrievalInfo.OrderedKeyList.
    ''' </summary>
    Public OrderedSequence As List(Of value)

    ''' <summary>
    ''' Filled by Backup_DictionaryXSequential and read by Restore_DictionaryXSequential. While it
    ''' is Nothing, Restore leaves the tables empty.
    ''' </summary>
    Public RuntimeRetrievalInfo_DictionaryXSequential As RuntimeRetrievalInfo

    'Devo tenere un riferimento a tutte le liste derivate per evitare memory leaks se qualcuno le processa dopo averle dimenticate
    <NonSerialized()> Public ListOfChildLists As Dictionary(Of Object, Boolean)

    ''' <summary>
    ''' Starts with empty tables and an empty OrderedSequence. ListOfChildLists stays Nothing until
    ''' a subset registers itself.
    ''' </summary>
    Public Sub New(ByVal IEqualityComparer As IEqualityComparer(Of Key))
        Me.IEqualityComparer = IEqualityComparer
        Me.RicreaHashtables()
        Me.OrderedSequence = New List(Of value)
    End Sub

    ''' <summary>
    ''' Records the keys in sequence order and forwards Backup to keys and values that implement
    ''' IoggettoWithBackupRestore. Call it before serializing, since the key tables are not
    ''' serialized.
    ''' </summary>
    Public Sub Backup_DictionaryXSequential()
        Dim Tipico_ElementoCorrente As System.Collections.Generic.KeyValuePair(Of Key, value)

        Me.RuntimeRetrievalInfo_DictionaryXSequential = New RuntimeRetrievalInfo
        With Me.RuntimeRetrievalInfo_DictionaryXSequential
            'Backup dell'ordine per la DictionaryXSequential di nomi degli oggetti del contenitore.
            .OrderedKeyList = New List(Of Key)(ListaKey_Ordinali.Keys)

            ' The list is first filled with the keys only to give it Count slots. Each slot is
            ' then overwritten with the key whose ordinal matches it, so the list follows
            ' OrderedSequence order whatever the hashtable's enumeration order. Example: ordinals
            ' B→0, A→1 give OrderedKeyList = B, A.
            For Each Tipico_ElementoCorrente In ListaKey_Oggetti
                If TypeOf Tipico_ElementoCorrente.Key Is IoggettoWithBackupRestore Then
                    CType(Tipico_ElementoCorrente.Key, IoggettoWithBackupRestore).Backup()
                End If
                If TypeOf Tipico_ElementoCorrente.Value Is IoggettoWithBackupRestore Then
                    CType(Tipico_ElementoCorrente.Value, IoggettoWithBackupRestore).Backup()
                End If
                .OrderedKeyList(ListaKey_Ordinali.Item(Tipico_ElementoCorrente.Key)) = Tipico_ElementoCorrente.Key
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds both tables from OrderedKeyList(i) and OrderedSequence(i), passing the same link
    ''' object to every value that implements IoggettoWithBackupRestore; keys are not restored here.
    ''' OrderedSequence must hold at least as many entries as OrderedKeyList, as Backup saved it.
    ''' </summary>
    Public Overloads Sub Restore_DictionaryXSequential(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks_IntrnObj As Object)
        Dim Tipico_AttributoDictionaryXSequential As RuntimeRetrievalInfo
        Dim Tipico_nomeCampoCorrente As Key
        Dim Tipico_ValoreCampoCorrente As value
        Dim i As Int32


        ''''''
        Me.RicreaHashtables()

        ' Without a saved key list the tables stay empty, even if OrderedSequence still holds
        ' values.
        If Not RuntimeRetrievalInfo_DictionaryXSequential Is Nothing Then
            Tipico_AttributoDictionaryXSequential = Me.RuntimeRetrievalInfo_DictionaryXSequential
            With Tipico_AttributoDictionaryXSequential

                For i = 0 To .OrderedKeyList.Count - 1
                    'Recupero delle chiavi degli oggetti di un contenitore e messaggio per le chiavi
                    Tipico_nomeCampoCorrente = .OrderedKeyList(i)

                    'Recupero degli oggetti di un contenitore
                    Tipico_ValoreCampoCorrente = Me.OrderedSequence.Item(i)
                    If TypeOf Tipico_ValoreCampoCorrente Is IoggettoWithBackupRestore Then
                        CType(Tipico_ValoreCampoCorrente, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnObj)
                    End If

                    'Instaurazione dell'order dei campi nel contenitore tramite DictionaryX hashtables
                    Me.ListaKey_Ordinali.Add(Tipico_nomeCampoCorrente, i)
                    Me.ListaKey_Oggetti.Add(Tipico_nomeCampoCorrente, Tipico_ValoreCampoCorrente)

                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Works like the other overload, but chooses a link object for each value: the first element
    ''' of RuntimeLinks_Values whose runtime type is exactly the value's RestoreLinksType. A
    ''' subclass does not match, and the method throws if nothing matches. Every stored value is
    ''' cast to IoggettoWithBackupRestore here, so values must implement it.
    ''' </summary>
    Public Overloads Sub Restore_DictionaryXSequential(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks_Values() As Object)
        Dim Tipico_AttributoDictionaryXSequential As RuntimeRetrievalInfo
        Dim Tipico_nomeCampoCorrente As Key
        Dim Tipico_ValoreCampoCorrente As value
        Dim Tipico_RecuperoNonAlmenoParzialeRiuscito As Boolean

        Dim i As Int32
        Dim Tipico_controllaValoriArroValuesOK As Object

        Dim Tipico_IoggettoWithBackupRestore As IoggettoWithBackupRestore

        ''''''
        Me.RicreaHashtables()

        If Not RuntimeRetrievalInfo_DictionaryXSequential Is Nothing Then
            Tipico_AttributoDictionaryXSequential = Me.RuntimeRetrievalInfo_DictionaryXSequential
            With Tipico_AttributoDictionaryXSequential

                For i = 0 To .OrderedKeyList.Count - 1
                    'Recupero delle chiavi degli oggetti di un contenitore e messaggio per le chiavi
                    Tipico_nomeCampoCorrente = .OrderedKeyList(i)

                    'Recupero degli oggetti di un contenitore
                    Tipico_ValoreCampoCorrente = Me.OrderedSequence.Item(i)

                    ' Reset for each value, so one missing link type stops the restore with an
                    ' exception partway through. The tables then hold only the keys before it.
                    Tipico_RecuperoNonAlmenoParzialeRiuscito = False
                    Tipico_IoggettoWithBackupRestore = Tipico_ValoreCampoCorrente

                    For Each Tipico_controllaValoriArroValuesOK In RuntimeLinks_Values
                        If Tipico_controllaValoriArroValuesOK.GetType Is Tipico_IoggettoWithBackupRestore.RestoreLinksType Then
                            CType(Tipico_ValoreCampoCorrente, IoggettoWithBackupRestore).Restore(MessagingSystem, Tipico_controllaValoriArroValuesOK)
                            Tipico_RecuperoNonAlmenoParzialeRiuscito = True

                            Exit For
                        End If
                    Next
                    If Not Tipico_RecuperoNonAlmenoParzialeRiuscito Then
                        Throw New Exception("RuntimeLinks not found for: " + Tipico_IoggettoWithBackupRestore.RestoreLinksType.FullName)
                    End If

                    'Instaurazione dell'order dei campi nel contenitore tramite DictionaryX hashtables
                    Me.ListaKey_Ordinali.Add(Tipico_nomeCampoCorrente, i)
                    Me.ListaKey_Oggetti.Add(Tipico_nomeCampoCorrente, Tipico_ValoreCampoCorrente)

                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Creates fresh, empty tables with the stored comparer. Both Restore overloads call it first,
    ''' so any earlier contents are dropped.
    ''' </summary>
    Private Sub RicreaHashtables()
        Me.ListaKey_Oggetti = New DictionaryX(Of Key, value)(IEqualityComparer)
        Me.ListaKey_Ordinali = New DictionaryX(Of Key, Int32)(IEqualityComparer)
    End Sub

    ''' <summary>
    ''' Returns a new dictionary with every key mapped to False and the same comparer, so callers
    ''' can tick off keys without touching this collection.
    ''' </summary>
    Public Function DictionaryOfKeys() As Dictionary(Of Key, Boolean)
        Dim Tipico_Keys As Dictionary(Of Key, Boolean)
        Dim Tipico_Key As Key
        Tipico_Keys = New Dictionary(Of Key, Boolean)(Me.ListaKey_Oggetti.Count, Me.IEqualityComparer)
        For Each Tipico_Key In Me.ListaKey_Oggetti.Keys
            Tipico_Keys.Add(Tipico_Key, False)
        Next
        Return Tipico_Keys
    End Function
    ''' <summary>
    ''' ByRef lets a Nothing variable receive a new instance. An existing instance is cleared in
    ''' place, which also clears its registered subsets, and the comparer argument is then ignored.
    ''' </summary>
    Public Shared Sub NewIfNothingOrElseClear(ByRef DictionaryXSequential As DictionaryXSequential(Of Key, value), ByVal IEqualityComparer As IEqualityComparer(Of Key))
        If DictionaryXSequential Is Nothing Then
            DictionaryXSequential = New DictionaryXSequential(Of Key, value)(IEqualityComparer)
        Else
            DictionaryXSequential.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Empties every registered subset as well as both tables and OrderedSequence. Subsets stay
    ''' registered and still receive later removals.
    ''' </summary>
    Public Sub Clear()
        'Clear the SubsetDictionaryXSequential lists
        If Not ListOfChildLists Is Nothing Then
            ' Iterates a copy because Nothing entries are removed from ListOfChildLists inside the
            ' loop.
            Dim Tipico_listOfChildLists As Dictionary(Of Object, Boolean) = New Dictionary(Of Object, Boolean)(ListOfChildLists)

            For Each Tipico_SubsetDictionaryXSequential As SubsetDictionaryXSequential(Of Key, value) In Tipico_listOfChildLists.Keys
                If Tipico_SubsetDictionaryXSequential Is Nothing Then
                    ListOfChildLists.Remove(Tipico_SubsetDictionaryXSequential)
                Else
                    Tipico_SubsetDictionaryXSequential.Clear()
                End If
            Next
        End If

        Me.ListaKey_Oggetti.Clear()
        Me.ListaKey_Ordinali.Clear()
        Me.OrderedSequence.Clear()
    End Sub

    ''' <summary>
    ''' Removes the value at the key's ordinal from OrderedSequence and drops the key from both
    ''' tables. It then shifts down every ordinal above the removed one so positions stay
    ''' contiguous. Example: A→0, B→1, C→2, D→3; removing B leaves A→0, C→1, D→2, matching the
    ''' shortened list. Registered subsets that hold the key remove it too.
    ''' </summary>
    Public Sub Remove(ByVal Key As Key)
        Dim Tipico_OrdinalePregresso As Int32
        Dim NewListaKey_Ordinali As Dictionary(Of Key, Int32)
        Dim Tipico_OrdinalePregresso_UnitaT As Int32
        Dim Tipico_OrdinalePregresso_UnitaT_KVP As System.Collections.Generic.KeyValuePair(Of Key, Int32)

        Tipico_OrdinalePregresso = Me.ListaKey_Ordinali.Item(Key)
        Me.OrderedSequence.RemoveAt(Tipico_OrdinalePregresso)
        Me.ListaKey_Oggetti.Remove(Key)
        Me.ListaKey_Ordinali.Remove(Key)

        'Aggiornamento degli ordinali necessario
        NewListaKey_Ordinali = New Dictionary(Of Key, Int32)(Me.ListaKey_Ordinali, ListaKey_Ordinali.Comparer)
        ' The copy is enumerated so the ordinals can be rewritten in the live table without
        ' changing the collection being walked.
        For Each Tipico_OrdinalePregresso_UnitaT_KVP In NewListaKey_Ordinali
            Tipico_OrdinalePregresso_UnitaT = Tipico_OrdinalePregresso_UnitaT_KVP.Value
            If Tipico_OrdinalePregresso_UnitaT > Tipico_OrdinalePregresso Then
                Me.ListaKey_Ordinali.Item(Tipico_OrdinalePregresso_UnitaT_KVP.Key) = Tipico_OrdinalePregresso_UnitaT - 1
            End If
        Next

        'Remove the key from all child subsets
        If Not ListOfChildLists Is Nothing Then
            For Each Tipico_SubsetDictionaryXSequential As SubsetDictionaryXSequential(Of Key, value) In ListOfChildLists.Keys
                If Tipico_SubsetDictionaryXSequential Is Nothing Then
                    ListOfChildLists.Remove(Tipico_SubsetDictionaryXSequential)
                ElseIf Tipico_SubsetDictionaryXSequential.SubsetKey_Ordinali.ContainsKey(Key) Then
                    Tipico_SubsetDictionaryXSequential.Remove(Key)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The new key gets ordinal Count, which is the index its value takes at the end of
    ''' OrderedSequence. Example: with 3 entries, the new key gets ordinal 3. Subsets are not told
    ''' about additions.
    ''' </summary>
    Public Sub AddSeq(ByVal Key As Key, ByVal Obj As value)
        Me.ListaKey_Ordinali.Add(Key, Me.ListaKey_Oggetti.Count)
        Me.ListaKey_Oggetti.Add(Key, Obj)
        Me.OrderedSequence.Add(Obj)
    End Sub

    ''' <summary>
    ''' Swaps the positions of two keys. Their ordinals are exchanged and the values at those
    ''' indexes in OrderedSequence are swapped. ListaKey_Oggetti needs no change because each key
    ''' keeps its value. Example: A→0, B→2 becomes A→2, B→0. Subset sequences are not reordered.
    ''' </summary>
    Public Sub ScambiaOrdinale(ByVal Key1 As Key, ByVal Key2 As Key)
        Dim Tipico_ValueTMPForSwap As value
        Dim Tipico_IntegerKey1 As Int32
        Dim Tipico_IntegerKey2 As Int32

        Tipico_IntegerKey1 = Me.ListaKey_Ordinali.Item(Key1)
        Tipico_IntegerKey2 = Me.ListaKey_Ordinali.Item(Key2)

        Me.ListaKey_Ordinali.Item(Key1) = Tipico_IntegerKey2
        Me.ListaKey_Ordinali.Item(Key2) = Tipico_IntegerKey1

        Tipico_ValueTMPForSwap = Me.OrderedSequence.Item(Tipico_IntegerKey1)
        Me.OrderedSequence.Item(Tipico_IntegerKey1) = Me.OrderedSequence.Item(Tipico_IntegerKey2)
        Me.OrderedSequence.Item(Tipico_IntegerKey2) = Tipico_ValueTMPForSwap
    End Sub

    ''' <summary>
    ''' Serialized carrier for the key order, which the non-serialized tables cannot keep across
    ''' serialization.
    ''' </summary>
    <Serializable()> Public Class RuntimeRetrievalInfo
        Public OrderedKeyList As List(Of Key)
    End Class
End Class

''' <summary>
''' Ordered subset of a parent's keys. It keeps its own key-to-position table and a list of the
''' parent's values in that order, and reads values through the parent. It registers in the parent's
''' ListOfChildLists so the parent's Remove and Clear reach it; Dispose undoes this.
''' </summary>
<Serializable()> Public Class SubsetDictionaryXSequential(Of Key, value)
    ''' <summary>
    ''' The only serialized field, so the parent link and OrderedSequence must be re-linked or
    ''' rebuilt after deserialization.
    ''' </summary>
    Public SubsetKey_Ordinali As DictionaryX(Of Key, Int32)
    <NonSerialized()> Public DictionaryXSequential_Parent As DictionaryXSequential(Of Key, value)

    ''' <summary>
    ''' Nothing after deserialization until Clear recreates it; Restore_SubsetHashcaseSequenziale
    ''' does not refill it.
    ''' </summary>
    <NonSerialized()> Public OrderedSequence As List(Of value)

    ''' <summary>
    ''' Uses the parent's comparer so keys match the same way in both. Registers in the parent and
    ''' creates its ListOfChildLists on first use; that dictionary serves as a set, and its Boolean
    ''' values carry nothing.
    ''' </summary>
    Public Sub New(ByVal DictionaryXSequential_Parent As DictionaryXSequential(Of Key, value))
        Me.DictionaryXSequential_Parent = DictionaryXSequential_Parent
        Me.SubsetKey_Ordinali = New DictionaryX(Of Key, Int32)(DictionaryXSequential_Parent.IEqualityComparer)

        Me.OrderedSequence = New List(Of value)

        With Me.DictionaryXSequential_Parent
            If .ListOfChildLists Is Nothing Then
                .ListOfChildLists = New Dictionary(Of Object, Boolean)
                .ListOfChildLists.Add(Me, False)
            ElseIf Not .ListOfChildLists.ContainsKey(Me) Then
                .ListOfChildLists.Add(Me, False)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Forwards Backup to keys that implement IoggettoWithBackupRestore. Values are left to the
    ''' parent's own backup.
    ''' </summary>
    Public Sub Backup_SubsetHashcaseSequenziale()
        Dim Tipico_Chiave As Object

        For Each Tipico_Chiave In Me.SubsetKey_Ordinali.Keys
            If TypeOf Tipico_Chiave Is IoggettoWithBackupRestore Then
                CType(Tipico_Chiave, IoggettoWithBackupRestore).Backup()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Re-links the parent after deserialization and registers in it again, because
    ''' ListOfChildLists is not serialized. Then restores the keys that implement
    ''' IoggettoWithBackupRestore with the given link object.
    ''' </summary>
    Public Overloads Sub Restore_SubsetHashcaseSequenziale(ByVal MessagingSystem As MessagingSystem, ByRef DictionaryXSequential_Parent As DictionaryXSequential(Of Key, value), Optional ByVal RuntimeLinks_IntrnKeys As Object = Nothing)
        Dim Tipico_Chiave As Object

        Me.DictionaryXSequential_Parent = DictionaryXSequential_Parent

        'Add to ChildLists
        With Me.DictionaryXSequential_Parent
            If .ListOfChildLists Is Nothing Then
                .ListOfChildLists = New Dictionary(Of Object, Boolean)
                .ListOfChildLists.Add(Me, False)
            ElseIf Not .ListOfChildLists.ContainsKey(Me) Then
                .ListOfChildLists.Add(Me, False)
            End If
        End With

        For Each Tipico_Chiave In Me.SubsetKey_Ordinali.Keys
            If TypeOf Tipico_Chiave Is IoggettoWithBackupRestore Then
                CType(Tipico_Chiave, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnKeys)
            End If
        Next
    End Sub

    ''' <summary>
    ''' After this the parent no longer forwards Remove or Clear to this subset.
    ''' </summary>
    Public Sub Dispose()
        Me.DictionaryXSequential_Parent.ListOfChildLists.Remove(Me)
    End Sub

    ''' <summary>
    ''' An existing subset keeps its old parent; the parent argument is used only when a new subset
    ''' is created.
    ''' </summary>
    Public Shared Sub NewIfNothingOrElseClear(ByRef SubsetDictionaryXSequential As SubsetDictionaryXSequential(Of Key, value), ByRef DictionaryXSequential_Parent As DictionaryXSequential(Of Key, value))
        If SubsetDictionaryXSequential Is Nothing Then
            SubsetDictionaryXSequential = New SubsetDictionaryXSequential(Of Key, value)(DictionaryXSequential_Parent)
        Else
            SubsetDictionaryXSequential.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Also recreates OrderedSequence when it is Nothing, as it is after deserialization.
    ''' </summary>
    Public Sub Clear()
        Me.SubsetKey_Ordinali.Clear()

        If Me.OrderedSequence Is Nothing Then
            Me.OrderedSequence = New List(Of value)
        Else
            Me.OrderedSequence.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same contiguous renumbering as the parent's Remove. The entry at the key's position
    ''' is dropped and every higher ordinal moves down by one, while a copy is enumerated and the
    ''' live table is rewritten.
    ''' </summary>
    Public Sub Remove(ByVal Key As Key)
        Dim Tipico_OrdinalePregresso As Int32
        Dim Tipico_CopiaOrdinali As Dictionary(Of Key, Int32)
        Dim Tipico_OrdinaleKVP As System.Collections.Generic.KeyValuePair(Of Key, Int32)

        Tipico_OrdinalePregresso = Me.SubsetKey_Ordinali.Item(Key)
        Me.OrderedSequence.RemoveAt(Tipico_OrdinalePregresso)
        Me.SubsetKey_Ordinali.Remove(Key)

        Tipico_CopiaOrdinali = New Dictionary(Of Key, Int32)(Me.SubsetKey_Ordinali, Me.SubsetKey_Ordinali.Comparer)
        For Each Tipico_OrdinaleKVP In Tipico_CopiaOrdinali
            If Tipico_OrdinaleKVP.Value > Tipico_OrdinalePregresso Then
                Me.SubsetKey_Ordinali.Item(Tipico_OrdinaleKVP.Key) = Tipico_OrdinaleKVP.Value - 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing for keys outside the subset. Otherwise it returns the parent's current
    ''' value, which can differ from the value cached in OrderedSequence when the key was added.
    ''' </summary>
    Public Function Item(ByVal Key As Key) As Object
        If Not Me.SubsetKey_Ordinali.ContainsKey(Key) Then
            Return Nothing
        End If
        Return Me.DictionaryXSequential_Parent.ListaKey_Oggetti(Key)
    End Function

    ''' <summary>
    ''' The key must already be in the parent, where its value is looked up and appended. Its
    ''' ordinal is the subset's Count, so position and list index agree.
    ''' </summary>
    Public Sub AddSeq(ByVal Key As Key)
        Me.SubsetKey_Ordinali.Add(Key, Me.SubsetKey_Ordinali.Count)
        Me.OrderedSequence.Add(Me.DictionaryXSequential_Parent.ListaKey_Oggetti.Item(Key))
    End Sub
End Class

''' <summary>
''' Keeps values by key, each with an ordinal given by the caller that may leave gaps or repeat.
''' Both tables are serialized, while the ordered list and the key-sorted list are caches built on
''' first read and dropped on every change.
''' </summary>
<Serializable()> Public Class DictionaryXSorted(Of Key, value)
    '<Type-Safe, Serialization-Safe, List sequenziale (Ordinata), Hashtable completa sulla chiave>

    'DictionaryX = Hashtable
    Public ListaKey_Oggetti As DictionaryX(Of Key, value)
    Public ListaKey_Ordinali As DictionaryX(Of Key, Int32)
    Public IEqualityComparer As IEqualityComparer(Of Key) ' Serve per creare i DictionaryX per ListaKey_Oggetti e ListaKey_Ordinali

    ''' <summary>
    ''' Nothing means the cache must be rebuilt. It is not serialized, so it is also rebuilt after
    ''' deserialization.
    ''' </summary>
    <NonSerialized()> Private _OrderedSequence As List(Of value)
    <NonSerialized()> Private _OrderedSequenceAlfabeticamente As List(Of value)

    ''' <summary>
    ''' Built on first read from the ordinals. A list assigned through the setter is returned as is
    ''' until the next AddOrd, Remove or Clear drops it.
    ''' </summary>
    Public Property OrderedSequence() As List(Of value)
        Get
            If _OrderedSequence Is Nothing Then
                CreaOrderedSequence()
            End If
            Return _OrderedSequence
        End Get
        Set(ByVal Value As List(Of value))
            _OrderedSequence = Value
        End Set
    End Property
    ''' <summary>
    ''' Built on first read with the keys in their default sort order, and dropped on every change.
    ''' </summary>
    Public ReadOnly Property OrderedSequenceAlfabeticamente() As List(Of value)
        Get
            If _OrderedSequenceAlfabeticamente Is Nothing Then
                CreaOrderedSequenceAlfabeticamente()
            End If
            Return _OrderedSequenceAlfabeticamente
        End Get
    End Property

    Public Sub New(ByVal IEqualityComparer As IEqualityComparer(Of Key))
        Me.IEqualityComparer = IEqualityComparer
        Me.RicreaHashtables()
        _OrderedSequence = Nothing
        _OrderedSequenceAlfabeticamente = Nothing
    End Sub

    ''' <summary>
    ''' Only forwards Backup to keys and values that implement IoggettoWithBackupRestore, since the
    ''' tables themselves are serialized.
    ''' </summary>
    Public Sub Backup_DictionaryXSorted()
        Dim Tipico_ElementoCorrente As System.Collections.Generic.KeyValuePair(Of Key, value)

        For Each Tipico_ElementoCorrente In Me.ListaKey_Oggetti
            If TypeOf Tipico_ElementoCorrente.Key Is IoggettoWithBackupRestore Then
                CType(Tipico_ElementoCorrente.Key, IoggettoWithBackupRestore).Backup()
            End If
            If TypeOf Tipico_ElementoCorrente.Value Is IoggettoWithBackupRestore Then
                CType(Tipico_ElementoCorrente.Value, IoggettoWithBackupRestore).Backup()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keys and values receive separate link objects. The tables are not rebuilt because they
    ''' survive serialization.
    ''' </summary>
    Public Sub Restore_DictionaryXSorted(ByVal MessagingSystem As MessagingSystem, Optional ByVal RuntimeLinks_IntrnObj As Object = Nothing, Optional ByVal RuntimeLinks_IntrnKeys As Object = Nothing)
        Dim Tipico_ElementoCorrente As System.Collections.Generic.KeyValuePair(Of Key, value)

        For Each Tipico_ElementoCorrente In Me.ListaKey_Oggetti
            If TypeOf Tipico_ElementoCorrente.Key Is IoggettoWithBackupRestore Then
                CType(Tipico_ElementoCorrente.Key, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnKeys)
            End If
            If TypeOf Tipico_ElementoCorrente.Value Is IoggettoWithBackupRestore Then
                CType(Tipico_ElementoCorrente.Value, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnObj)
            End If
        Next
    End Sub

    Private Sub RicreaHashtables()
        Me.ListaKey_Oggetti = New DictionaryX(Of Key, value)(IEqualityComparer)
        Me.ListaKey_Ordinali = New DictionaryX(Of Key, Int32)(IEqualityComparer)
    End Sub

    ''' <summary>
    ''' Sorts a copy of the keys with List.Sort, which uses the key type's default comparer rather
    ''' than IEqualityComparer. It numbers the keys 0, 1, 2… in that order, then puts each value at
    ''' its key's number. Example: keys c, a, b become a→0, b→1, c→2, so the values of a, b and c
    ''' fill positions 0, 1 and 2.
    ''' </summary>
    Private Sub CreaOrderedSequenceAlfabeticamente()
        Dim TipicoElencoChiaviTrovate As List(Of Key)
        Dim Tipico_ChiaveCorrente As Key
        Dim Tipico_OrdineAlfabeticoCorrente As Int32
        Dim Tipico_InfoRecuperoLista_alfabetico_contatoreKVP As System.Collections.Generic.KeyValuePair(Of Key, Int32)
        Dim Tipico_OrdiniAlfabetici As Dictionary(Of Key, Int32)

        'COSTRUZIONE LISTA IN ORDINE ALFABETICO

        'Recupero chiavi
        TipicoElencoChiaviTrovate = New List(Of Key)(Me.ListaKey_Oggetti.Keys)

        'Ordinamento alfabetico delle chiavi
        TipicoElencoChiaviTrovate.Sort()

        'Costruzione istogramma dell'ordine alfabetico
        Tipico_OrdiniAlfabetici = New Dictionary(Of Key, Int32)(Me.IEqualityComparer)

        Tipico_OrdineAlfabeticoCorrente = 0
        For Each Tipico_ChiaveCorrente In TipicoElencoChiaviTrovate
            'Costruzione ordine chiave
            Tipico_OrdiniAlfabetici.Item(Tipico_ChiaveCorrente) = Tipico_OrdineAlfabeticoCorrente

            Tipico_OrdineAlfabeticoCorrente += 1
        Next

        'COSTRUZIONE LISTA IN ORDINE ALFABETICO 2

        'Riempimento degli appositi contenitori della lista ordinata in ordine alfabetico
        Me._OrderedSequenceAlfabeticamente = New List(Of value)(Me.ListaKey_Oggetti.Keys.Count)

        ' Fills the list to full length first so the Item assignments below can write to any
        ' index. Every value added here is overwritten.
        Me._OrderedSequenceAlfabeticamente.AddRange(Me.ListaKey_Oggetti.Values)

        For Each Tipico_InfoRecuperoLista_alfabetico_contatoreKVP In Tipico_OrdiniAlfabetici
            Me._OrderedSequenceAlfabeticamente.Item(Tipico_InfoRecuperoLista_alfabetico_contatoreKVP.Value) = Me.ListaKey_Oggetti.Item(Tipico_InfoRecuperoLista_alfabetico_contatoreKVP.Key)
        Next
    End Sub

    ''' <summary>
    ''' Copies values and their ordinals into parallel arrays, then sorts the values by ordinal with
    ''' Array.Sort, so gaps disappear. Example: ordinals X→10, Y→3, Z→7 give Y, Z, X. Values with
    ''' equal ordinals have no guaranteed relative order, because Array.Sort is not stable. With no
    ''' entries the arrays are empty, and so is the list.
    ''' </summary>
    Private Sub CreaOrderedSequence()
        Dim Tipico_ElementoCorrente As System.Collections.Generic.KeyValuePair(Of Key, value)

        Dim Tipico_Areavalori(Me.ListaKey_Oggetti.Keys.Count - 1) As value
        Dim Tipico_AreaOrdinale(Me.ListaKey_Oggetti.Keys.Count - 1) As Int32
        Dim Tipico_IndiceProgressivoArea As Int32
        Dim Tipico_ChiaveCorrente As Key
        Dim Tipico_ValoreCorrente As value

        Tipico_IndiceProgressivoArea = 0
        For Each Tipico_ElementoCorrente In Me.ListaKey_Oggetti
            Tipico_ChiaveCorrente = Tipico_ElementoCorrente.Key
            Tipico_ValoreCorrente = Tipico_ElementoCorrente.Value

            Tipico_Areavalori(Tipico_IndiceProgressivoArea) = Tipico_ValoreCorrente
            Tipico_AreaOrdinale(Tipico_IndiceProgressivoArea) = Me.ListaKey_Ordinali(Tipico_ChiaveCorrente)

            Tipico_IndiceProgressivoArea += 1
        Next

        'Riempimento degli appositi contenitori della lista ordinata
        Array.Sort(Tipico_AreaOrdinale, Tipico_Areavalori)

        Me._OrderedSequence = New List(Of value)(Tipico_Areavalori)

    End Sub

    ''' <summary>
    ''' An existing instance is cleared in place, and the comparer argument is then ignored.
    ''' </summary>
    Public Shared Sub NewIfNothingOrElseClear(ByRef DictionaryXSorted As DictionaryXSorted(Of Key, value), ByVal IEqualityComparer As IEqualityComparer(Of Key))
        If DictionaryXSorted Is Nothing Then
            DictionaryXSorted = New DictionaryXSorted(Of Key, value)(IEqualityComparer)
        Else
            DictionaryXSorted.Clear()
        End If
    End Sub

    Public Function DictionaryOfKeys() As Dictionary(Of Key, Boolean)
        Dim Tipico_Keys As Dictionary(Of Key, Boolean)
        Dim Tipico_Key As Key
        Tipico_Keys = New Dictionary(Of Key, Boolean)(Me.ListaKey_Oggetti.Count, Me.IEqualityComparer)
        For Each Tipico_Key In Me.ListaKey_Oggetti.Keys
            Tipico_Keys.Add(Tipico_Key, False)
        Next
        Return Tipico_Keys
    End Function

    ''' <summary>
    ''' Also drops both caches, which are rebuilt empty on the next read.
    ''' </summary>
    Public Sub Clear()
        Me.ListaKey_Oggetti.Clear()
        Me.ListaKey_Ordinali.Clear()
        _OrderedSequence = Nothing
        _OrderedSequenceAlfabeticamente = Nothing
    End Sub

    Public Sub Remove(ByVal Key As Key)
        ' The cached lists are dropped, since ordinals may have gaps and need not equal positions.
        Me._OrderedSequence = Nothing
        Me._OrderedSequenceAlfabeticamente = Nothing
        Me.ListaKey_Oggetti.Remove(Key)
        Me.ListaKey_Ordinali.Remove(Key)
    End Sub
    ''' <summary>
    ''' Accepts any ordinal, including one already in use or one far beyond Count. The caches are
    ''' dropped so the next read reflects the addition.
    ''' </summary>
    Public Sub AddOrd(ByVal Key As Key, ByVal Obj As value, ByVal Ordinale As Int32)
        Me.ListaKey_Oggetti.Add(Key, Obj)
        Me.ListaKey_Ordinali.Add(Key, Ordinale)
        Me._OrderedSequence = Nothing
        Me._OrderedSequenceAlfabeticamente = Nothing
    End Sub
End Class

''' <summary>
''' List that forwards Backup and Restore to elements implementing IoggettoWithBackupRestore.
''' ListOfChildLists is declared here, but this class never fills it.
''' </summary>
<Serializable()> Public Class ListX(Of Value)
    Inherits List(Of Value)

    'Devo tenere un riferimento a tutte le liste derivate per evitare memory leaks se qualcuno le processa dopo averle dimenticate
    <NonSerialized()> Public ListOfChildLists As Dictionary(Of Object, Boolean)

    Public Shared Sub NewIfNothingOrElseClear(ByRef ListX As ListX(Of Value))
        If ListX Is Nothing Then
            ListX = New ListX(Of Value)
        Else
            ListX.Clear()
        End If
    End Sub

    Public Sub Backup_ListX()
        Dim Tipico_valore As Value

        For Each Tipico_valore In Me
            If TypeOf Tipico_valore Is IoggettoWithBackupRestore Then
                CType(Tipico_valore, IoggettoWithBackupRestore).Backup()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Every element receives the same link object, RuntimeLinks_IntrnObj.
    ''' </summary>
    Public Overloads Sub Restore_ListX(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks_IntrnObj As Object, Optional ByVal RuntimeLinks_IntrnObjKey As Object = Nothing)
        Dim Tipico_valore As Value

        For Each Tipico_valore In Me
            If TypeOf Tipico_valore Is IoggettoWithBackupRestore Then
                CType(Tipico_valore, IoggettoWithBackupRestore).Restore(MessagingSystem, RuntimeLinks_IntrnObj)
            End If
        Next
    End Sub
End Class

''' <summary>
''' SortedList kept in the order of the given IComparer. It forwards Backup and Restore to keys and
''' values that implement IoggettoWithBackupRestore, and its subsets register in ListOfChildLists.
''' </summary>
<Serializable()> Public Class SortedListX(Of key, Value)
    Inherits SortedList(Of key, Value)

    'Devo tenere un riferimento a tutte le liste derivate per evitare memory leaks se qualcuno le processa dopo averle dimenticate
    <NonSerialized()> Public ListOfChildLists As Dictionary(Of Object, Boolean)

    Public Sub New(ByVal IComparer As IComparer(Of key))
        MyBase.New(IComparer)
    End Sub

    Public Shared Sub NewIfNothingOrElseClear(ByRef SortedListX As SortedListX(Of key, Value), ByVal IComparer As IComparer(Of key))
        If SortedListX Is Nothing Then
            SortedListX = New SortedListX(Of key, Value)(IComparer)
        Else
            SortedListX.Clear()
        End If
    End Sub

    Public Overridable Sub Backup_SortedListX()
        Dim Tipico_valore As KeyValuePair(Of key, Value)

        For Each Tipico_valore In Me
            If TypeOf Tipico_valore.Key Is IoggettoWithBackupRestore Then
                CType(Tipico_valore.Key, IoggettoWithBackupRestore).Backup()
            End If
            If TypeOf Tipico_valore.Value Is IoggettoWithBackupRestore Then
                CType(Tipico_valore.Value, IoggettoWithBackupRestore).Backup()
            End If
        Next
    End Sub
    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_SortedListX_keyValue or a subtype of it. Keys get its
    ''' key link and values get its value link.
    ''' </summary>
    Public Overridable Overloads Sub Restore_SortedListX(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim SortedListX_keyValue As RuntimeLinks_SortedListX_keyValue = CType(RuntimeLinks, RuntimeLinks_SortedListX_keyValue)
        Dim Tipico_valore As KeyValuePair(Of key, Value)

        With SortedListX_keyValue
            For Each Tipico_valore In Me
                If TypeOf Tipico_valore.Key Is IoggettoWithBackupRestore Then
                    CType(Tipico_valore.Key, IoggettoWithBackupRestore).Restore(MessagingSystem, .RuntimeLinks_IntrnObjKey)
                End If
                If TypeOf Tipico_valore.Value Is IoggettoWithBackupRestore Then
                    CType(Tipico_valore.Value, IoggettoWithBackupRestore).Restore(MessagingSystem, .RuntimeLinks_IntrnObjValue)
                End If
            Next
        End With
    End Sub
End Class
''' <summary>
''' Bundles the separate link objects for keys and values that Restore_SortedListX passes on.
''' </summary>
Public Class RuntimeLinks_SortedListX_keyValue
    Public RuntimeLinks_IntrnObjKey As Object
    Public RuntimeLinks_IntrnObjValue As Object
    Public Sub New(ByVal RuntimeLinks_IntrnObjKey As Object, ByVal RuntimeLinks_IntrnObjValue As Object)
        Me.RuntimeLinks_IntrnObjKey = RuntimeLinks_IntrnObjKey
        Me.RuntimeLinks_IntrnObjValue = RuntimeLinks_IntrnObjValue
    End Sub
End Class
''' <summary>
''' Subset of a parent SortedListX that stores only keys, each with a placeholder False, sorted by
''' the parent's comparer. ValueFromKey reads the values from the parent.
''' </summary>
<Serializable()> Public Class SubsetSortedListX(Of key, Value)
    Inherits SortedListX(Of key, Boolean)

    <NonSerialized()> Public SortedListX_Parent As SortedListX(Of key, Value)

    ''' <summary>
    ''' Registers in the parent and creates its ListOfChildLists on first use.
    ''' </summary>
    Public Sub New(ByVal SortedListX_Parent As SortedListX(Of key, Value))
        MyBase.New(SortedListX_Parent.Comparer)
        Me.SortedListX_Parent = SortedListX_Parent

        With Me.SortedListX_Parent
            If .ListOfChildLists Is Nothing Then
                .ListOfChildLists = New Dictionary(Of Object, Boolean)
                .ListOfChildLists.Add(Me, False)
            ElseIf Not .ListOfChildLists.ContainsKey(Me) Then
                .ListOfChildLists.Add(Me, False)
            End If
        End With
    End Sub

    Public Overrides Sub Backup_SortedListX()
        MyBase.Backup_SortedListX()
    End Sub
    ''' <summary>
    ''' Expects a RuntimeLinks_SubsetSortedListX_keyValue. Its key link restores the keys through
    ''' the base method; then its parent is re-linked and this subset registered again, since
    ''' neither survives serialization.
    ''' </summary>
    Public Overrides Overloads Sub Restore_SortedListX(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim SortedListX_keyValue As RuntimeLinks_SortedListX_keyValue
        Dim RuntimeLinks_WRK As RuntimeLinks_SubsetSortedListX_keyValue(Of key, Value)

        RuntimeLinks_WRK = CType(RuntimeLinks, RuntimeLinks_SubsetSortedListX_keyValue(Of key, Value))
        With RuntimeLinks_WRK
            SortedListX_keyValue = New RuntimeLinks_SortedListX_keyValue(.RuntimeLinks_IntrnObjKey, .RuntimeLinks_IntrnObjValue)
            MyBase.Restore_SortedListX(MessagingSystem, SortedListX_keyValue)

            'Restore from RuntimeLinks
            Me.SortedListX_Parent = .SortedListX_Parent
        End With

        'Add to ChildLists
        With Me.SortedListX_Parent
            If .ListOfChildLists Is Nothing Then
                .ListOfChildLists = New Dictionary(Of Object, Boolean)
                .ListOfChildLists.Add(Me, False)
            ElseIf Not .ListOfChildLists.ContainsKey(Me) Then
                .ListOfChildLists.Add(Me, False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unregisters from the parent, which then no longer lists this subset.
    ''' </summary>
    Public Sub Dispose()
        Me.SortedListX_Parent.ListOfChildLists.Remove(Me)
    End Sub

    ''' <summary>
    ''' An existing subset is cleared and keeps its current parent.
    ''' </summary>
    Public Shared Sub NewIfNothingOrElseClear(ByRef SubsetSortedListX As SubsetSortedListX(Of key, Value), ByVal SortedListX_Parent As SortedListX(Of key, Value))
        If SubsetSortedListX Is Nothing Then
            SubsetSortedListX = New SubsetSortedListX(Of key, Value)(SortedListX_Parent)
        Else
            SubsetSortedListX.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for keys outside the subset. Otherwise it returns the parent's value, so the
    ''' parent must still contain the key.
    ''' </summary>
    Public Function ValueFromKey(ByVal Key As key) As Object
        If Not Me.ContainsKey(Key) Then
            Return Nothing
        End If
        Return Me.SortedListX_Parent(Key)
    End Function

    ''' <summary>
    ''' Stores the key with False. The base list's value type is Boolean and carries no data.
    ''' </summary>
    Public Overloads Sub Add(ByVal Key As key)
        MyBase.Add(Key, False)
    End Sub
End Class

''' <summary>
''' Its value link is always Nothing, since subset values are only Booleans.
''' </summary>
Public Class RuntimeLinks_SubsetSortedListX_keyValue(Of key, Value)
    Inherits RuntimeLinks_SortedListX_keyValue
    Public SortedListX_Parent As SortedListX(Of key, Value)
    Public Sub New(ByVal SortedListX_Parent As SortedListX(Of key, Value), ByVal RuntimeLinks_IntrnObjKey As Object)
        MyBase.New(RuntimeLinks_IntrnObjKey, Nothing)
        Me.SortedListX_Parent = SortedListX_Parent
    End Sub
End Class

'Classe speciale per gestire i cicli su controlli generici senza usare reflection (Molto poco efficiente)
Public Class CicloSuControlli
    ''' <summary>
    ''' Raised once for each descendant of ControlloContenitore, in depth-first order; the container
    ''' itself is not reported. During a handler, OrdinaleControllo holds the 1-based position of
    ''' the control.
    ''' </summary>
    Public Event TrovatoControllo(ByVal Controllo As System.Windows.Forms.Control)

    Private _NumeroControlliTrovati As Int32
    Private _OrdinaleControllo As Int32
    Private _ControlloContenitore As System.Windows.Forms.Control

    Public Property NumeroControlliTrovati() As Int32
        Get
            Return Me._NumeroControlliTrovati
        End Get
        Set(ByVal Value As Int32)
            Me._NumeroControlliTrovati = Value
        End Set
    End Property
    Public Property OrdinaleControllo() As Int32
        Get
            Return Me._OrdinaleControllo
        End Get
        Set(ByVal Value As Int32)
            Me._OrdinaleControllo = Value
        End Set
    End Property
    Public Property ControlloContenitore() As System.Windows.Forms.Control
        Get
            Return Me._ControlloContenitore
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            Me._ControlloContenitore = Value
        End Set
    End Property

    ''' <summary>
    ''' Walks the whole tree under ControlloContenitore, reporting each control before its children.
    ''' Example: a panel holding two buttons, followed by a label, gives panel 1, buttons 2 and 3,
    ''' label 4, and NumeroControlliTrovati 4. An empty container gives 0.
    ''' </summary>
    Public Sub Avvia()
        Dim Tipico_ControlloCorrente As System.Windows.Forms.Control

        Me._OrdinaleControllo = 1

        For Each Tipico_ControlloCorrente In Me.ControlloContenitore.Controls
            RipetiCiclo(Tipico_ControlloCorrente)
        Next
        ' The counter starts at 1 and is incremented after each report, so it ends one past the
        ' number of controls found.
        Me._NumeroControlliTrovati = Me._OrdinaleControllo - 1
    End Sub

    ''' <summary>
    ''' The recursion goes as deep as the controls are nested.
    ''' </summary>
    Private Sub RipetiCiclo(ByVal Controllo As System.Windows.Forms.Control)
        Dim Tipico_ControlloCorrente As System.Windows.Forms.Control

        RaiseEvent TrovatoControllo(Controllo)

        Me._OrdinaleControllo += 1

        For Each Tipico_ControlloCorrente In Controllo.Controls
            RipetiCiclo(Tipico_ControlloCorrente)
        Next
    End Sub

End Class
