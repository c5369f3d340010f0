Partial Class ReportGridDesignerControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents PanelHorizontalSection As System.Windows.Forms.Panel
    Friend WithEvents ButtonCloneTreeViewOggettiFieldReportHorizontalSection As System.Windows.Forms.Button
    Friend WithEvents ButtonEditHorizontalSections As System.Windows.Forms.Button
    Friend WithEvents TreeViewOggettiFieldReportHorizontalSection As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripObjectWindow As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemInsertSpacer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonAddTreeViewHorizontalSection As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveDownVariabiliHorizontalSection As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveUpVariabiliHorizontalSection As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonRemoveTreeViewOggettiFieldReportHorizontalSection As System.Windows.Forms.Button
    Friend WithEvents ControlloNodiAlbero2 As AppBasics.ControlloNodiAlbero
    Friend WithEvents PanelVerticalSection As System.Windows.Forms.Panel
    Friend WithEvents ButtonCloneTreeViewOggettiFieldReportVerticalSection As System.Windows.Forms.Button
    Friend WithEvents ButtonEditVerticalSections As System.Windows.Forms.Button
    Friend WithEvents TreeViewOggettiFieldReportVerticalSection As System.Windows.Forms.TreeView
    Friend WithEvents ButtonAddTreeViewVerticalSection As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveDownVariabiliVerticalSection As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveUpVariabiliVerticalSection As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonRemoveTreeViewOggettiFieldReportVerticalSection As System.Windows.Forms.Button
    Friend WithEvents ControlloNodiAlbero6 As AppBasics.ControlloNodiAlbero
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumericTextBoxMaxNumberOfRecords_Repository As AppBasics.NumericTextBox
    Friend WithEvents ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay As System.Windows.Forms.Button
    Friend WithEvents ButtonBuildDisconnected As System.Windows.Forms.Button
    Friend WithEvents NumericTextBoxMaxNumberRecordsProcessed As AppBasics.NumericTextBox
    Friend WithEvents ControlloNodiAlbero4 As AppBasics.ControlloNodiAlbero
    Friend WithEvents TreeViewVariabiliCross As System.Windows.Forms.TreeView
    Friend WithEvents PanelOggetti As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelColumnDimensions As System.Windows.Forms.Panel
End Class
