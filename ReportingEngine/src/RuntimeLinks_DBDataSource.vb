' Holds two lists of tree nodes linked to a data source at runtime: one for virtual objects and
' one for virtual objects with ETL. The constructor stores the caller's lists by reference,
' without copying them.
Imports System.Windows.Forms
Imports AppBasics.PublicEnumerations
Imports AppBasics.PublicEnumerations.WorkingModeDBReader
Imports AppBasics.VariabiliGlobali

#Region "DBDataSource, DBOBject_Table con Records generici caricati e tracciati"

Public Class RuntimeLinks_DBDataSource
    Public TreeNodesAssociated_DBObjectVirtual As List(Of TreeNode)
    Public TreeNodesAssociated_DBObjectVirtualWithETL As List(Of TreeNode)

    Public Sub New(TreeNodesAssociated_DBObjectVirtual As List(Of TreeNode), TreeNodesAssociated_DBObjectVirtualWithETL As List(Of TreeNode))
        Me.TreeNodesAssociated_DBObjectVirtual = TreeNodesAssociated_DBObjectVirtual
        Me.TreeNodesAssociated_DBObjectVirtualWithETL = TreeNodesAssociated_DBObjectVirtualWithETL
    End Sub
End Class

#End Region
