Imports AppBasics

''' <summary>
''' Editor of a chart linked to a report grid: the chart type and its own properties form, the frame
''' of the chart, how the cells are coloured from their labels, the order of rows and columns, and
''' which labels are shown (each label opens in its own form). Changes are applied at once, the
''' labels, colours and image are rebuilt as far as needed, the change is notified through
''' MultichartLinkedToGrid_RemoteNotificationStatusChanged and the preview is redrawn.
''' </summary>
Public Class MultichartEditorForm
    Inherits System.Windows.Forms.Form

    Public MultichartLinkedToGrid As MultichartLinkedToGrid
    Public MultichartLinkedToGrid_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveControls_SR As Boolean

    Private WithEvents ComboBoxTipoChart As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Private WithEvents ButtonChartProperties As New Button With {.Text = "Chart properties...", .AutoSize = True}
    Private WithEvents NumericWidth As New NumericUpDown With {.Minimum = 10, .Maximum = 5000}
    Private WithEvents NumericHeight As New NumericUpDown With {.Minimum = 10, .Maximum = 5000}
    Private WithEvents NumericMargin As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents CheckBoxShowBoundingBox As New CheckBox With {.Text = "Show frame", .AutoSize = True}
    Private WithEvents CheckBoxFillBoundingBox As New CheckBox With {.Text = "Fill background", .AutoSize = True}
    Private WithEvents ButtonBackgroundColor As New Button With {.Text = "Background color...", .AutoSize = True}
    Private WithEvents ComboBoxTipoColorazione As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Private WithEvents CheckBoxMixingModesEnabled As New CheckBox With {.Text = "Mix the label colors", .AutoSize = True}
    Private WithEvents ComboBoxColorMixingMode As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Private WithEvents CheckBoxReverseRowLabel As New CheckBox With {.Text = "Reverse the order of the rows", .AutoSize = True}
    Private WithEvents CheckBoxReverseColumnLabel As New CheckBox With {.Text = "Reverse the order of the columns", .AutoSize = True}
    Private WithEvents CheckBoxCutLabels As New CheckBox With {.Text = "Shorten labels to the last dimensions:", .AutoSize = True}
    Private WithEvents NumericMaxDimensions As New NumericUpDown With {.Minimum = 1, .Maximum = 20, .Value = 1}
    Private WithEvents ButtonRegenerateLabels As New Button With {.Text = "Regenerate label texts", .AutoSize = True}
    Private WithEvents TreeViewLabels As New TreeView With {.CheckBoxes = True, .HideSelection = False, .Dock = DockStyle.Fill}
    Private PictureBoxAnteprima As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White}
    Private WithEvents ButtonClose As New Button With {.Text = "Close"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        ComboBoxTipoChart.Items.AddRange(New Object() {PublicEnumerations.TipoMultichartLinkedToGrid.Histogram3D, PublicEnumerations.TipoMultichartLinkedToGrid.Strips3D, _
            PublicEnumerations.TipoMultichartLinkedToGrid.Pie3D, PublicEnumerations.TipoMultichartLinkedToGrid.Doughnut3D, PublicEnumerations.TipoMultichartLinkedToGrid.Histogram2D, _
            PublicEnumerations.TipoMultichartLinkedToGrid.Lines2D, PublicEnumerations.TipoMultichartLinkedToGrid.Pie2D, PublicEnumerations.TipoMultichartLinkedToGrid.Legend})
        ComboBoxTipoColorazione.Items.AddRange(New Object() {PublicEnumerations.TipoColorazioneMultichartLinkedToGrid.UsaColoriRiga, PublicEnumerations.TipoColorazioneMultichartLinkedToGrid.UsaColoriColonna, _
            PublicEnumerations.TipoColorazioneMultichartLinkedToGrid.UsaColoriMisura, PublicEnumerations.TipoColorazioneMultichartLinkedToGrid.MixRigaColonna, _
            PublicEnumerations.TipoColorazioneMultichartLinkedToGrid.MixMisuraRiga, PublicEnumerations.TipoColorazioneMultichartLinkedToGrid.MixMisuraColonna, _
            PublicEnumerations.TipoColorazioneMultichartLinkedToGrid.MixMisuraRigaColonna})
        ComboBoxColorMixingMode.Items.AddRange(New Object() {PublicEnumerations.ColorMixingMode.ColorMixingMode_AND, PublicEnumerations.ColorMixingMode.ColorMixingMode_OR, _
            PublicEnumerations.ColorMixingMode.ColorMixingMode_XOR, PublicEnumerations.ColorMixingMode.ColorMixingMode_NAND, _
            PublicEnumerations.ColorMixingMode.ColorMixingMode_NOR, PublicEnumerations.ColorMixingMode.ColorMixingMode_XNOR})

        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Top, .ColumnCount = 2, .AutoSize = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, "Chart type", ComboBoxTipoChart)
        AggiungiRiga(Tabella, String.Empty, ButtonChartProperties)
        AggiungiRiga(Tabella, "Width", NumericWidth)
        AggiungiRiga(Tabella, "Height", NumericHeight)
        AggiungiRiga(Tabella, "Margins", NumericMargin)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowBoundingBox)
        AggiungiRiga(Tabella, String.Empty, CheckBoxFillBoundingBox)
        AggiungiRiga(Tabella, String.Empty, ButtonBackgroundColor)
        AggiungiRiga(Tabella, "Cell colors from", ComboBoxTipoColorazione)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMixingModesEnabled)
        AggiungiRiga(Tabella, "Mixing", ComboBoxColorMixingMode)
        AggiungiRiga(Tabella, String.Empty, CheckBoxReverseRowLabel)
        AggiungiRiga(Tabella, String.Empty, CheckBoxReverseColumnLabel)
        AggiungiRiga(Tabella, String.Empty, CheckBoxCutLabels)
        AggiungiRiga(Tabella, String.Empty, NumericMaxDimensions)
        AggiungiRiga(Tabella, String.Empty, ButtonRegenerateLabels)
        Dim GroupBoxLabels As New GroupBox With {.Text = "Labels (double click to edit)", .Dock = DockStyle.Fill}
        GroupBoxLabels.Controls.Add(TreeViewLabels)
        Dim PannelloSinistro As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        PannelloSinistro.Controls.Add(GroupBoxLabels)
        PannelloSinistro.Controls.Add(Tabella)

        Dim GroupBoxAnteprima As New GroupBox With {.Text = "Preview", .Dock = DockStyle.Fill}
        GroupBoxAnteprima.Controls.Add(PictureBoxAnteprima)
        Dim Divisore As New SplitContainer With {.Dock = DockStyle.Fill}
        Divisore.Panel1.Controls.Add(PannelloSinistro)
        Divisore.Panel2.Controls.Add(GroupBoxAnteprima)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.Add(ButtonClose)
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Divisore)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        CancelButton = ButtonClose
        ClientSize = New Size(900, 720)
        Divisore.SplitterDistance = 420
        Text = "Linked Chart"
    End Sub

    Private Sub MultichartEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            MultichartLinkedToGrid.CreateChartOfCurrentTypeIfNecessary(MessagingSystemForWinforms)
            LoadClassToInterface()
            AggiornaAnteprima()
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        InteractiveControls_SR = True
        Try
            With MultichartLinkedToGrid
                Me.Text = "Linked Chart [" & .UserName_ObjectInReportDocument & "]"
                ComboBoxTipoChart.SelectedItem = .TipoMultichartLinkedToGrid
                ComboBoxTipoColorazione.SelectedItem = .TipoColorazioneMultichartLinkedToGrid
                CheckBoxMixingModesEnabled.Checked = .MixingModesEnabled
                ComboBoxColorMixingMode.SelectedItem = .ColorMixingMode
                CheckBoxReverseRowLabel.Checked = .ReverseRowLabel
                CheckBoxReverseColumnLabel.Checked = .ReverseColumnLabel
            End With
            CaricaCornice()
            CaricaLabels()
        Finally
            InteractiveControls_SR = False
        End Try
        Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' The frame controls show the chart of the current type.
    ''' </summary>
    Private Sub CaricaCornice()
        Dim Chart1 As Chart = MultichartLinkedToGrid.ChartCorrente
        If Chart1 Is Nothing Then Exit Sub
        With Chart1
            NumericWidth.Value = Limitato(NumericWidth, .BoundingBox.Width)
            NumericHeight.Value = Limitato(NumericHeight, .BoundingBox.Height)
            NumericMargin.Value = Limitato(NumericMargin, .BoundingBoxLeftMargin)
            CheckBoxShowBoundingBox.Checked = .ShowBoundingBox
            CheckBoxFillBoundingBox.Checked = .FillBoundingBox
            ButtonBackgroundColor.BackColor = Color.FromArgb(255, .DrawStyleBoundingBox.BackColor)
        End With
    End Sub

    ''' <summary>
    ''' Three groups of nodes, measures and functions, rows, and columns, one node per distinct
    ''' label, checked when the label is shown.
    ''' </summary>
    Private Sub CaricaLabels()
        Dim SR As Boolean = InteractiveControls_SR
        InteractiveControls_SR = True
        TreeViewLabels.BeginUpdate()
        Try
            TreeViewLabels.Nodes.Clear()
            With MultichartLinkedToGrid
                AggiungiGruppoLabels("Measures and functions", .LabelChartDistinteMisuraoFunzione)
                AggiungiGruppoLabels("Rows", .LabelChartDistinteRiga)
                AggiungiGruppoLabels("Columns", .LabelChartDistinteColonna)
            End With
            TreeViewLabels.ExpandAll()
        Finally
            TreeViewLabels.EndUpdate()
            InteractiveControls_SR = SR
        End Try
    End Sub

    Private Sub AggiungiGruppoLabels(ByVal Titolo As String, ByVal Labels As SortedListX(Of LabelChart, Boolean))
        Dim NodoGruppo As TreeNode = TreeViewLabels.Nodes.Add(Titolo)
        If Labels Is Nothing Then Exit Sub
        Dim TuttiVisibili As Boolean = True
        For Each LabelChart1 As LabelChart In Labels.Keys
            Dim Nodo As New TreeNode
            NodoGruppo.Nodes.Add(Nodo)
            LabelChart1.SetOnTreeNode(Nodo, TreeViewLabels)
            If Not LabelChart1.ShowLabelChart Then TuttiVisibili = False
        Next
        NodoGruppo.Checked = TuttiVisibili
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With MultichartLinkedToGrid
            ComboBoxColorMixingMode.Enabled = .MixingModesEnabled
            ' 3D charts take their size from the projected scene.
            Dim Is3D As Boolean = TypeOf .ChartCorrente Is LinkedChart3D
            NumericWidth.Enabled = Not Is3D
            NumericHeight.Enabled = Not Is3D
            ButtonBackgroundColor.Enabled = (.ChartCorrente IsNot Nothing) AndAlso .ChartCorrente.FillBoundingBox
        End With
        NumericMaxDimensions.Enabled = CheckBoxCutLabels.Checked
    End Sub

    ''' <summary>
    ''' Redraws the chart image, as the document shows it, and copies it into the preview.
    ''' </summary>
    Private Sub AggiornaAnteprima()
        Dim VecchiaImmagine As Image = PictureBoxAnteprima.Image
        With MultichartLinkedToGrid
            If .ChartCorrente Is Nothing Then Exit Sub
            .Crea_Bitmap_DaVettoriale(MessagingSystemForWinforms)
            If .Image Is Nothing Then Exit Sub
            PictureBoxAnteprima.Image = New Bitmap(.Image)
        End With
        If VecchiaImmagine IsNot Nothing Then VecchiaImmagine.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds what the change needs (labels, visibility and order, colours), invalidates the image,
    ''' notifies the change and redraws the preview.
    ''' </summary>
    Private Sub MultichartCambiato(ByVal RicreaLabelReplicate_Visibility_Sort As Boolean, ByVal RicreaColori As Boolean)
        MultichartLinkedToGrid.StatusChanged = True
        MultichartLinkedToGrid.Update_MultichartLinkedToGrid(MessagingSystemForWinforms, False, False, False, 0, RicreaLabelReplicate_Visibility_Sort, RicreaColori, True)
        If MultichartLinkedToGrid_RemoteNotificationStatusChanged IsNot Nothing Then MultichartLinkedToGrid_RemoteNotificationStatusChanged.Invoke(MultichartLinkedToGrid, PublicEnumerations.RemoteRealTimeEffectType.RefreshWanted)
        AggiornaAnteprima()
        Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' Changes made in the properties form of the chart arrive here.
    ''' </summary>
    Public Sub ChartChanged_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        MultichartCambiato(False, False)
    End Sub

    ''' <summary>
    ''' Changes made in a label form arrive here; the texts in the tree follow them.
    ''' </summary>
    Public Sub LabelChart_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        CaricaLabels()
        MultichartCambiato(True, True)
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxTipoChart.SelectedIndexChanged, NumericWidth.ValueChanged, NumericHeight.ValueChanged, _
            NumericMargin.ValueChanged, CheckBoxShowBoundingBox.CheckedChanged, CheckBoxFillBoundingBox.CheckedChanged, ComboBoxTipoColorazione.SelectedIndexChanged, _
            CheckBoxMixingModesEnabled.CheckedChanged, ComboBoxColorMixingMode.SelectedIndexChanged, CheckBoxReverseRowLabel.CheckedChanged, CheckBoxReverseColumnLabel.CheckedChanged
        If InteractiveControls_SR OrElse MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf InteractiveControls_IC)
    End Sub

    Private Sub InteractiveControls_IC()
        Dim TipoCambiato As Boolean = False
        Dim OrdineCambiato As Boolean
        With MultichartLinkedToGrid
            If ComboBoxTipoChart.SelectedItem IsNot Nothing AndAlso .TipoMultichartLinkedToGrid <> DirectCast(ComboBoxTipoChart.SelectedItem, PublicEnumerations.TipoMultichartLinkedToGrid) Then
                .TipoMultichartLinkedToGrid = DirectCast(ComboBoxTipoChart.SelectedItem, PublicEnumerations.TipoMultichartLinkedToGrid)
                .CreateChartOfCurrentTypeIfNecessary(MessagingSystemForWinforms)
                TipoCambiato = True
            End If
            If Not TipoCambiato AndAlso .ChartCorrente IsNot Nothing Then
                With .ChartCorrente
                    If Not TypeOf MultichartLinkedToGrid.ChartCorrente Is LinkedChart3D Then
                        .BoundingBox = New Rectangle(.BoundingBox.Location, New Size(CInt(NumericWidth.Value), CInt(NumericHeight.Value)))
                    End If
                    .BoundingBoxLeftMargin = CInt(NumericMargin.Value)
                    .BoundingBoxRightMargin = .BoundingBoxLeftMargin
                    .BoundingBoxTopMargin = .BoundingBoxLeftMargin
                    .BoundingBoxBottomMargin = .BoundingBoxLeftMargin
                    .ShowBoundingBox = CheckBoxShowBoundingBox.Checked
                    .FillBoundingBox = CheckBoxFillBoundingBox.Checked
                End With
            End If
            If ComboBoxTipoColorazione.SelectedItem IsNot Nothing Then .TipoColorazioneMultichartLinkedToGrid = DirectCast(ComboBoxTipoColorazione.SelectedItem, PublicEnumerations.TipoColorazioneMultichartLinkedToGrid)
            .MixingModesEnabled = CheckBoxMixingModesEnabled.Checked
            If ComboBoxColorMixingMode.SelectedItem IsNot Nothing Then .ColorMixingMode = DirectCast(ComboBoxColorMixingMode.SelectedItem, PublicEnumerations.ColorMixingMode)
            OrdineCambiato = (.ReverseRowLabel <> CheckBoxReverseRowLabel.Checked) OrElse (.ReverseColumnLabel <> CheckBoxReverseColumnLabel.Checked)
            .ReverseRowLabel = CheckBoxReverseRowLabel.Checked
            .ReverseColumnLabel = CheckBoxReverseColumnLabel.Checked
        End With
        If TipoCambiato Then
            InteractiveControls_SR = True
            CaricaCornice()
            InteractiveControls_SR = False
        End If
        MultichartCambiato(OrdineCambiato, True)
    End Sub

    Private Sub CheckBoxCutLabels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxCutLabels.CheckedChanged
        Display_InternalProcessing_NoEventRaising()
    End Sub

    Private Sub ButtonBackgroundColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBackgroundColor.Click
        Dim Chart1 As Chart = MultichartLinkedToGrid.ChartCorrente
        If Chart1 Is Nothing Then Exit Sub
        With Chart1.DrawStyleBoundingBox
            Using ColorDialog1 As New ColorDialog With {.Color = ButtonBackgroundColor.BackColor, .FullOpen = True}
                If ColorDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                .BackColor = ColorDialog1.Color
            End Using
            .RecomputeFormatFlags_CreateBrushesAndPens()
            ButtonBackgroundColor.BackColor = Color.FromArgb(255, .BackColor)
        End With
        MultichartCambiato(False, False)
    End Sub

    ''' <summary>
    ''' The label texts are made again from the grid, shortened to the chosen number of dimensions
    ''' when asked; user texts are replaced.
    ''' </summary>
    Private Sub ButtonRegenerateLabels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRegenerateLabels.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRegenerateLabels_Click_IC)
    End Sub

    Private Sub ButtonRegenerateLabels_Click_IC()
        MultichartLinkedToGrid.Update_MultichartLinkedToGrid(MessagingSystemForWinforms, True, CheckBoxCutLabels.Checked, True, CInt(NumericMaxDimensions.Value), True, True, True)
        CaricaLabels()
        MultichartCambiato(False, False)
    End Sub

    Private Sub ButtonChartProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonChartProperties.Click
        MultichartLinkedToGrid.CreateChartOfCurrentTypeIfNecessary(MessagingSystemForWinforms)
        MultichartLinkedToGrid.ChartCorrente.OpenChartSpecificProperties(Me, AddressOf ChartChanged_RemoteNotificationStatusChanged)
    End Sub

    ''' <summary>
    ''' Checking a group node shows or hides all its labels; checking a label shows or hides that
    ''' label.
    ''' </summary>
    Private Sub TreeViewLabels_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewLabels.AfterCheck
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True
        Try
            If TypeOf e.Node.Tag Is LabelChart Then
                DirectCast(e.Node.Tag, LabelChart).ShowLabelChart = e.Node.Checked
            Else
                For Each Nodo As TreeNode In e.Node.Nodes
                    Nodo.Checked = e.Node.Checked
                    If TypeOf Nodo.Tag Is LabelChart Then DirectCast(Nodo.Tag, LabelChart).ShowLabelChart = e.Node.Checked
                Next
            End If
        Finally
            InteractiveControls_SR = False
        End Try
        MultichartCambiato(True, True)
    End Sub

    Private Sub TreeViewLabels_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewLabels.NodeMouseDoubleClick
        If Not TypeOf e.Node.Tag Is LabelChart Then Exit Sub
        Dim LabelChart1 As LabelChart = DirectCast(e.Node.Tag, LabelChart)
        With LabelChart1
            If .LabelChart_EditForm Is Nothing OrElse .LabelChart_EditForm.IsDisposed Then
                .LabelChart_EditForm = New LabelChart_EditForm
                .LabelChart_EditForm.LabelChart = LabelChart1
                .LabelChart_EditForm.LabelChart_RemoteNotificationStatusChanged = AddressOf LabelChart_RemoteNotificationStatusChanged
                .LabelChart_EditForm.Owner = Me
                .LabelChart_EditForm.Show()
            Else
                .LabelChart_EditForm.Activate()
            End If
        End With
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
