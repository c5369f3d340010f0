' Describes one OLE DB target field type: its name, provider code, literal affixes, creation and
' user parameters, and nullability and size facts. NomeConEventualiParametri builds the type name
' with any user parameters. ComparaTargetFields orders fields by name with invariant culture,
' ignoring case. Backup and Restore are empty.
Imports System.Windows.Forms
Imports System.Collections.Generic

<Serializable()> Public Class TargetField
    Implements IoggettoWithBackupRestore

    Public Nome As String = String.Empty
    Public ProviderType As Integer
    Public LiteralPrefix As String = String.Empty
    Public LiteralSuffix As String = String.Empty
    Public CreateParams As String
    Public UserParams As String

    Public IsNullable As Boolean
    Public IsFixedLength As Boolean
    Public ColumnSize As Integer
    Public DisallowsNull As Boolean

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub

    Public Sub Restore(MessagingSystem As MessagingSystem, _
        RuntimeLinks As Object) _
        Implements IoggettoWithBackupRestore.Restore

    End Sub


    Function NomeConEventualiParametri() As String
        ' User parameters are appended only when both CreateParams and UserParams contain more
        ' than whitespace: Nome "DECIMAL" with UserParams "10,2" gives "DECIMAL(10,2)", but a
        ' blank CreateParams gives plain "DECIMAL".
        If CreateParams Is Nothing OrElse CreateParams.Trim = String.Empty Then
            Return Nome
        Else
            If UserParams Is Nothing OrElse UserParams.Trim = String.Empty Then
                Return Nome
            Else
                Return Nome & "(" & UserParams & ")"
            End If
        End If
    End Function

    Public Overrides Function ToString() As String
        Return Nome
    End Function

    Public ReadOnly Property RestoreLinksType As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_TargetField)
        End Get
    End Property

End Class

Public Class RuntimeLinks_TargetField

End Class


Public Class ComparaTargetFields
    Implements IComparer(Of TargetField)
    Public Function Compare(x As TargetField, y As TargetField) _
          As Integer Implements IComparer(Of TargetField).Compare
        ' Orders fields by Nome with invariant culture, ignoring case, so "char" and "CHAR"
        ' compare as equal.
        Return StringComparer.InvariantCultureIgnoreCase.Compare(x.Nome, y.Nome)
    End Function
End Class
