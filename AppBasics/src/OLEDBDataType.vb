' Pairs a numeric OLE DB type code with the target fields that map to it, plus a reference to the
' field with the largest size. Backup and Restore pass on to the field dictionary; the
' RuntimeLinks argument is accepted but nothing is read from it.
Imports System.Data.OleDb

<Serializable()> Public Class OLEDBDataType
    Implements IoggettoWithBackupRestore
    ''' <summary>
    ''' Keys compare with invariant culture and ignore case, so names differing only in case
    ''' collide.
    ''' </summary>
    Public TargetFields As New DictionaryX(Of String, TargetField)(StringComparer.InvariantCultureIgnoreCase)
    Public Code As Integer
    Public TargetFieldMaxSize As TargetField

    Public Sub New(Code As Integer)
        Me.Code = Code
    End Sub

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If Me.TargetFields IsNot Nothing Then
            Me.TargetFields.Backup_DictionaryX()
        End If
    End Sub

    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, _
                       ByVal RuntimeLinks As Object) _
                   Implements IoggettoWithBackupRestore.Restore

        Dim RuntimeLinks_OLEDBDataType As RuntimeLinks_OLEDBDataType = RuntimeLinks

        With RuntimeLinks_OLEDBDataType

        End With

        If TargetFields IsNot Nothing Then
            ' Each target field is restored with a fresh, empty RuntimeLinks_TargetField.
            TargetFields.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_TargetField, Nothing)
        End If

    End Sub
    Public ReadOnly Property RestoreLinksType As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_OLEDBDataType)
        End Get
    End Property


End Class

Public Class RuntimeLinks_OLEDBDataType

End Class
