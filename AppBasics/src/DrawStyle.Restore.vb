Partial Public Class DrawStyle

    ''' <summary>
    ''' After deserializing or cloning: reattaches the tree nodes from RuntimeLinks (a
    ''' RuntimeLinks_DrawStyle) and rebuilds the StringFormat, brushes and pen that are not
    ''' serialized.
    ''' </summary>
    Public Sub Restore_DrawStyle(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        Dim RuntimeLinks_DrawStyle As RuntimeLinks_DrawStyle = CType(RuntimeLinks, RuntimeLinks_DrawStyle)
        If RuntimeLinks_DrawStyle IsNot Nothing Then
            TreeNodesAssociated_DrawStyle = RuntimeLinks_DrawStyle.TreeNodesAssociated_DrawStyle
        End If
        RecomputeFormatFlags_CreateBrushesAndPens()
    End Sub

End Class
