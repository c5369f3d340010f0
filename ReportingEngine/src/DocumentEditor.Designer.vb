Partial Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentEditor))
        Me.ContextMenuStripReportImageBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemPageMenu_ImageBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemImageBoxProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemLoadImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemPasteImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemExportOriginalImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCopyOriginalImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRestoreProportionMaintainHeight = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRestoreProportionMaintainWidth = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRestoreSize = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemSendToBackReportImageBoxReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBringToFrontReportImageBoxReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHideImageBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRemoveReportImageBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripReportTextBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemPageMenu_TextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemEditText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemTransformIntoGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemCloneTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator67 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemPasteText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCopyText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemBackReportTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBringToFrontReportTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHideReportTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRemoveReportTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripReportPage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ManagePageObjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator60 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemBackgroundColor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator56 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemLargerSize = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemsmallerSize = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemPixelOneToOneWithPrintDot = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.StoreInMemoryDocumentVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StoreNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RetrieveNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveStoredToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCreateReportgridFromDataSource = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateDataSourceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemInsertImageBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemNewGauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemInsertTitleTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemInsertCommentTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemCollapseAllReportGrids = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemExpandAllReportGrids = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenuStripReportGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemPageMenu_ReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator54 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemAutosizePreset = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRefitRowsCols_All = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRefitRowsCols_Current = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemFit101 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRefitCols_Current = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRefitCols_All = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFit102 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRefitRows_Current = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRefitRows_All = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem43 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemResizeAllColumnsAsThisOne = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemResizeAllColumnsAsLargest = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemResizeAllRowsAsCurrent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemResizeAllRowsAsLargest = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemChangeResizeMode = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator57 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemMakeMultichartLinkedToGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemExportToHTMLTable = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemExportToEXCEL = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRenderAsGraphicMeter = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemEditObjectspecificStyleofcurrentField = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemModifyAutomaticStyleCurrentCell = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemMakeUpController = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemAlarmAndPictureController = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemDRILLDOWN = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemDRILLDOWNALL = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemDrillDown_IncludeNextDimension = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemDrillDown_IncludeFollowingDimensions = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemDrillDownThisValue = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemDrillDownAllValuesThisField = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemDrillDownParentValue = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemROLLUP = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemROLLUPALL = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemROLLUP_ExcludeNextDimension = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemROLLUP_ExcludeFollowingDimensions = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRollUpThisValue = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRollUpAllValuesThisField = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRollUpParentValue = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem1000 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCurrentCellInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemExportMeterImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemExportAlarmImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemCreateCloneReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRebuildReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemNewReportGridFromSameDataSource = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBrowseDataSource = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemsendToBackReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBringToFrontReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHideReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFieldVisibility = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRemoveReportGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripMultichartLinkedToGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemPageMenu_Multichart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator59 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRedesignMultichartLinkedToGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemGenerateCloneMultiChart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemGenerateLegendCloneChart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemReportGridHideParent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemReportGridParentShow = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemReportGridParentRedesign = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRestoreProportion_HeightFixed = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRestoreProportion_WidthFixed = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRestoreOriginalSize = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemExportOriginalImage_Multichart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCopyOriginalImage_Multichart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRasterizeToImageBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemsendToBackMultichartLinkedToGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBringToFrontMultichartLinkedToGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHideMultichartLinkedToGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRemoveMultichartLinkedToGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ContextMenuStripMultigauge = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemPageMenu_Multigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator55 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRedesignMultigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator61 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemCreateCloneMultigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemDetachAllScales = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRestoreOriginalSize_Multigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemExportOriginalImage_Multigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCopyOriginalImage_Multigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRasterizeToImageBox_Multigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemsendToBackMultigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBringToFrontMultigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHideMultigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRemoveMultigauge = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripGraphicText = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemPageMenu_GraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator62 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemTransformIntoTextBox = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator63 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemCloneGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator64 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemExportImageGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCopyImageGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator65 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemSendToBackGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBringToFrontGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHideGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator66 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRemoveGraphicText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemResetSpacesBetweenBlocks = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenuStripReportImageBox.SuspendLayout()
        Me.ContextMenuStripReportTextBox.SuspendLayout()
        Me.ContextMenuStripReportPage.SuspendLayout()
        Me.ContextMenuStripReportGrid.SuspendLayout()
        Me.ContextMenuStripMultichartLinkedToGrid.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStripMultigauge.SuspendLayout()
        Me.ContextMenuStripGraphicText.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripReportImageBox
        '
        Me.ContextMenuStripReportImageBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPageMenu_ImageBox, Me.ToolStripSeparator46, Me.ToolStripMenuItemImageBoxProperties, Me.ToolStripSeparator2, Me.ToolStripMenuItemLoadImage, Me.ToolStripMenuItemPasteImage, Me.ToolStripSeparator1, Me.ToolStripMenuItemExportOriginalImage, Me.ToolStripMenuItemCopyOriginalImage, Me.ToolStripSeparator3, Me.ToolStripMenuItemRestoreProportionMaintainHeight, Me.ToolStripMenuItemRestoreProportionMaintainWidth, Me.ToolStripSeparator4, Me.ToolStripMenuItemRestoreSize, Me.ToolStripSeparator5, Me.ToolStripMenuItemSendToBackReportImageBoxReportGrid, Me.ToolStripMenuItemBringToFrontReportImageBoxReportGrid, Me.ToolStripMenuItemHideImageBox, Me.ToolStripSeparator6, Me.ToolStripMenuItemRemoveReportImageBox})
        Me.ContextMenuStripReportImageBox.Name = "ContextMenuStripReportImageBox"
        Me.ContextMenuStripReportImageBox.Size = New System.Drawing.Size(299, 332)
        '
        'ToolStripMenuItemPageMenu_ImageBox
        '
        Me.ToolStripMenuItemPageMenu_ImageBox.Image = CType(resources.GetObject("ToolStripMenuItemPageMenu_ImageBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPageMenu_ImageBox.Name = "ToolStripMenuItemPageMenu_ImageBox"
        Me.ToolStripMenuItemPageMenu_ImageBox.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemPageMenu_ImageBox.Text = "Page menu"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.ToolStripSeparator46.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemImageBoxProperties
        '
        Me.ToolStripMenuItemImageBoxProperties.Name = "ToolStripMenuItemImageBoxProperties"
        Me.ToolStripMenuItemImageBoxProperties.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemImageBoxProperties.Text = "ImageBox Properties"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemLoadImage
        '
        Me.ToolStripMenuItemLoadImage.Image = CType(resources.GetObject("ToolStripMenuItemLoadImage.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemLoadImage.Name = "ToolStripMenuItemLoadImage"
        Me.ToolStripMenuItemLoadImage.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemLoadImage.Text = "New image"
        '
        'ToolStripMenuItemPasteImage
        '
        Me.ToolStripMenuItemPasteImage.Name = "ToolStripMenuItemPasteImage"
        Me.ToolStripMenuItemPasteImage.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemPasteImage.Text = "Paste Image from clipboard"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemExportOriginalImage
        '
        Me.ToolStripMenuItemExportOriginalImage.Name = "ToolStripMenuItemExportOriginalImage"
        Me.ToolStripMenuItemExportOriginalImage.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemExportOriginalImage.Text = "Export original image to disk"
        '
        'ToolStripMenuItemCopyOriginalImage
        '
        Me.ToolStripMenuItemCopyOriginalImage.Name = "ToolStripMenuItemCopyOriginalImage"
        Me.ToolStripMenuItemCopyOriginalImage.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemCopyOriginalImage.Text = "Copy original image to clipboard"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRestoreProportionMaintainHeight
        '
        Me.ToolStripMenuItemRestoreProportionMaintainHeight.Image = CType(resources.GetObject("ToolStripMenuItemRestoreProportionMaintainHeight.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRestoreProportionMaintainHeight.Name = "ToolStripMenuItemRestoreProportionMaintainHeight"
        Me.ToolStripMenuItemRestoreProportionMaintainHeight.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreProportionMaintainHeight.Text = "Restore original proportion (maintain Height)"
        '
        'ToolStripMenuItemRestoreProportionMaintainWidth
        '
        Me.ToolStripMenuItemRestoreProportionMaintainWidth.Image = CType(resources.GetObject("ToolStripMenuItemRestoreProportionMaintainWidth.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRestoreProportionMaintainWidth.Name = "ToolStripMenuItemRestoreProportionMaintainWidth"
        Me.ToolStripMenuItemRestoreProportionMaintainWidth.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreProportionMaintainWidth.Text = "Restore original proportion (maintain Width)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRestoreSize
        '
        Me.ToolStripMenuItemRestoreSize.Name = "ToolStripMenuItemRestoreSize"
        Me.ToolStripMenuItemRestoreSize.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreSize.Text = "Restore Original Size"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemSendToBackReportImageBoxReportGrid
        '
        Me.ToolStripMenuItemSendToBackReportImageBoxReportGrid.Name = "ToolStripMenuItemSendToBackReportImageBoxReportGrid"
        Me.ToolStripMenuItemSendToBackReportImageBoxReportGrid.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemSendToBackReportImageBoxReportGrid.Text = "Send to back"
        '
        'ToolStripMenuItemBringToFrontReportImageBoxReportGrid
        '
        Me.ToolStripMenuItemBringToFrontReportImageBoxReportGrid.Name = "ToolStripMenuItemBringToFrontReportImageBoxReportGrid"
        Me.ToolStripMenuItemBringToFrontReportImageBoxReportGrid.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemBringToFrontReportImageBoxReportGrid.Text = "Bring to front"
        '
        'ToolStripMenuItemHideImageBox
        '
        Me.ToolStripMenuItemHideImageBox.Name = "ToolStripMenuItemHideImageBox"
        Me.ToolStripMenuItemHideImageBox.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemHideImageBox.Text = "Hide ImageBox"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRemoveReportImageBox
        '
        Me.ToolStripMenuItemRemoveReportImageBox.Image = CType(resources.GetObject("ToolStripMenuItemRemoveReportImageBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRemoveReportImageBox.Name = "ToolStripMenuItemRemoveReportImageBox"
        Me.ToolStripMenuItemRemoveReportImageBox.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRemoveReportImageBox.Text = "Remove ImageBox"
        '
        'ContextMenuStripReportTextBox
        '
        Me.ContextMenuStripReportTextBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPageMenu_TextBox, Me.ToolStripSeparator47, Me.ToolStripMenuItemEditText, Me.ToolStripMenuItemTransformIntoGraphicText, Me.ToolStripSeparator7, Me.ToolStripMenuItemCloneTextBox, Me.ToolStripSeparator67, Me.ToolStripMenuItemPasteText, Me.ToolStripMenuItemCopyText, Me.ToolStripSeparator8, Me.ToolStripMenuItemBackReportTextBox, Me.ToolStripMenuItemBringToFrontReportTextBox, Me.ToolStripMenuItemHideReportTextBox, Me.ToolStripSeparator9, Me.ToolStripMenuItemRemoveReportTextBox})
        Me.ContextMenuStripReportTextBox.Name = "ContextMenuStripReportTextBox"
        Me.ContextMenuStripReportTextBox.Size = New System.Drawing.Size(217, 254)
        '
        'ToolStripMenuItemPageMenu_TextBox
        '
        Me.ToolStripMenuItemPageMenu_TextBox.Image = CType(resources.GetObject("ToolStripMenuItemPageMenu_TextBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPageMenu_TextBox.Name = "ToolStripMenuItemPageMenu_TextBox"
        Me.ToolStripMenuItemPageMenu_TextBox.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemPageMenu_TextBox.Text = "Page menu"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.ToolStripSeparator47.Size = New System.Drawing.Size(213, 6)
        '
        'ToolStripMenuItemEditText
        '
        Me.ToolStripMenuItemEditText.Image = CType(resources.GetObject("ToolStripMenuItemEditText.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemEditText.Name = "ToolStripMenuItemEditText"
        Me.ToolStripMenuItemEditText.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemEditText.Text = "Text and properties"
        '
        'ToolStripMenuItemTransformIntoGraphicText
        '
        Me.ToolStripMenuItemTransformIntoGraphicText.Image = CType(resources.GetObject("ToolStripMenuItemTransformIntoGraphicText.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemTransformIntoGraphicText.Name = "ToolStripMenuItemTransformIntoGraphicText"
        Me.ToolStripMenuItemTransformIntoGraphicText.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemTransformIntoGraphicText.Text = "Transform into GraphicText"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(213, 6)
        '
        'ToolStripMenuItemCloneTextBox
        '
        Me.ToolStripMenuItemCloneTextBox.Image = CType(resources.GetObject("ToolStripMenuItemCloneTextBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemCloneTextBox.Name = "ToolStripMenuItemCloneTextBox"
        Me.ToolStripMenuItemCloneTextBox.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemCloneTextBox.Text = "Clone"
        '
        'ToolStripSeparator67
        '
        Me.ToolStripSeparator67.Name = "ToolStripSeparator67"
        Me.ToolStripSeparator67.Size = New System.Drawing.Size(213, 6)
        '
        'ToolStripMenuItemPasteText
        '
        Me.ToolStripMenuItemPasteText.Name = "ToolStripMenuItemPasteText"
        Me.ToolStripMenuItemPasteText.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemPasteText.Text = "Paste Text from clipboard"
        '
        'ToolStripMenuItemCopyText
        '
        Me.ToolStripMenuItemCopyText.Name = "ToolStripMenuItemCopyText"
        Me.ToolStripMenuItemCopyText.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemCopyText.Text = "Copy text to clipboard"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(213, 6)
        '
        'ToolStripMenuItemBackReportTextBox
        '
        Me.ToolStripMenuItemBackReportTextBox.Name = "ToolStripMenuItemBackReportTextBox"
        Me.ToolStripMenuItemBackReportTextBox.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemBackReportTextBox.Text = "Send to back"
        '
        'ToolStripMenuItemBringToFrontReportTextBox
        '
        Me.ToolStripMenuItemBringToFrontReportTextBox.Name = "ToolStripMenuItemBringToFrontReportTextBox"
        Me.ToolStripMenuItemBringToFrontReportTextBox.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemBringToFrontReportTextBox.Text = "Bring to front"
        '
        'ToolStripMenuItemHideReportTextBox
        '
        Me.ToolStripMenuItemHideReportTextBox.Name = "ToolStripMenuItemHideReportTextBox"
        Me.ToolStripMenuItemHideReportTextBox.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemHideReportTextBox.Text = "Hide TextBox"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(213, 6)
        '
        'ToolStripMenuItemRemoveReportTextBox
        '
        Me.ToolStripMenuItemRemoveReportTextBox.Image = CType(resources.GetObject("ToolStripMenuItemRemoveReportTextBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRemoveReportTextBox.Name = "ToolStripMenuItemRemoveReportTextBox"
        Me.ToolStripMenuItemRemoveReportTextBox.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemRemoveReportTextBox.Text = "Remove TextBox"
        '
        'ContextMenuStripReportPage
        '
        Me.ContextMenuStripReportPage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManagePageObjectsToolStripMenuItem, Me.ToolStripSeparator60, Me.ToolStripMenuItemBackgroundColor, Me.ToolStripSeparator56, Me.ToolStripMenuItem27, Me.ToolStripSeparator11, Me.StoreInMemoryDocumentVersionToolStripMenuItem, Me.ToolStripSeparator10, Me.ToolStrip10, Me.ToolStripMenuItemInsertImageBox, Me.ToolStripMenuItemNewGauge, Me.ToolStripMenuItemInsertTitleTextBox, Me.ToolStripMenuItemInsertCommentTextBox, Me.ToolStripSeparator14, Me.ToolStripMenuItemCollapseAllReportGrids, Me.ToolStripMenuItemExpandAllReportGrids, Me.ToolStripSeparator40})
        Me.ContextMenuStripReportPage.Name = "ContextMenuStripReportPage"
        Me.ContextMenuStripReportPage.Size = New System.Drawing.Size(295, 282)
        '
        'ManagePageObjectsToolStripMenuItem
        '
        Me.ManagePageObjectsToolStripMenuItem.Image = CType(resources.GetObject("ManagePageObjectsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ManagePageObjectsToolStripMenuItem.Name = "ManagePageObjectsToolStripMenuItem"
        Me.ManagePageObjectsToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.ManagePageObjectsToolStripMenuItem.Text = "Manage objects"
        '
        'ToolStripSeparator60
        '
        Me.ToolStripSeparator60.Name = "ToolStripSeparator60"
        Me.ToolStripSeparator60.Size = New System.Drawing.Size(291, 6)
        '
        'ToolStripMenuItemBackgroundColor
        '
        Me.ToolStripMenuItemBackgroundColor.Image = CType(resources.GetObject("ToolStripMenuItemBackgroundColor.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemBackgroundColor.Name = "ToolStripMenuItemBackgroundColor"
        Me.ToolStripMenuItemBackgroundColor.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItemBackgroundColor.Text = "Background color"
        '
        'ToolStripSeparator56
        '
        Me.ToolStripSeparator56.Name = "ToolStripSeparator56"
        Me.ToolStripSeparator56.Size = New System.Drawing.Size(291, 6)
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemLargerSize, Me.ItemsmallerSize, Me.ToolStripSeparator32, Me.ToolStripMenuItemPixelOneToOneWithPrintDot})
        Me.ToolStripMenuItem27.Image = CType(resources.GetObject("ToolStripMenuItem27.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItem27.Text = "View Size"
        '
        'ToolStripMenuItemLargerSize
        '
        Me.ToolStripMenuItemLargerSize.Name = "ToolStripMenuItemLargerSize"
        Me.ToolStripMenuItemLargerSize.Size = New System.Drawing.Size(312, 22)
        Me.ToolStripMenuItemLargerSize.Text = "Larger size (Ctrl +)"
        '
        'ItemsmallerSize
        '
        Me.ItemsmallerSize.Name = "ItemsmallerSize"
        Me.ItemsmallerSize.Size = New System.Drawing.Size(312, 22)
        Me.ItemsmallerSize.Text = "Smaller size (Ctrl - )"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(309, 6)
        '
        'ToolStripMenuItemPixelOneToOneWithPrintDot
        '
        Me.ToolStripMenuItemPixelOneToOneWithPrintDot.Name = "ToolStripMenuItemPixelOneToOneWithPrintDot"
        Me.ToolStripMenuItemPixelOneToOneWithPrintDot.Size = New System.Drawing.Size(312, 22)
        Me.ToolStripMenuItemPixelOneToOneWithPrintDot.Text = "Pixel one-to-one with print dot (Ctrl-0 or Ctrl-1)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(291, 6)
        '
        'StoreInMemoryDocumentVersionToolStripMenuItem
        '
        Me.StoreInMemoryDocumentVersionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StoreNowToolStripMenuItem, Me.RetrieveNowToolStripMenuItem, Me.RemoveStoredToolStripMenuItem})
        Me.StoreInMemoryDocumentVersionToolStripMenuItem.Name = "StoreInMemoryDocumentVersionToolStripMenuItem"
        Me.StoreInMemoryDocumentVersionToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.StoreInMemoryDocumentVersionToolStripMenuItem.Text = "Store In memory Current Document Version"
        '
        'StoreNowToolStripMenuItem
        '
        Me.StoreNowToolStripMenuItem.Name = "StoreNowToolStripMenuItem"
        Me.StoreNowToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.StoreNowToolStripMenuItem.Text = "Store now"
        '
        'RetrieveNowToolStripMenuItem
        '
        Me.RetrieveNowToolStripMenuItem.Name = "RetrieveNowToolStripMenuItem"
        Me.RetrieveNowToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.RetrieveNowToolStripMenuItem.Text = "Retrieve Now"
        '
        'RemoveStoredToolStripMenuItem
        '
        Me.RemoveStoredToolStripMenuItem.Name = "RemoveStoredToolStripMenuItem"
        Me.RemoveStoredToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.RemoveStoredToolStripMenuItem.Text = "Remove Stored"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(291, 6)
        '
        'ToolStrip10
        '
        Me.ToolStrip10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCreateReportgridFromDataSource, Me.CreateDataSourceToolStripMenuItem})
        Me.ToolStrip10.Image = CType(resources.GetObject("ToolStrip10.Image"), System.Drawing.Image)
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.Size = New System.Drawing.Size(294, 22)
        Me.ToolStrip10.Text = "New ReportGrid"
        '
        'ToolStripMenuItemCreateReportgridFromDataSource
        '
        Me.ToolStripMenuItemCreateReportgridFromDataSource.Name = "ToolStripMenuItemCreateReportgridFromDataSource"
        Me.ToolStripMenuItemCreateReportgridFromDataSource.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemCreateReportgridFromDataSource.Text = "Create Reportgrid from a Data Source"
        '
        'CreateDataSourceToolStripMenuItem
        '
        Me.CreateDataSourceToolStripMenuItem.Name = "CreateDataSourceToolStripMenuItem"
        Me.CreateDataSourceToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.CreateDataSourceToolStripMenuItem.Text = "Create Data Source from current connection"
        '
        'ToolStripMenuItemInsertImageBox
        '
        Me.ToolStripMenuItemInsertImageBox.Image = CType(resources.GetObject("ToolStripMenuItemInsertImageBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemInsertImageBox.Name = "ToolStripMenuItemInsertImageBox"
        Me.ToolStripMenuItemInsertImageBox.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItemInsertImageBox.Text = "New ImageBox"
        '
        'ToolStripMenuItemNewGauge
        '
        Me.ToolStripMenuItemNewGauge.Image = CType(resources.GetObject("ToolStripMenuItemNewGauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemNewGauge.Name = "ToolStripMenuItemNewGauge"
        Me.ToolStripMenuItemNewGauge.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItemNewGauge.Text = "New Gauge"
        '
        'ToolStripMenuItemInsertTitleTextBox
        '
        Me.ToolStripMenuItemInsertTitleTextBox.Image = CType(resources.GetObject("ToolStripMenuItemInsertTitleTextBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemInsertTitleTextBox.Name = "ToolStripMenuItemInsertTitleTextBox"
        Me.ToolStripMenuItemInsertTitleTextBox.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItemInsertTitleTextBox.Text = "New title textbox"
        '
        'ToolStripMenuItemInsertCommentTextBox
        '
        Me.ToolStripMenuItemInsertCommentTextBox.Image = CType(resources.GetObject("ToolStripMenuItemInsertCommentTextBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemInsertCommentTextBox.Name = "ToolStripMenuItemInsertCommentTextBox"
        Me.ToolStripMenuItemInsertCommentTextBox.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItemInsertCommentTextBox.Text = "New comment textbox"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(291, 6)
        '
        'ToolStripMenuItemCollapseAllReportGrids
        '
        Me.ToolStripMenuItemCollapseAllReportGrids.Name = "ToolStripMenuItemCollapseAllReportGrids"
        Me.ToolStripMenuItemCollapseAllReportGrids.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItemCollapseAllReportGrids.Text = "Collapse All ReportGrids"
        '
        'ToolStripMenuItemExpandAllReportGrids
        '
        Me.ToolStripMenuItemExpandAllReportGrids.Name = "ToolStripMenuItemExpandAllReportGrids"
        Me.ToolStripMenuItemExpandAllReportGrids.Size = New System.Drawing.Size(294, 22)
        Me.ToolStripMenuItemExpandAllReportGrids.Text = "Expand All ReportGrids"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(291, 6)
        '
        'ContextMenuStripReportGrid
        '
        Me.ContextMenuStripReportGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPageMenu_ReportGrid, Me.ToolStripSeparator54, Me.ToolStripMenuItemAutosizePreset, Me.ToolStripSeparator57, Me.ToolStripMenuItemMakeMultichartLinkedToGrid, Me.ToolStripSeparator20, Me.ToolStripMenuItemExportToHTMLTable, Me.ToolStripMenuItemExportToEXCEL, Me.ToolStripSeparator36, Me.ToolStripMenuItemRenderAsGraphicMeter, Me.ToolStripMenuItemEditObjectspecificStyleofcurrentField, Me.ToolStripSeparator17, Me.ToolStripMenuItemModifyAutomaticStyleCurrentCell, Me.ToolStripMenuItemMakeUpController, Me.ToolStripMenuItemAlarmAndPictureController, Me.ToolStripSeparator19, Me.ToolStripMenuItemDRILLDOWN, Me.ToolStripMenuItemROLLUP, Me.ToolStripSeparator15, Me.ToolStripMenuItem1000, Me.ToolStripSeparator42, Me.ToolStripMenuItemCreateCloneReportGrid, Me.ToolStripSeparator18, Me.ToolStripMenuItemRebuildReportGrid, Me.ToolStripMenuItemNewReportGridFromSameDataSource, Me.ToolStripMenuItemBrowseDataSource, Me.ToolStripSeparator16, Me.ToolStripMenuItemsendToBackReportGrid, Me.ToolStripMenuItemBringToFrontReportGrid, Me.ToolStripMenuItemHideReportGrid, Me.ToolStripMenuItemFieldVisibility, Me.ToolStripSeparator39, Me.ToolStripMenuItemRemoveReportGrid})
        Me.ContextMenuStripReportGrid.Name = "ContextMenuStripReportGrid"
        Me.ContextMenuStripReportGrid.Size = New System.Drawing.Size(296, 576)
        '
        'ToolStripMenuItemPageMenu_ReportGrid
        '
        Me.ToolStripMenuItemPageMenu_ReportGrid.Image = CType(resources.GetObject("ToolStripMenuItemPageMenu_ReportGrid.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPageMenu_ReportGrid.Name = "ToolStripMenuItemPageMenu_ReportGrid"
        Me.ToolStripMenuItemPageMenu_ReportGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemPageMenu_ReportGrid.Text = "Page menu"
        '
        'ToolStripSeparator54
        '
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        Me.ToolStripSeparator54.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemAutosizePreset
        '
        Me.ToolStripMenuItemAutosizePreset.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRefitRowsCols_All, Me.ToolStripMenuItemRefitRowsCols_Current, Me.ToolStripSeparator21, Me.ToolStripMenuItemFit101, Me.ToolStripMenuItemFit102, Me.ToolStripSeparator30, Me.ToolStripMenuItem43, Me.ToolStripMenuItem40, Me.ToolStripSeparator31, Me.ToolStripMenuItemResetSpacesBetweenBlocks, Me.ToolStripSeparator12, Me.ToolStripMenuItemChangeResizeMode})
        Me.ToolStripMenuItemAutosizePreset.Image = CType(resources.GetObject("ToolStripMenuItemAutosizePreset.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemAutosizePreset.Name = "ToolStripMenuItemAutosizePreset"
        Me.ToolStripMenuItemAutosizePreset.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemAutosizePreset.Text = "Automatic formatting"
        '
        'ToolStripMenuItemRefitRowsCols_All
        '
        Me.ToolStripMenuItemRefitRowsCols_All.Name = "ToolStripMenuItemRefitRowsCols_All"
        Me.ToolStripMenuItemRefitRowsCols_All.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItemRefitRowsCols_All.Text = "Refit All"
        '
        'ToolStripMenuItemRefitRowsCols_Current
        '
        Me.ToolStripMenuItemRefitRowsCols_Current.Name = "ToolStripMenuItemRefitRowsCols_Current"
        Me.ToolStripMenuItemRefitRowsCols_Current.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItemRefitRowsCols_Current.Text = "Refit current field"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(254, 6)
        '
        'ToolStripMenuItemFit101
        '
        Me.ToolStripMenuItemFit101.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRefitCols_Current, Me.ToolStripMenuItemRefitCols_All})
        Me.ToolStripMenuItemFit101.Name = "ToolStripMenuItemFit101"
        Me.ToolStripMenuItemFit101.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItemFit101.Text = "Fit Columns (row heights fixed)"
        '
        'ToolStripMenuItemRefitCols_Current
        '
        Me.ToolStripMenuItemRefitCols_Current.Name = "ToolStripMenuItemRefitCols_Current"
        Me.ToolStripMenuItemRefitCols_Current.Size = New System.Drawing.Size(147, 22)
        Me.ToolStripMenuItemRefitCols_Current.Text = "Current Field"
        '
        'ToolStripMenuItemRefitCols_All
        '
        Me.ToolStripMenuItemRefitCols_All.Name = "ToolStripMenuItemRefitCols_All"
        Me.ToolStripMenuItemRefitCols_All.Size = New System.Drawing.Size(147, 22)
        Me.ToolStripMenuItemRefitCols_All.Text = "Whole grid"
        '
        'ToolStripMenuItemFit102
        '
        Me.ToolStripMenuItemFit102.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRefitRows_Current, Me.ToolStripMenuItemRefitRows_All})
        Me.ToolStripMenuItemFit102.Name = "ToolStripMenuItemFit102"
        Me.ToolStripMenuItemFit102.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItemFit102.Text = "Fit Rows (columns widths fixed)"
        '
        'ToolStripMenuItemRefitRows_Current
        '
        Me.ToolStripMenuItemRefitRows_Current.Name = "ToolStripMenuItemRefitRows_Current"
        Me.ToolStripMenuItemRefitRows_Current.Size = New System.Drawing.Size(147, 22)
        Me.ToolStripMenuItemRefitRows_Current.Text = "Current Field"
        '
        'ToolStripMenuItemRefitRows_All
        '
        Me.ToolStripMenuItemRefitRows_All.Name = "ToolStripMenuItemRefitRows_All"
        Me.ToolStripMenuItemRefitRows_All.Size = New System.Drawing.Size(147, 22)
        Me.ToolStripMenuItemRefitRows_All.Text = "Whole grid"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(254, 6)
        '
        'ToolStripMenuItem43
        '
        Me.ToolStripMenuItem43.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemResizeAllColumnsAsThisOne, Me.ToolStripMenuItemResizeAllColumnsAsLargest})
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.ToolStripMenuItem43.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItem43.Text = "Resize All Columns"
        '
        'ToolStripMenuItemResizeAllColumnsAsThisOne
        '
        Me.ToolStripMenuItemResizeAllColumnsAsThisOne.Name = "ToolStripMenuItemResizeAllColumnsAsThisOne"
        Me.ToolStripMenuItemResizeAllColumnsAsThisOne.Size = New System.Drawing.Size(191, 22)
        Me.ToolStripMenuItemResizeAllColumnsAsThisOne.Text = "All  as the current one"
        '
        'ToolStripMenuItemResizeAllColumnsAsLargest
        '
        Me.ToolStripMenuItemResizeAllColumnsAsLargest.Name = "ToolStripMenuItemResizeAllColumnsAsLargest"
        Me.ToolStripMenuItemResizeAllColumnsAsLargest.Size = New System.Drawing.Size(191, 22)
        Me.ToolStripMenuItemResizeAllColumnsAsLargest.Text = "All as the largest one"
        '
        'ToolStripMenuItem40
        '
        Me.ToolStripMenuItem40.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemResizeAllRowsAsCurrent, Me.ToolStripMenuItemResizeAllRowsAsLargest})
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.ToolStripMenuItem40.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItem40.Text = "Resize All  Rows"
        '
        'ToolStripMenuItemResizeAllRowsAsCurrent
        '
        Me.ToolStripMenuItemResizeAllRowsAsCurrent.Name = "ToolStripMenuItemResizeAllRowsAsCurrent"
        Me.ToolStripMenuItemResizeAllRowsAsCurrent.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItemResizeAllRowsAsCurrent.Text = "As the current one"
        '
        'ToolStripMenuItemResizeAllRowsAsLargest
        '
        Me.ToolStripMenuItemResizeAllRowsAsLargest.Name = "ToolStripMenuItemResizeAllRowsAsLargest"
        Me.ToolStripMenuItemResizeAllRowsAsLargest.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItemResizeAllRowsAsLargest.Text = "As the highest one"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(254, 6)
        '
        'ToolStripMenuItemChangeResizeMode
        '
        Me.ToolStripMenuItemChangeResizeMode.Name = "ToolStripMenuItemChangeResizeMode"
        Me.ToolStripMenuItemChangeResizeMode.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItemChangeResizeMode.Text = "Change automatic Row-resize mode"
        '
        'ToolStripSeparator57
        '
        Me.ToolStripSeparator57.Name = "ToolStripSeparator57"
        Me.ToolStripSeparator57.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemMakeMultichartLinkedToGrid
        '
        Me.ToolStripMenuItemMakeMultichartLinkedToGrid.Image = CType(resources.GetObject("ToolStripMenuItemMakeMultichartLinkedToGrid.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMakeMultichartLinkedToGrid.Name = "ToolStripMenuItemMakeMultichartLinkedToGrid"
        Me.ToolStripMenuItemMakeMultichartLinkedToGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemMakeMultichartLinkedToGrid.Text = "Add Linked ReportGrid Chart"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemExportToHTMLTable
        '
        Me.ToolStripMenuItemExportToHTMLTable.Image = CType(resources.GetObject("ToolStripMenuItemExportToHTMLTable.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemExportToHTMLTable.Name = "ToolStripMenuItemExportToHTMLTable"
        Me.ToolStripMenuItemExportToHTMLTable.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemExportToHTMLTable.Text = "Export to HTML table"
        '
        'ToolStripMenuItemExportToEXCEL
        '
        Me.ToolStripMenuItemExportToEXCEL.Image = CType(resources.GetObject("ToolStripMenuItemExportToEXCEL.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemExportToEXCEL.Name = "ToolStripMenuItemExportToEXCEL"
        Me.ToolStripMenuItemExportToEXCEL.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemExportToEXCEL.Text = "Export to XML Spreadsheet (EXCEL)"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemRenderAsGraphicMeter
        '
        Me.ToolStripMenuItemRenderAsGraphicMeter.Image = CType(resources.GetObject("ToolStripMenuItemRenderAsGraphicMeter.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRenderAsGraphicMeter.Name = "ToolStripMenuItemRenderAsGraphicMeter"
        Me.ToolStripMenuItemRenderAsGraphicMeter.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemRenderAsGraphicMeter.Text = "Field meter"
        '
        'ToolStripMenuItemEditObjectspecificStyleofcurrentField
        '
        Me.ToolStripMenuItemEditObjectspecificStyleofcurrentField.Image = CType(resources.GetObject("ToolStripMenuItemEditObjectspecificStyleofcurrentField.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemEditObjectspecificStyleofcurrentField.Name = "ToolStripMenuItemEditObjectspecificStyleofcurrentField"
        Me.ToolStripMenuItemEditObjectspecificStyleofcurrentField.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemEditObjectspecificStyleofcurrentField.Text = "Field properties"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemModifyAutomaticStyleCurrentCell
        '
        Me.ToolStripMenuItemModifyAutomaticStyleCurrentCell.Image = CType(resources.GetObject("ToolStripMenuItemModifyAutomaticStyleCurrentCell.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemModifyAutomaticStyleCurrentCell.Name = "ToolStripMenuItemModifyAutomaticStyleCurrentCell"
        Me.ToolStripMenuItemModifyAutomaticStyleCurrentCell.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemModifyAutomaticStyleCurrentCell.Text = "Cell Automatic style"
        '
        'ToolStripMenuItemMakeUpController
        '
        Me.ToolStripMenuItemMakeUpController.Image = CType(resources.GetObject("ToolStripMenuItemMakeUpController.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMakeUpController.Name = "ToolStripMenuItemMakeUpController"
        Me.ToolStripMenuItemMakeUpController.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemMakeUpController.Text = "Grid Styles / User and Preset styles"
        '
        'ToolStripMenuItemAlarmAndPictureController
        '
        Me.ToolStripMenuItemAlarmAndPictureController.Image = CType(resources.GetObject("ToolStripMenuItemAlarmAndPictureController.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemAlarmAndPictureController.Name = "ToolStripMenuItemAlarmAndPictureController"
        Me.ToolStripMenuItemAlarmAndPictureController.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemAlarmAndPictureController.Text = "Alerts / Conditional Formatting"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemDRILLDOWN
        '
        Me.ToolStripMenuItemDRILLDOWN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemDRILLDOWNALL, Me.ToolStripSeparator43, Me.ToolStripMenuItemDrillDown_IncludeNextDimension, Me.ToolStripMenuItemDrillDown_IncludeFollowingDimensions, Me.ToolStripSeparator22, Me.ToolStripMenuItemDrillDownThisValue, Me.ToolStripMenuItemDrillDownAllValuesThisField, Me.ToolStripMenuItemDrillDownParentValue})
        Me.ToolStripMenuItemDRILLDOWN.Name = "ToolStripMenuItemDRILLDOWN"
        Me.ToolStripMenuItemDRILLDOWN.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemDRILLDOWN.Text = "DRILL DOWN"
        '
        'ToolStripMenuItemDRILLDOWNALL
        '
        Me.ToolStripMenuItemDRILLDOWNALL.Name = "ToolStripMenuItemDRILLDOWNALL"
        Me.ToolStripMenuItemDRILLDOWNALL.Size = New System.Drawing.Size(250, 22)
        Me.ToolStripMenuItemDRILLDOWNALL.Text = "DRILL DOWN ALL (Expand All)"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(247, 6)
        '
        'ToolStripMenuItemDrillDown_IncludeNextDimension
        '
        Me.ToolStripMenuItemDrillDown_IncludeNextDimension.Name = "ToolStripMenuItemDrillDown_IncludeNextDimension"
        Me.ToolStripMenuItemDrillDown_IncludeNextDimension.Size = New System.Drawing.Size(250, 22)
        Me.ToolStripMenuItemDrillDown_IncludeNextDimension.Text = "Include next dimension"
        '
        'ToolStripMenuItemDrillDown_IncludeFollowingDimensions
        '
        Me.ToolStripMenuItemDrillDown_IncludeFollowingDimensions.Name = "ToolStripMenuItemDrillDown_IncludeFollowingDimensions"
        Me.ToolStripMenuItemDrillDown_IncludeFollowingDimensions.Size = New System.Drawing.Size(250, 22)
        Me.ToolStripMenuItemDrillDown_IncludeFollowingDimensions.Text = "Include following dimensions"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(247, 6)
        '
        'ToolStripMenuItemDrillDownThisValue
        '
        Me.ToolStripMenuItemDrillDownThisValue.Name = "ToolStripMenuItemDrillDownThisValue"
        Me.ToolStripMenuItemDrillDownThisValue.Size = New System.Drawing.Size(250, 22)
        Me.ToolStripMenuItemDrillDownThisValue.Text = "DRILL DOWN This value"
        '
        'ToolStripMenuItemDrillDownAllValuesThisField
        '
        Me.ToolStripMenuItemDrillDownAllValuesThisField.Name = "ToolStripMenuItemDrillDownAllValuesThisField"
        Me.ToolStripMenuItemDrillDownAllValuesThisField.Size = New System.Drawing.Size(250, 22)
        Me.ToolStripMenuItemDrillDownAllValuesThisField.Text = "DRILL DOWN All values in this field"
        '
        'ToolStripMenuItemDrillDownParentValue
        '
        Me.ToolStripMenuItemDrillDownParentValue.Name = "ToolStripMenuItemDrillDownParentValue"
        Me.ToolStripMenuItemDrillDownParentValue.Size = New System.Drawing.Size(250, 22)
        Me.ToolStripMenuItemDrillDownParentValue.Text = "DRILL DOWN Parent value"
        '
        'ToolStripMenuItemROLLUP
        '
        Me.ToolStripMenuItemROLLUP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemROLLUPALL, Me.ToolStripSeparator44, Me.ToolStripMenuItemROLLUP_ExcludeNextDimension, Me.ToolStripMenuItemROLLUP_ExcludeFollowingDimensions, Me.ToolStripSeparator41, Me.ToolStripMenuItemRollUpThisValue, Me.ToolStripMenuItemRollUpAllValuesThisField, Me.ToolStripMenuItemRollUpParentValue})
        Me.ToolStripMenuItemROLLUP.Name = "ToolStripMenuItemROLLUP"
        Me.ToolStripMenuItemROLLUP.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemROLLUP.Text = "ROLL UP"
        '
        'ToolStripMenuItemROLLUPALL
        '
        Me.ToolStripMenuItemROLLUPALL.Name = "ToolStripMenuItemROLLUPALL"
        Me.ToolStripMenuItemROLLUPALL.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItemROLLUPALL.Text = "ROLL UP ALL (Collapse All)"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(225, 6)
        '
        'ToolStripMenuItemROLLUP_ExcludeNextDimension
        '
        Me.ToolStripMenuItemROLLUP_ExcludeNextDimension.Name = "ToolStripMenuItemROLLUP_ExcludeNextDimension"
        Me.ToolStripMenuItemROLLUP_ExcludeNextDimension.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItemROLLUP_ExcludeNextDimension.Text = "Exclude next dimension"
        '
        'ToolStripMenuItemROLLUP_ExcludeFollowingDimensions
        '
        Me.ToolStripMenuItemROLLUP_ExcludeFollowingDimensions.Name = "ToolStripMenuItemROLLUP_ExcludeFollowingDimensions"
        Me.ToolStripMenuItemROLLUP_ExcludeFollowingDimensions.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItemROLLUP_ExcludeFollowingDimensions.Text = "Exclude following dimensions"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(225, 6)
        '
        'ToolStripMenuItemRollUpThisValue
        '
        Me.ToolStripMenuItemRollUpThisValue.Name = "ToolStripMenuItemRollUpThisValue"
        Me.ToolStripMenuItemRollUpThisValue.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItemRollUpThisValue.Text = "ROLL UP This value"
        '
        'ToolStripMenuItemRollUpAllValuesThisField
        '
        Me.ToolStripMenuItemRollUpAllValuesThisField.Name = "ToolStripMenuItemRollUpAllValuesThisField"
        Me.ToolStripMenuItemRollUpAllValuesThisField.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItemRollUpAllValuesThisField.Text = "ROLL UP All values in this field"
        '
        'ToolStripMenuItemRollUpParentValue
        '
        Me.ToolStripMenuItemRollUpParentValue.Name = "ToolStripMenuItemRollUpParentValue"
        Me.ToolStripMenuItemRollUpParentValue.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItemRollUpParentValue.Text = "ROLL UP Parent value"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItem1000
        '
        Me.ToolStripMenuItem1000.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCurrentCellInfo, Me.ToolStripMenuItemExportMeterImage, Me.ToolStripMenuItemExportAlarmImage})
        Me.ToolStripMenuItem1000.Image = CType(resources.GetObject("ToolStripMenuItem1000.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1000.Name = "ToolStripMenuItem1000"
        Me.ToolStripMenuItem1000.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItem1000.Text = "Current Cell"
        '
        'ToolStripMenuItemCurrentCellInfo
        '
        Me.ToolStripMenuItemCurrentCellInfo.Name = "ToolStripMenuItemCurrentCellInfo"
        Me.ToolStripMenuItemCurrentCellInfo.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemCurrentCellInfo.Text = "Properties"
        '
        'ToolStripMenuItemExportMeterImage
        '
        Me.ToolStripMenuItemExportMeterImage.Name = "ToolStripMenuItemExportMeterImage"
        Me.ToolStripMenuItemExportMeterImage.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemExportMeterImage.Text = "Export original meter image"
        '
        'ToolStripMenuItemExportAlarmImage
        '
        Me.ToolStripMenuItemExportAlarmImage.Name = "ToolStripMenuItemExportAlarmImage"
        Me.ToolStripMenuItemExportAlarmImage.Size = New System.Drawing.Size(216, 22)
        Me.ToolStripMenuItemExportAlarmImage.Text = "Export original Alert image"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemCreateCloneReportGrid
        '
        Me.ToolStripMenuItemCreateCloneReportGrid.Image = CType(resources.GetObject("ToolStripMenuItemCreateCloneReportGrid.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemCreateCloneReportGrid.Name = "ToolStripMenuItemCreateCloneReportGrid"
        Me.ToolStripMenuItemCreateCloneReportGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemCreateCloneReportGrid.Text = "Clone ReportGrid"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemRebuildReportGrid
        '
        Me.ToolStripMenuItemRebuildReportGrid.Image = CType(resources.GetObject("ToolStripMenuItemRebuildReportGrid.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRebuildReportGrid.Name = "ToolStripMenuItemRebuildReportGrid"
        Me.ToolStripMenuItemRebuildReportGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemRebuildReportGrid.Text = "Slice && Dice / Add Grid Functions"
        '
        'ToolStripMenuItemNewReportGridFromSameDataSource
        '
        Me.ToolStripMenuItemNewReportGridFromSameDataSource.Name = "ToolStripMenuItemNewReportGridFromSameDataSource"
        Me.ToolStripMenuItemNewReportGridFromSameDataSource.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemNewReportGridFromSameDataSource.Text = "New ReportGrid from the same Data Source"
        '
        'ToolStripMenuItemBrowseDataSource
        '
        Me.ToolStripMenuItemBrowseDataSource.Image = CType(resources.GetObject("ToolStripMenuItemBrowseDataSource.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemBrowseDataSource.Name = "ToolStripMenuItemBrowseDataSource"
        Me.ToolStripMenuItemBrowseDataSource.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemBrowseDataSource.Text = "Browse Data Source"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemsendToBackReportGrid
        '
        Me.ToolStripMenuItemsendToBackReportGrid.Name = "ToolStripMenuItemsendToBackReportGrid"
        Me.ToolStripMenuItemsendToBackReportGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemsendToBackReportGrid.Text = "Send to back"
        '
        'ToolStripMenuItemBringToFrontReportGrid
        '
        Me.ToolStripMenuItemBringToFrontReportGrid.Name = "ToolStripMenuItemBringToFrontReportGrid"
        Me.ToolStripMenuItemBringToFrontReportGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemBringToFrontReportGrid.Text = "Bring to front"
        '
        'ToolStripMenuItemHideReportGrid
        '
        Me.ToolStripMenuItemHideReportGrid.Name = "ToolStripMenuItemHideReportGrid"
        Me.ToolStripMenuItemHideReportGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemHideReportGrid.Text = "Hide"
        '
        'ToolStripMenuItemFieldVisibility
        '
        Me.ToolStripMenuItemFieldVisibility.Name = "ToolStripMenuItemFieldVisibility"
        Me.ToolStripMenuItemFieldVisibility.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemFieldVisibility.Text = "Measure / Grid Function visibility"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(292, 6)
        '
        'ToolStripMenuItemRemoveReportGrid
        '
        Me.ToolStripMenuItemRemoveReportGrid.Image = CType(resources.GetObject("ToolStripMenuItemRemoveReportGrid.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRemoveReportGrid.Name = "ToolStripMenuItemRemoveReportGrid"
        Me.ToolStripMenuItemRemoveReportGrid.Size = New System.Drawing.Size(295, 22)
        Me.ToolStripMenuItemRemoveReportGrid.Text = "Remove ReportGrid"
        '
        'ContextMenuStripMultichartLinkedToGrid
        '
        Me.ContextMenuStripMultichartLinkedToGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPageMenu_Multichart, Me.ToolStripSeparator59, Me.ToolStripMenuItemRedesignMultichartLinkedToGrid, Me.ToolStripSeparator25, Me.ToolStripMenuItemGenerateCloneMultiChart, Me.ToolStripMenuItemGenerateLegendCloneChart, Me.ToolStripSeparator26, Me.ToolStripMenuItem36, Me.ToolStripSeparator38, Me.ToolStripMenuItemRestoreProportion_HeightFixed, Me.ToolStripMenuItemRestoreProportion_WidthFixed, Me.ToolStripSeparator37, Me.ToolStripMenuItemRestoreOriginalSize, Me.ToolStripSeparator33, Me.ToolStripMenuItemExportOriginalImage_Multichart, Me.ToolStripMenuItemCopyOriginalImage_Multichart, Me.ToolStripSeparator28, Me.ToolStripMenuItemRasterizeToImageBox, Me.ToolStripSeparator27, Me.ToolStripMenuItemsendToBackMultichartLinkedToGrid, Me.ToolStripMenuItemBringToFrontMultichartLinkedToGrid, Me.ToolStripMenuItemHideMultichartLinkedToGrid, Me.ToolStripSeparator29, Me.ToolStripMenuItemRemoveMultichartLinkedToGrid})
        Me.ContextMenuStripMultichartLinkedToGrid.Name = "ContextMenuStripMultichartLinkedToGrid"
        Me.ContextMenuStripMultichartLinkedToGrid.Size = New System.Drawing.Size(299, 388)
        '
        'ToolStripMenuItemPageMenu_Multichart
        '
        Me.ToolStripMenuItemPageMenu_Multichart.Image = CType(resources.GetObject("ToolStripMenuItemPageMenu_Multichart.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPageMenu_Multichart.Name = "ToolStripMenuItemPageMenu_Multichart"
        Me.ToolStripMenuItemPageMenu_Multichart.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemPageMenu_Multichart.Text = "Page menu"
        '
        'ToolStripSeparator59
        '
        Me.ToolStripSeparator59.Name = "ToolStripSeparator59"
        Me.ToolStripSeparator59.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRedesignMultichartLinkedToGrid
        '
        Me.ToolStripMenuItemRedesignMultichartLinkedToGrid.Image = CType(resources.GetObject("ToolStripMenuItemRedesignMultichartLinkedToGrid.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRedesignMultichartLinkedToGrid.Name = "ToolStripMenuItemRedesignMultichartLinkedToGrid"
        Me.ToolStripMenuItemRedesignMultichartLinkedToGrid.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRedesignMultichartLinkedToGrid.Text = "Redesign linked Multichart"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemGenerateCloneMultiChart
        '
        Me.ToolStripMenuItemGenerateCloneMultiChart.Image = CType(resources.GetObject("ToolStripMenuItemGenerateCloneMultiChart.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemGenerateCloneMultiChart.Name = "ToolStripMenuItemGenerateCloneMultiChart"
        Me.ToolStripMenuItemGenerateCloneMultiChart.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemGenerateCloneMultiChart.Text = "Create a clone linked multichart"
        '
        'ToolStripMenuItemGenerateLegendCloneChart
        '
        Me.ToolStripMenuItemGenerateLegendCloneChart.Image = CType(resources.GetObject("ToolStripMenuItemGenerateLegendCloneChart.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemGenerateLegendCloneChart.Name = "ToolStripMenuItemGenerateLegendCloneChart"
        Me.ToolStripMenuItemGenerateLegendCloneChart.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemGenerateLegendCloneChart.Text = "Create a clone legend"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItem36
        '
        Me.ToolStripMenuItem36.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemReportGridHideParent, Me.ToolStripMenuItemReportGridParentShow, Me.ToolStripSeparator35, Me.ToolStripMenuItemReportGridParentRedesign})
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItem36.Text = "Parent Reportgrid"
        '
        'ToolStripMenuItemReportGridHideParent
        '
        Me.ToolStripMenuItemReportGridHideParent.Name = "ToolStripMenuItemReportGridHideParent"
        Me.ToolStripMenuItemReportGridHideParent.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemReportGridHideParent.Text = "Hide"
        '
        'ToolStripMenuItemReportGridParentShow
        '
        Me.ToolStripMenuItemReportGridParentShow.Name = "ToolStripMenuItemReportGridParentShow"
        Me.ToolStripMenuItemReportGridParentShow.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemReportGridParentShow.Text = "Show"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(136, 6)
        '
        'ToolStripMenuItemReportGridParentRedesign
        '
        Me.ToolStripMenuItemReportGridParentRedesign.Name = "ToolStripMenuItemReportGridParentRedesign"
        Me.ToolStripMenuItemReportGridParentRedesign.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemReportGridParentRedesign.Text = "Slice && Dice"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRestoreProportion_HeightFixed
        '
        Me.ToolStripMenuItemRestoreProportion_HeightFixed.Image = CType(resources.GetObject("ToolStripMenuItemRestoreProportion_HeightFixed.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRestoreProportion_HeightFixed.Name = "ToolStripMenuItemRestoreProportion_HeightFixed"
        Me.ToolStripMenuItemRestoreProportion_HeightFixed.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreProportion_HeightFixed.Text = "Restore original proportion (maintain Height)"
        '
        'ToolStripMenuItemRestoreProportion_WidthFixed
        '
        Me.ToolStripMenuItemRestoreProportion_WidthFixed.Image = CType(resources.GetObject("ToolStripMenuItemRestoreProportion_WidthFixed.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRestoreProportion_WidthFixed.Name = "ToolStripMenuItemRestoreProportion_WidthFixed"
        Me.ToolStripMenuItemRestoreProportion_WidthFixed.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreProportion_WidthFixed.Text = "Restore original proportion (maintain Width)"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRestoreOriginalSize
        '
        Me.ToolStripMenuItemRestoreOriginalSize.Name = "ToolStripMenuItemRestoreOriginalSize"
        Me.ToolStripMenuItemRestoreOriginalSize.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreOriginalSize.Text = "Restore Original Size"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemExportOriginalImage_Multichart
        '
        Me.ToolStripMenuItemExportOriginalImage_Multichart.Name = "ToolStripMenuItemExportOriginalImage_Multichart"
        Me.ToolStripMenuItemExportOriginalImage_Multichart.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemExportOriginalImage_Multichart.Text = "Export image to disk"
        '
        'ToolStripMenuItemCopyOriginalImage_Multichart
        '
        Me.ToolStripMenuItemCopyOriginalImage_Multichart.Name = "ToolStripMenuItemCopyOriginalImage_Multichart"
        Me.ToolStripMenuItemCopyOriginalImage_Multichart.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemCopyOriginalImage_Multichart.Text = "Copy image to clipboard"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRasterizeToImageBox
        '
        Me.ToolStripMenuItemRasterizeToImageBox.Image = CType(resources.GetObject("ToolStripMenuItemRasterizeToImageBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRasterizeToImageBox.Name = "ToolStripMenuItemRasterizeToImageBox"
        Me.ToolStripMenuItemRasterizeToImageBox.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRasterizeToImageBox.Text = "Rasterize to independent ImageBox"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemsendToBackMultichartLinkedToGrid
        '
        Me.ToolStripMenuItemsendToBackMultichartLinkedToGrid.Name = "ToolStripMenuItemsendToBackMultichartLinkedToGrid"
        Me.ToolStripMenuItemsendToBackMultichartLinkedToGrid.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemsendToBackMultichartLinkedToGrid.Text = "Send to back"
        '
        'ToolStripMenuItemBringToFrontMultichartLinkedToGrid
        '
        Me.ToolStripMenuItemBringToFrontMultichartLinkedToGrid.Name = "ToolStripMenuItemBringToFrontMultichartLinkedToGrid"
        Me.ToolStripMenuItemBringToFrontMultichartLinkedToGrid.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemBringToFrontMultichartLinkedToGrid.Text = "Bring to front"
        '
        'ToolStripMenuItemHideMultichartLinkedToGrid
        '
        Me.ToolStripMenuItemHideMultichartLinkedToGrid.Name = "ToolStripMenuItemHideMultichartLinkedToGrid"
        Me.ToolStripMenuItemHideMultichartLinkedToGrid.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemHideMultichartLinkedToGrid.Text = "Hide"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRemoveMultichartLinkedToGrid
        '
        Me.ToolStripMenuItemRemoveMultichartLinkedToGrid.Image = CType(resources.GetObject("ToolStripMenuItemRemoveMultichartLinkedToGrid.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRemoveMultichartLinkedToGrid.Name = "ToolStripMenuItemRemoveMultichartLinkedToGrid"
        Me.ToolStripMenuItemRemoveMultichartLinkedToGrid.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRemoveMultichartLinkedToGrid.Text = "Remove Chart "
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(503, 250)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar1.Location = New System.Drawing.Point(503, 0)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(22, 250)
        Me.VScrollBar1.SmallChange = 10
        Me.VScrollBar1.TabIndex = 8
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 250)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(503, 22)
        Me.HScrollBar1.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(503, 250)
        Me.Panel1.TabIndex = 10
        '
        'ContextMenuStripMultigauge
        '
        Me.ContextMenuStripMultigauge.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPageMenu_Multigauge, Me.ToolStripSeparator55, Me.ToolStripMenuItemRedesignMultigauge, Me.ToolStripSeparator61, Me.ToolStripMenuItemCreateCloneMultigauge, Me.ToolStripSeparator34, Me.ToolStripMenuItemDetachAllScales, Me.ToolStripSeparator48, Me.ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge, Me.ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge, Me.ToolStripSeparator49, Me.ToolStripMenuItemRestoreOriginalSize_Multigauge, Me.ToolStripSeparator50, Me.ToolStripMenuItemExportOriginalImage_Multigauge, Me.ToolStripMenuItemCopyOriginalImage_Multigauge, Me.ToolStripSeparator51, Me.ToolStripMenuItemRasterizeToImageBox_Multigauge, Me.ToolStripSeparator52, Me.ToolStripMenuItemsendToBackMultigauge, Me.ToolStripMenuItemBringToFrontMultigauge, Me.ToolStripMenuItemHideMultigauge, Me.ToolStripSeparator53, Me.ToolStripMenuItemRemoveMultigauge})
        Me.ContextMenuStripMultigauge.Name = "ContextMenuStripMultichartLinkedToGrid"
        Me.ContextMenuStripMultigauge.Size = New System.Drawing.Size(299, 366)
        '
        'ToolStripMenuItemPageMenu_Multigauge
        '
        Me.ToolStripMenuItemPageMenu_Multigauge.Image = CType(resources.GetObject("ToolStripMenuItemPageMenu_Multigauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPageMenu_Multigauge.Name = "ToolStripMenuItemPageMenu_Multigauge"
        Me.ToolStripMenuItemPageMenu_Multigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemPageMenu_Multigauge.Text = "Page menu"
        '
        'ToolStripSeparator55
        '
        Me.ToolStripSeparator55.Name = "ToolStripSeparator55"
        Me.ToolStripSeparator55.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRedesignMultigauge
        '
        Me.ToolStripMenuItemRedesignMultigauge.Image = CType(resources.GetObject("ToolStripMenuItemRedesignMultigauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRedesignMultigauge.Name = "ToolStripMenuItemRedesignMultigauge"
        Me.ToolStripMenuItemRedesignMultigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRedesignMultigauge.Text = "Redesign Multigauge"
        '
        'ToolStripSeparator61
        '
        Me.ToolStripSeparator61.Name = "ToolStripSeparator61"
        Me.ToolStripSeparator61.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemCreateCloneMultigauge
        '
        Me.ToolStripMenuItemCreateCloneMultigauge.Image = CType(resources.GetObject("ToolStripMenuItemCreateCloneMultigauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemCreateCloneMultigauge.Name = "ToolStripMenuItemCreateCloneMultigauge"
        Me.ToolStripMenuItemCreateCloneMultigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemCreateCloneMultigauge.Text = "Create a clone"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemDetachAllScales
        '
        Me.ToolStripMenuItemDetachAllScales.Image = CType(resources.GetObject("ToolStripMenuItemDetachAllScales.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemDetachAllScales.Name = "ToolStripMenuItemDetachAllScales"
        Me.ToolStripMenuItemDetachAllScales.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemDetachAllScales.Text = "Detach all scales"
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.ToolStripSeparator48.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge
        '
        Me.ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge.Image = CType(resources.GetObject("ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge.Name = "ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge"
        Me.ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreProportion_HeightFixed_Multigauge.Text = "Restore original proportion (maintain Height)"
        '
        'ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge
        '
        Me.ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge.Image = CType(resources.GetObject("ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge.Name = "ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge"
        Me.ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreProportion_WidthFixed_Multigauge.Text = "Restore original proportion (maintain Width)"
        '
        'ToolStripSeparator49
        '
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        Me.ToolStripSeparator49.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRestoreOriginalSize_Multigauge
        '
        Me.ToolStripMenuItemRestoreOriginalSize_Multigauge.Name = "ToolStripMenuItemRestoreOriginalSize_Multigauge"
        Me.ToolStripMenuItemRestoreOriginalSize_Multigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRestoreOriginalSize_Multigauge.Text = "Restore Original Size"
        '
        'ToolStripSeparator50
        '
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        Me.ToolStripSeparator50.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemExportOriginalImage_Multigauge
        '
        Me.ToolStripMenuItemExportOriginalImage_Multigauge.Name = "ToolStripMenuItemExportOriginalImage_Multigauge"
        Me.ToolStripMenuItemExportOriginalImage_Multigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemExportOriginalImage_Multigauge.Text = "Export image to disk"
        '
        'ToolStripMenuItemCopyOriginalImage_Multigauge
        '
        Me.ToolStripMenuItemCopyOriginalImage_Multigauge.Name = "ToolStripMenuItemCopyOriginalImage_Multigauge"
        Me.ToolStripMenuItemCopyOriginalImage_Multigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemCopyOriginalImage_Multigauge.Text = "Copy image to clipboard"
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        Me.ToolStripSeparator51.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRasterizeToImageBox_Multigauge
        '
        Me.ToolStripMenuItemRasterizeToImageBox_Multigauge.Image = CType(resources.GetObject("ToolStripMenuItemRasterizeToImageBox_Multigauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRasterizeToImageBox_Multigauge.Name = "ToolStripMenuItemRasterizeToImageBox_Multigauge"
        Me.ToolStripMenuItemRasterizeToImageBox_Multigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRasterizeToImageBox_Multigauge.Text = "Rasterize to independent ImageBox"
        '
        'ToolStripSeparator52
        '
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        Me.ToolStripSeparator52.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemsendToBackMultigauge
        '
        Me.ToolStripMenuItemsendToBackMultigauge.Name = "ToolStripMenuItemsendToBackMultigauge"
        Me.ToolStripMenuItemsendToBackMultigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemsendToBackMultigauge.Text = "Send to back"
        '
        'ToolStripMenuItemBringToFrontMultigauge
        '
        Me.ToolStripMenuItemBringToFrontMultigauge.Name = "ToolStripMenuItemBringToFrontMultigauge"
        Me.ToolStripMenuItemBringToFrontMultigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemBringToFrontMultigauge.Text = "Bring to front"
        '
        'ToolStripMenuItemHideMultigauge
        '
        Me.ToolStripMenuItemHideMultigauge.Name = "ToolStripMenuItemHideMultigauge"
        Me.ToolStripMenuItemHideMultigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemHideMultigauge.Text = "Hide"
        '
        'ToolStripSeparator53
        '
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        Me.ToolStripSeparator53.Size = New System.Drawing.Size(295, 6)
        '
        'ToolStripMenuItemRemoveMultigauge
        '
        Me.ToolStripMenuItemRemoveMultigauge.Image = CType(resources.GetObject("ToolStripMenuItemRemoveMultigauge.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRemoveMultigauge.Name = "ToolStripMenuItemRemoveMultigauge"
        Me.ToolStripMenuItemRemoveMultigauge.Size = New System.Drawing.Size(298, 22)
        Me.ToolStripMenuItemRemoveMultigauge.Text = "Remove Gauge"
        '
        'ContextMenuStripGraphicText
        '
        Me.ContextMenuStripGraphicText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPageMenu_GraphicText, Me.ToolStripSeparator62, Me.ToolStripMenuItemTransformIntoTextBox, Me.ToolStripSeparator63, Me.ToolStripMenuItemCloneGraphicText, Me.ToolStripSeparator64, Me.ToolStripMenuItemExportImageGraphicText, Me.ToolStripMenuItemCopyImageGraphicText, Me.ToolStripSeparator65, Me.ToolStripMenuItemSendToBackGraphicText, Me.ToolStripMenuItemBringToFrontGraphicText, Me.ToolStripMenuItemHideGraphicText, Me.ToolStripSeparator66, Me.ToolStripMenuItemRemoveGraphicText})
        Me.ContextMenuStripGraphicText.Name = "ContextMenuStripReportTextBox"
        Me.ContextMenuStripGraphicText.Size = New System.Drawing.Size(240, 232)
        '
        'ToolStripMenuItemPageMenu_GraphicText
        '
        Me.ToolStripMenuItemPageMenu_GraphicText.Image = CType(resources.GetObject("ToolStripMenuItemPageMenu_GraphicText.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemPageMenu_GraphicText.Name = "ToolStripMenuItemPageMenu_GraphicText"
        Me.ToolStripMenuItemPageMenu_GraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemPageMenu_GraphicText.Text = "Page menu"
        '
        'ToolStripSeparator62
        '
        Me.ToolStripSeparator62.Name = "ToolStripSeparator62"
        Me.ToolStripSeparator62.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItemTransformIntoTextBox
        '
        Me.ToolStripMenuItemTransformIntoTextBox.Image = CType(resources.GetObject("ToolStripMenuItemTransformIntoTextBox.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemTransformIntoTextBox.Name = "ToolStripMenuItemTransformIntoTextBox"
        Me.ToolStripMenuItemTransformIntoTextBox.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemTransformIntoTextBox.Text = "Transform into editable TextBox"
        '
        'ToolStripSeparator63
        '
        Me.ToolStripSeparator63.Name = "ToolStripSeparator63"
        Me.ToolStripSeparator63.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItemCloneGraphicText
        '
        Me.ToolStripMenuItemCloneGraphicText.Image = CType(resources.GetObject("ToolStripMenuItemCloneGraphicText.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemCloneGraphicText.Name = "ToolStripMenuItemCloneGraphicText"
        Me.ToolStripMenuItemCloneGraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemCloneGraphicText.Text = "Clone"
        '
        'ToolStripSeparator64
        '
        Me.ToolStripSeparator64.Name = "ToolStripSeparator64"
        Me.ToolStripSeparator64.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItemExportImageGraphicText
        '
        Me.ToolStripMenuItemExportImageGraphicText.Name = "ToolStripMenuItemExportImageGraphicText"
        Me.ToolStripMenuItemExportImageGraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemExportImageGraphicText.Text = "Export image to disk"
        '
        'ToolStripMenuItemCopyImageGraphicText
        '
        Me.ToolStripMenuItemCopyImageGraphicText.Name = "ToolStripMenuItemCopyImageGraphicText"
        Me.ToolStripMenuItemCopyImageGraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemCopyImageGraphicText.Text = "Copy image to clipboard"
        '
        'ToolStripSeparator65
        '
        Me.ToolStripSeparator65.Name = "ToolStripSeparator65"
        Me.ToolStripSeparator65.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItemSendToBackGraphicText
        '
        Me.ToolStripMenuItemSendToBackGraphicText.Name = "ToolStripMenuItemSendToBackGraphicText"
        Me.ToolStripMenuItemSendToBackGraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemSendToBackGraphicText.Text = "Send to back"
        '
        'ToolStripMenuItemBringToFrontGraphicText
        '
        Me.ToolStripMenuItemBringToFrontGraphicText.Name = "ToolStripMenuItemBringToFrontGraphicText"
        Me.ToolStripMenuItemBringToFrontGraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemBringToFrontGraphicText.Text = "Bring to front"
        '
        'ToolStripMenuItemHideGraphicText
        '
        Me.ToolStripMenuItemHideGraphicText.Name = "ToolStripMenuItemHideGraphicText"
        Me.ToolStripMenuItemHideGraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemHideGraphicText.Text = "Hide Graphic Text"
        '
        'ToolStripSeparator66
        '
        Me.ToolStripSeparator66.Name = "ToolStripSeparator66"
        Me.ToolStripSeparator66.Size = New System.Drawing.Size(236, 6)
        '
        'ToolStripMenuItemRemoveGraphicText
        '
        Me.ToolStripMenuItemRemoveGraphicText.Image = CType(resources.GetObject("ToolStripMenuItemRemoveGraphicText.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemRemoveGraphicText.Name = "ToolStripMenuItemRemoveGraphicText"
        Me.ToolStripMenuItemRemoveGraphicText.Size = New System.Drawing.Size(239, 22)
        Me.ToolStripMenuItemRemoveGraphicText.Text = "Remove Graphic Text"
        '
        'ToolStripMenuItemResetSpacesBetweenBlocks
        '
        Me.ToolStripMenuItemResetSpacesBetweenBlocks.Name = "ToolStripMenuItemResetSpacesBetweenBlocks"
        Me.ToolStripMenuItemResetSpacesBetweenBlocks.Size = New System.Drawing.Size(257, 22)
        Me.ToolStripMenuItemResetSpacesBetweenBlocks.Text = "Reset all spaces between blocks"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(254, 6)
        '
        'DocumentEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Name = "DocumentEditor"
        Me.Size = New System.Drawing.Size(525, 272)
        Me.ContextMenuStripReportImageBox.ResumeLayout(False)
        Me.ContextMenuStripReportTextBox.ResumeLayout(False)
        Me.ContextMenuStripReportPage.ResumeLayout(False)
        Me.ContextMenuStripReportGrid.ResumeLayout(False)
        Me.ContextMenuStripMultichartLinkedToGrid.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStripMultigauge.ResumeLayout(False)
        Me.ContextMenuStripGraphicText.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
