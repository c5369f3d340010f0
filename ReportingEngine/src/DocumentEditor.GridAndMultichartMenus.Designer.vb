Partial Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportToEXCEL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEditObjectspecificStyleofcurrentField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemModifyAutomaticStyleCurrentCell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakeUpController As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemsendToBackReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBringToFrontReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1000 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBrowseDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNewReportGridFromSameDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRemoveReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripMultichartLinkedToGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemRestoreProportion_HeightFixed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRestoreProportion_WidthFixed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRestoreOriginalSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRedesignMultichartLinkedToGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemGenerateLegendCloneChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem36 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemReportGridHideParent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemReportGridParentShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemReportGridParentRedesign As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemsendToBackMultichartLinkedToGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBringToFrontMultichartLinkedToGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideMultichartLinkedToGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRasterizeToImageBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRemoveMultichartLinkedToGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
