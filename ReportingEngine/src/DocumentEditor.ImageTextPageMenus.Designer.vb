Partial Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ContextMenuStripReportImageBox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemLoadImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPasteImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportOriginalImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopyOriginalImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemImageBoxProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRestoreProportionMaintainHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRestoreProportionMaintainWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRestoreSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSendToBackReportImageBoxReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBringToFrontReportImageBoxReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideImageBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRemoveReportImageBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripReportTextBox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemEditText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPasteText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopyText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemBackReportTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBringToFrontReportTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideReportTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRemoveReportTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripReportPage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStrip10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCreateReportgridFromDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateDataSourceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemInsertImageBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemInsertTitleTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLargerSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemsmallerSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPixelOneToOneWithPrintDot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ManagePageObjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
