' ReportFieldGridFunction.Restore casts its links to this type, as its RestoreLinksType declares,
' and passes the grid visual and tree nodes on to the base restore.
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class RuntimeLinks_ReportFieldGridFunction
    Inherits RuntimeLinks_ReportField
    '--------------------------------------------
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_ReportField As List(Of TreeNode))
        MyBase.New(ReportGridVisual, TreeNodesAssociated_ReportField)
        '.........................................................
    End Sub
    '-----------------------------------------------------------------------------------
End Class
