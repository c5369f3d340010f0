''' <summary>
''' Holds a named query parameter with a default value and the value last asked for. AskMeTheValue,
''' which starts True, decides which of the two Value_Current returns. Backup and Restore do
''' nothing, and RestoreLinksType names RuntimeLinks_QueryParameter. StatusChanged is not
''' serialized, and ItsFirstTimeEdit starts True.
''' </summary>
<Serializable()> Public Class QueryParameter
    Implements IoggettoInteractive

    Public Name_QueryParameter As String
    Public AskMeTheValue As Boolean = True
    Public Value_Default As String = String.Empty
    Public Value_LastAsked As String = String.Empty

    <NonSerialized()> Private _StatusChanged As Boolean
    Public Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Private _ItsFirstTimeEdit As Boolean = True
    Public Property ItsFirstTimeEdit As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

    ''' <summary>
    ''' With AskMeTheValue True, the default "10" and the last asked value "25", the result is "25";
    ''' with the flag False it is "10". Both values start as empty strings.
    ''' </summary>
    Public Function Value_Current() As String
        If AskMeTheValue Then
            Return Value_LastAsked
        Else
            Return Value_Default
        End If
    End Function

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup

    End Sub


    Public Sub Restore(MessagingSystem As MessagingSystem, _
                       RuntimeLinks As Object) _
                    Implements IoggettoWithBackupRestore.Restore

    End Sub

    Public ReadOnly Property RestoreLinksType As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_QueryParameter)
        End Get
    End Property


End Class

Public Class RuntimeLinks_QueryParameter


End Class
