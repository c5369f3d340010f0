''' <summary>
''' Pairs a DrawStyle with an alpha level and a show flag. The constructor gives the style a black
''' fore colour and builds its brushes and pens. Backup and Restore pass straight through to the
''' DrawStyle, and Restore takes its tree-node list from a
''' RuntimeLinks_ImpostazioniColoreAlphaVisibile, whose type RestoreLinksType reports. StatusChanged
''' is not serialized, and ItsFirstTimeEdit starts True.
''' </summary>
<Serializable()> Public Class ImpostazioniColoreAlphaVisibile
    Implements IoggettoInteractive


    Public DrawStyle As DrawStyle
    Public LivelloAlpha As Integer = 255
    Public ShowItem As Boolean = True

    ''' <summary>
    ''' NonSerialized, so the changed flag resets to False after deserialization.
    ''' </summary>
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

    Public Sub New()
        DrawStyle = New DrawStyle
        With DrawStyle
            .Forecolor = Color.Black
            ' Brushes and pens are rebuilt after the colour is set so they match the new fore
            ' colour.
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub


    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If DrawStyle IsNot Nothing Then
            DrawStyle.Backup_DrawStyle()
        End If
    End Sub

    Public Sub Restore(MessagingSystem As MessagingSystem, _
                           RuntimeLinks As Object) _
                        Implements IoggettoWithBackupRestore.Restore

        ' RuntimeLinks must be a RuntimeLinks_ImpostazioniColoreAlphaVisibile; when DrawStyle is
        ' set, its list is read through this variable, so it must not be Nothing.
        Dim RuntimeLinks_ImpostazioniColoreAlphaVisibile As RuntimeLinks_ImpostazioniColoreAlphaVisibile = RuntimeLinks
        With RuntimeLinks_ImpostazioniColoreAlphaVisibile
            If DrawStyle IsNot Nothing Then
                DrawStyle.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyle))
            End If
        End With
    End Sub

    Public ReadOnly Property RestoreLinksType As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ImpostazioniColoreAlphaVisibile)
        End Get
    End Property

End Class

''' <summary>
''' Carries the DrawStyle's tree-node list into Restore, which wraps it in a RuntimeLinks_DrawStyle.
''' </summary>
Public Class RuntimeLinks_ImpostazioniColoreAlphaVisibile
    Public TreeNodesAssociated_DrawStyle As List(Of TreeNode)

    Public Sub New(TreeNodesAssociated_DrawStyle As List(Of TreeNode))
        Me.TreeNodesAssociated_DrawStyle = TreeNodesAssociated_DrawStyle
    End Sub
End Class
