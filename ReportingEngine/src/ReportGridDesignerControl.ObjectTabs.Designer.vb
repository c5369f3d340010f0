Partial Class ReportGridDesignerControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents TreeViewGridFunctions As System.Windows.Forms.TreeView
    Friend WithEvents ButtonDeleteRepositoryRecords As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControlOggettiReport As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDimensions As System.Windows.Forms.TabPage
    Friend WithEvents TreeViewDimensions As System.Windows.Forms.TreeView
    Friend WithEvents TabPageMeasures As System.Windows.Forms.TabPage
    Friend WithEvents TabPageValueStacks As System.Windows.Forms.TabPage
    Friend WithEvents TabPageGridFunctions As System.Windows.Forms.TabPage
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPageDisconnectedDesign As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabControlPannelloComando As System.Windows.Forms.TabControl
    Friend WithEvents TabPageConnectedDesign As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelSamplingRate As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRandomSample As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonFullReport As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPreviewReport As System.Windows.Forms.RadioButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBoxObjects As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonHowTo As System.Windows.Forms.Button
    Friend WithEvents ControlloNodiAlbero1 As AppBasics.ControlloNodiAlbero
    Friend WithEvents ButtonCloneObject As System.Windows.Forms.Button
    Friend WithEvents ButtonNewObject As System.Windows.Forms.Button
    Friend WithEvents ButtonEditObject As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveObject As System.Windows.Forms.Button
    Friend WithEvents ButtonReportOptions As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents MyNumeric_UpDownSamplingRate As AppBasics.MyNumeric_UpDown
    Friend WithEvents ButtonEditViewDataSource As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStripObjects As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemSortAlphabetically As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSortAccordingFieldOrdinals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSortAlphabeticallyInComponents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSortAccordingFieldOrdinalsInComponents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ButtonStoreRecordsForUnpluggedDesign As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
