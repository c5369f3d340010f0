Partial Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ContextMenuStripReportGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemRebuildReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemDRILLDOWN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDRILLDOWNALL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemDrillDown_IncludeNextDimension As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDrillDown_IncludeFollowingDimensions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemDrillDownThisValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDrillDownAllValuesThisField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDrillDownParentValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemROLLUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemROLLUPALL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemROLLUP_ExcludeNextDimension As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemROLLUP_ExcludeFollowingDimensions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRollUpThisValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollUpAllValuesThisField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollUpParentValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAutosizePreset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFit101 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRefitCols_Current As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRefitCols_All As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFit102 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRefitRows_Current As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRefitRows_All As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem43 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemResizeAllColumnsAsThisOne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemResizeAllColumnsAsLargest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemResizeAllRowsAsCurrent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemResizeAllRowsAsLargest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemChangeResizeMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRenderAsGraphicMeter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemAlarmAndPictureController As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemMakeMultichartLinkedToGrid As System.Windows.Forms.ToolStripMenuItem
End Class
