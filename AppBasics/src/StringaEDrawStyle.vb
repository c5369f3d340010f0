' Pairs a string with the DrawStyle used to draw it. The constructor gives the style a 12-pixel
' monospace font and builds its brushes and pens. Backup and Restore pass through to the
' DrawStyle, and Restore takes the style's tree-node list from a RuntimeLinks_StringaEDrawStyle.
Imports System.Drawing

<Serializable()> Public Class StringaEDrawStyle
    Public Stringa As String = String.Empty
    Public DrawStyle As DrawStyle

    ''' <summary>
    ''' NonSerialized, so it resets to False after deserialization.
    ''' </summary>
    <NonSerialized()> Public StatusChanged As Boolean

    Public Sub New()
        DrawStyle = New DrawStyle
        With DrawStyle
            .Font = New Font(FontFamily.GenericMonospace, 12, FontStyle.Regular, GraphicsUnit.Pixel)
            ' Brushes and pens are rebuilt after the font is set so they reflect it.
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    Public Sub Backup_StringaEDrawStyle()
        If DrawStyle IsNot Nothing Then
            DrawStyle.Backup_DrawStyle()
        End If
    End Sub

    Public Sub Restore_StringaEDrawStyle(MessagingSystem As MessagingSystem, _
                       RuntimeLinks As Object)

        ' RuntimeLinks must be a RuntimeLinks_StringaEDrawStyle, and it is read only when
        ' DrawStyle is set.
        Dim RuntimeLinks_StringaEDrawStyle As RuntimeLinks_StringaEDrawStyle = RuntimeLinks
        With RuntimeLinks_StringaEDrawStyle
            If DrawStyle IsNot Nothing Then
                DrawStyle.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyle))
            End If
        End With
    End Sub

End Class

Public Class RuntimeLinks_StringaEDrawStyle
    Public TreeNodesAssociated_DrawStyle As List(Of TreeNode)

    Public Sub New(TreeNodesAssociated_DrawStyle As List(Of TreeNode))
        Me.TreeNodesAssociated_DrawStyle = TreeNodesAssociated_DrawStyle
    End Sub
End Class
