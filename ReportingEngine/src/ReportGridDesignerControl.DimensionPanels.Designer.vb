Partial Class ReportGridDesignerControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents TreeViewVariabiliColonne As System.Windows.Forms.TreeView
    Friend WithEvents ButtonCloneTreeViewVariabiliColonne As System.Windows.Forms.Button
    Friend WithEvents CheckBoxVerticalSections As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonEditVerticalComponent As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveTreeViewVariabiliColonne As System.Windows.Forms.Button
    Friend WithEvents ButtonAddTreeViewVariabiliColonne As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveDownTreeViewVariabiliColonne As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveUpTreeViewVariabiliColonne As System.Windows.Forms.Button
    Friend WithEvents ControlloNodiAlbero5 As AppBasics.ControlloNodiAlbero
    Friend WithEvents PanelRowDimensions As System.Windows.Forms.Panel
    Friend WithEvents TreeViewVariabiliRighe As System.Windows.Forms.TreeView
    Friend WithEvents ButtonCloneTreeViewVariabiliRighe As System.Windows.Forms.Button
    Friend WithEvents CheckBoxHorizontalSections As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonEditHorizontalComponent As System.Windows.Forms.Button
    Friend WithEvents ButtonAddTreeViewVariabiliRighe As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveUpTreeViewVariabiliRighe As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveDownTreeViewVariabiliRighe As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveTreeViewVariabiliRighe As System.Windows.Forms.Button
    Friend WithEvents ControlloNodiAlbero3 As AppBasics.ControlloNodiAlbero
    Friend WithEvents PanelCrossReportFunctions As System.Windows.Forms.Panel
    Friend WithEvents ButtonCloneTreeViewVariabiliCross As System.Windows.Forms.Button
    Friend WithEvents ButtonEditCrossComponent As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveUpTreeViewVariabiliCross As System.Windows.Forms.Button
    Friend WithEvents ButtonAddTreeViewVariabiliCross As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveTreeViewVariabiliCross As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveDownTreeViewVariabiliCross As System.Windows.Forms.Button
    Friend WithEvents TreeViewMeasures As System.Windows.Forms.TreeView
    Friend WithEvents TreeViewValueStacks As System.Windows.Forms.TreeView
End Class
