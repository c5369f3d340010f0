Partial Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripMenuItemNewGauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportOriginalImage_Multichart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopyOriginalImage_Multichart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripMultigauge As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemRedesignMultigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRestoreOriginalSize_Multigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportOriginalImage_Multigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopyOriginalImage_Multigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRasterizeToImageBox_Multigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemsendToBackMultigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBringToFrontMultigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideMultigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRemoveMultigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDetachAllScales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPageMenu_ImageBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPageMenu_TextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPageMenu_ReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPageMenu_Multigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator55 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator56 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator57 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemCreateCloneReportGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFieldVisibility As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCurrentCellInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportMeterImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportAlarmImage As System.Windows.Forms.ToolStripMenuItem
End Class
