' Copies object state in two ways. The first is a deep copy, made by a binary serialization round
' trip through a memory stream. The second is a member-by-member copy onto an existing object via
' reflection. The serialization path needs the whole object graph to be serializable. The
' reflection path assigns field and property values as they are, so reference-type members end up
' shared between source and destination.
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Public Module Procedures_Reflection

    Function CloneObjectInMemoryB(ByVal MyObject As Object) As Object
        Using mStream As MemoryStream = New MemoryStream
            Dim mSerializer As BinaryFormatter = New BinaryFormatter
            mSerializer.Serialize(mStream, MyObject)

            ' The stream must be rewound after writing, otherwise Deserialize would start reading
            ' at the end.
            mStream.Position = 0
            CloneObjectInMemoryB = mSerializer.Deserialize(mStream)
        End Using
    End Function


    Public Sub CopyObjectMembers(ByVal DestObj As Object, ByVal SrcObj As Object)
        Dim InstanceBind As System.Reflection.BindingFlags
        Dim ListaDeiFields As System.Reflection.FieldInfo()
        Dim ListaDelleProprietà As System.Reflection.PropertyInfo()

        Dim MyField As System.Reflection.FieldInfo
        Dim MyProperties As System.Reflection.PropertyInfo
        Dim FieldValue, PropertyValue As Object


        ' Members come from SrcObj's runtime type, so DestObj must be that type or a subtype for
        ' SetValue to accept them; static fields are included, and private fields declared in base
        ' classes are not returned by GetFields, so those are not copied.
        InstanceBind = System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic _
            Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Static _
            Or System.Reflection.BindingFlags.CreateInstance

        ListaDeiFields = SrcObj.GetType.GetFields(InstanceBind)

        For Each MyField In ListaDeiFields
            With MyField
                If Not .IsLiteral Then 'non si possono duplicare
                    FieldValue = .GetValue(SrcObj)
                    .SetValue(DestObj, FieldValue)
                End If
            End With
        Next

        ListaDelleProprietà = SrcObj.GetType.GetProperties(InstanceBind)

        For Each MyProperties In ListaDelleProprietà
            With MyProperties
                ' Indexers need arguments, and a property without both accessors cannot be read
                ' and written back, so only plain read-write properties are copied, even if their
                ' backing fields were already set above.
                If .CanRead AndAlso .CanWrite AndAlso .GetIndexParameters().Length = 0 Then
                    PropertyValue = .GetValue(SrcObj, Nothing)
                    .SetValue(DestObj, PropertyValue, Nothing)
                End If
            End With
        Next
    End Sub

End Module
