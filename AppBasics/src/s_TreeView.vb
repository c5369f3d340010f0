''' <summary>
''' Extends the tree view to raise VScroll when a vertical scroll ends, after the base window
''' procedure has handled the message.
''' </summary>
Public Class s_TreeView
    Inherits System.Windows.Forms.TreeView

    Public Event VScroll(ByVal sender As Object, ByVal EventArgs As EventArgs)

    <System.Security.Permissions.PermissionSet( _
      System.Security.Permissions.SecurityAction.Demand, _
      Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' 277==WM_VSCROLL & 8==SB_ENDSCROLL
        If m.Msg = 277 Then
            ' Intermediate scroll steps are ignored, so handlers run once per finished scroll.
            If m.WParam.ToInt32 = 8 Then
                RaiseEvent VScroll(Me, System.EventArgs.Empty)
            End If
        End If
    End Sub

End Class
