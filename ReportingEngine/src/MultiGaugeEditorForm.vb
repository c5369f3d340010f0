Imports AppBasics

''' <summary>
''' Editor of a MultiGauge: gauge type (needle or linear), the layer list (add, remove, reorder,
''' show or hide, edit each layer in its own form), the gauge frame, the options of the gauge and a
''' preview. Changes are applied to the gauge at once, the gauge bitmap is invalidated and the
''' change is notified through MultiGauge_RemoteNotificationStatusChanged; the layer forms keep
''' their own undo.
''' </summary>
Public Class MultiGaugeEditorForm
    Inherits System.Windows.Forms.Form

    Public MultiGauge As MultiGauge
    Public MultiGauge_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveControls_SR As Boolean

    Private WithEvents ComboBoxTipoMultiGauge As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Private WithEvents CheckBoxLinkLinesPersistent As New CheckBox With {.Text = "Keep the lines to the linked cells", .AutoSize = True}
    Private WithEvents CheckBoxDoNotOutputToWebPage As New CheckBox With {.Text = "Leave out of web pages when every linked cell is out of scope", .AutoSize = True}
    Private WithEvents TreeViewLayers As New TreeView With {.CheckBoxes = True, .HideSelection = False, .Dock = DockStyle.Fill}
    Private WithEvents ComboBoxNuovoLayer As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 170}
    Private WithEvents ButtonAddLayer As New Button With {.Text = "Add", .AutoSize = True}
    Private WithEvents ButtonRemoveLayer As New Button With {.Text = "Remove", .AutoSize = True}
    Private WithEvents ButtonMoveUp As New Button With {.Text = "Up", .AutoSize = True}
    Private WithEvents ButtonMoveDown As New Button With {.Text = "Down", .AutoSize = True}
    Private WithEvents ButtonEditLayer As New Button With {.Text = "Edit layer", .AutoSize = True}
    Private WithEvents ButtonGaugeProperties As New Button With {.Text = "Gauge frame...", .AutoSize = True}
    Private WithEvents ButtonDetachAllScales As New Button With {.Text = "Detach all scales", .AutoSize = True}
    Private PictureBoxAnteprima As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.CenterImage, .BackColor = Color.White}
    Private WithEvents ButtonClose As New Button With {.Text = "Close"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        ComboBoxTipoMultiGauge.Items.AddRange(New Object() {PublicEnumerations.TipoMultiGauge.NeedleGauge2D, PublicEnumerations.TipoMultiGauge.LinearGauge2D})
        ComboBoxNuovoLayer.Items.AddRange(New Object() {PublicEnumerations.GaugeLayerType.NumeratedScaleGauge, PublicEnumerations.GaugeLayerType.QuadrantGauge, PublicEnumerations.GaugeLayerType.SphericGlazeGauge, PublicEnumerations.GaugeLayerType.FreeTextGauge})
        ComboBoxNuovoLayer.SelectedIndex = 0

        Dim PannelloOpzioni As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(6)}
        Dim RigaTipo As New FlowLayoutPanel With {.AutoSize = True}
        RigaTipo.Controls.AddRange(New Control() {New Label With {.Text = "Gauge type", .AutoSize = True, .Anchor = AnchorStyles.Left}, ComboBoxTipoMultiGauge, ButtonGaugeProperties, ButtonDetachAllScales})
        PannelloOpzioni.Controls.AddRange(New Control() {RigaTipo, CheckBoxLinkLinesPersistent, CheckBoxDoNotOutputToWebPage})

        Dim PannelloBottoniLayer As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        PannelloBottoniLayer.Controls.AddRange(New Control() {ComboBoxNuovoLayer, ButtonAddLayer, ButtonRemoveLayer, ButtonMoveUp, ButtonMoveDown, ButtonEditLayer})
        Dim GroupBoxLayers As New GroupBox With {.Text = "Layers (the first is drawn on top)", .Dock = DockStyle.Fill}
        GroupBoxLayers.Controls.Add(TreeViewLayers)
        GroupBoxLayers.Controls.Add(PannelloBottoniLayer)
        Dim GroupBoxAnteprima As New GroupBox With {.Text = "Preview", .Dock = DockStyle.Fill}
        GroupBoxAnteprima.Controls.Add(PictureBoxAnteprima)

        Dim Divisore As New SplitContainer With {.Dock = DockStyle.Fill}
        Divisore.Panel1.Controls.Add(GroupBoxLayers)
        Divisore.Panel2.Controls.Add(GroupBoxAnteprima)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.Add(ButtonClose)
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Divisore)
        Controls.Add(PannelloOpzioni)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        CancelButton = ButtonClose
        ClientSize = New Size(760, 520)
        Divisore.SplitterDistance = 360
        Text = "Gauge"
    End Sub

    Private Sub MultiGaugeEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            MultiGauge.CreateChartOfCurrentTypeIfNecessary(MessagingSystemForWinforms)
            LoadClassToInterface()
            TracciaGrafico()
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        InteractiveControls_SR = True
        Try
            With MultiGauge
                Me.Text = "Gauge [" & .UserName_ObjectInReportDocument & "]"
                ComboBoxTipoMultiGauge.SelectedItem = .TipoMultiGauge
                CheckBoxLinkLinesPersistent.Checked = .LinkLinesPersistent
                CheckBoxDoNotOutputToWebPage.Checked = .DoNotOutputToWebPageIfAllCellGoOutOfScope
            End With
            CaricaLayers(Nothing)
        Finally
            InteractiveControls_SR = False
        End Try
    End Sub

    ''' <summary>
    ''' One top-level node per layer, in Layers order, checked when the layer is visible. The node of
    ''' LayerDaSelezionare, when given, is selected.
    ''' </summary>
    Private Sub CaricaLayers(ByVal LayerDaSelezionare As LayerGauge)
        Dim SR As Boolean = InteractiveControls_SR
        InteractiveControls_SR = True
        TreeViewLayers.BeginUpdate()
        Try
            TreeViewLayers.Nodes.Clear()
            For Each Layer As LayerGauge In MultiGauge.Layers
                Dim Nodo As New TreeNode
                TreeViewLayers.Nodes.Add(Nodo)
                Layer.SetOnTreeNode(Nodo, TreeViewLayers)
                Nodo.Checked = Layer.Visible
                If Layer Is LayerDaSelezionare Then TreeViewLayers.SelectedNode = Nodo
            Next
        Finally
            TreeViewLayers.EndUpdate()
            InteractiveControls_SR = SR
        End Try
        Display_InternalProcessing_NoEventRaising()
    End Sub

    Private Function LayerSelezionato() As LayerGauge
        If TreeViewLayers.SelectedNode Is Nothing Then Return Nothing
        Return DirectCast(TreeViewLayers.SelectedNode.Tag, LayerGauge)
    End Function

    Private Sub Display_InternalProcessing_NoEventRaising()
        Dim Selezionato As Boolean = (TreeViewLayers.SelectedNode IsNot Nothing)
        ButtonRemoveLayer.Enabled = Selezionato
        ButtonEditLayer.Enabled = Selezionato
        ButtonMoveUp.Enabled = Selezionato AndAlso TreeViewLayers.SelectedNode.Index > 0
        ButtonMoveDown.Enabled = Selezionato AndAlso TreeViewLayers.SelectedNode.Index < TreeViewLayers.Nodes.Count - 1
        ButtonDetachAllScales.Enabled = MultiGauge.AtLeastOneLinkedCellInfoExists
    End Sub

    ''' <summary>
    ''' Draws the current gauge, as the document would, into the preview.
    ''' </summary>
    Public Sub TracciaGrafico()
        Dim Gauge As GaugeChart = MultiGauge.GaugeCorrente
        Dim VecchiaImmagine As Image = PictureBoxAnteprima.Image
        If Gauge Is Nothing Then
            PictureBoxAnteprima.Image = Nothing
        Else
            Dim Immagine As New Bitmap(Math.Max(1, Gauge.BoundingBox.Width), Math.Max(1, Gauge.BoundingBox.Height), Imaging.PixelFormat.Format32bppPArgb)
            Using GraphicContext As Graphics = Graphics.FromImage(Immagine)
                GraphicContext.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                GraphicContext.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                Dim Rettangolo As New Rectangle(Point.Empty, Gauge.BoundingBox.Size)
                If Gauge.FillBoundingBox Then GraphicContext.FillRectangle(Gauge.DrawStyleBoundingBox.Brush_BackColor, Rettangolo)
                Gauge.DrawChart(GraphicContext, Rettangolo)
            End Using
            PictureBoxAnteprima.Image = Immagine
        End If
        If VecchiaImmagine IsNot Nothing Then VecchiaImmagine.Dispose()
    End Sub

    ''' <summary>
    ''' After any change: the gauge image is invalidated, the change is notified and the preview
    ''' redrawn.
    ''' </summary>
    Private Sub GaugeCambiato()
        MultiGauge.StatusChanged = True
        MultiGauge.Bitmap_Invalidate()
        If MultiGauge_RemoteNotificationStatusChanged IsNot Nothing Then MultiGauge_RemoteNotificationStatusChanged.Invoke(MultiGauge, PublicEnumerations.RemoteRealTimeEffectType.RefreshWanted)
        TracciaGrafico()
        Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' Changes made in a layer or gauge form arrive here.
    ''' </summary>
    Public Sub Layer_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        For Each Nodo As TreeNode In TreeViewLayers.Nodes
            If Nodo.Tag Is ObjectChanged Then
                Dim Layer As LayerGauge = DirectCast(Nodo.Tag, LayerGauge)
                InteractiveControls_SR = True
                Layer.SetOnTreeNode(Nodo, TreeViewLayers)
                Nodo.Checked = Layer.Visible
                InteractiveControls_SR = False
            End If
        Next
        If RemoteRealTimeEffectType = PublicEnumerations.RemoteRealTimeEffectType.RefreshWanted Then
            GaugeCambiato()
        ElseIf MultiGauge_RemoteNotificationStatusChanged IsNot Nothing Then
            MultiGauge_RemoteNotificationStatusChanged.Invoke(MultiGauge, RemoteRealTimeEffectType)
        End If
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxTipoMultiGauge.SelectedIndexChanged, CheckBoxLinkLinesPersistent.CheckedChanged, CheckBoxDoNotOutputToWebPage.CheckedChanged
        If InteractiveControls_SR OrElse MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf InteractiveControls_IC)
    End Sub

    Private Sub InteractiveControls_IC()
        With MultiGauge
            If ComboBoxTipoMultiGauge.SelectedItem IsNot Nothing Then .TipoMultiGauge = DirectCast(ComboBoxTipoMultiGauge.SelectedItem, PublicEnumerations.TipoMultiGauge)
            .CreateChartOfCurrentTypeIfNecessary(MessagingSystemForWinforms)
            .LinkLinesPersistent = CheckBoxLinkLinesPersistent.Checked
            .DoNotOutputToWebPageIfAllCellGoOutOfScope = CheckBoxDoNotOutputToWebPage.Checked
        End With
        GaugeCambiato()
    End Sub

    Private Sub TreeViewLayers_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewLayers.AfterCheck
        If InteractiveControls_SR Then Exit Sub
        Dim Layer As LayerGauge = DirectCast(e.Node.Tag, LayerGauge)
        Layer.Visible = e.Node.Checked
        InteractiveControls_SR = True
        Layer.SetOnTreeNode(e.Node, TreeViewLayers)
        InteractiveControls_SR = False
        Layer.StatusChanged = True
        GaugeCambiato()
    End Sub

    Private Sub TreeViewLayers_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewLayers.AfterSelect
        Display_InternalProcessing_NoEventRaising()
    End Sub

    Private Sub TreeViewLayers_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewLayers.NodeMouseDoubleClick
        TreeViewLayers.SelectedNode = e.Node
        ButtonEditLayer_Click(sender, EventArgs.Empty)
    End Sub

    Private Sub ButtonAddLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddLayer.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddLayer_Click_IC)
    End Sub

    ''' <summary>
    ''' The new layer goes first in the list, so it is drawn on top, and its form opens.
    ''' </summary>
    Private Sub ButtonAddLayer_Click_IC()
        If ComboBoxNuovoLayer.SelectedItem Is Nothing Then Exit Sub
        Dim NuovoLayer As LayerGauge = MultiGauge.CreateDefaultLayerOfGivenType(DirectCast(ComboBoxNuovoLayer.SelectedItem, PublicEnumerations.GaugeLayerType))
        If NuovoLayer Is Nothing Then Exit Sub
        MultiGauge.Layers.Insert(0, NuovoLayer)
        CaricaLayers(NuovoLayer)
        GaugeCambiato()
        NuovoLayer.EditLayer(Me, AddressOf Layer_RemoteNotificationStatusChanged)
    End Sub

    Private Sub ButtonRemoveLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemoveLayer.Click
        Dim Layer As LayerGauge = LayerSelezionato()
        If Layer Is Nothing Then Exit Sub
        If MsgBox("Remove layer """ & Layer.Name_Layer & """?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        MultiGauge.Layers.Remove(Layer)
        Layer.RemoveAllTreeNodes()
        CaricaLayers(Nothing)
        GaugeCambiato()
    End Sub

    Private Sub ButtonMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMoveUp.Click
        SpostaLayer(-1)
    End Sub

    Private Sub ButtonMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMoveDown.Click
        SpostaLayer(1)
    End Sub

    ''' <summary>
    ''' Moves the selected node by Spostamento places and rebuilds Layers from the node order.
    ''' </summary>
    Private Sub SpostaLayer(ByVal Spostamento As Integer)
        Dim Nodo As TreeNode = TreeViewLayers.SelectedNode
        If Nodo Is Nothing Then Exit Sub
        Dim NuovoIndice As Integer = Nodo.Index + Spostamento
        If NuovoIndice < 0 OrElse NuovoIndice >= TreeViewLayers.Nodes.Count Then Exit Sub
        InteractiveControls_SR = True
        TreeViewLayers.Nodes.Remove(Nodo)
        TreeViewLayers.Nodes.Insert(NuovoIndice, Nodo)
        TreeViewLayers.SelectedNode = Nodo
        InteractiveControls_SR = False
        MultiGauge.RicreaLayersGauge(TreeViewLayers)
        GaugeCambiato()
    End Sub

    Private Sub ButtonEditLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEditLayer.Click
        Dim Layer As LayerGauge = LayerSelezionato()
        If Layer Is Nothing Then Exit Sub
        Layer.EditLayer(Me, AddressOf Layer_RemoteNotificationStatusChanged)
    End Sub

    ''' <summary>
    ''' The needle gauge frame opens in a LayerDesignerForm, the linear gauge in its own properties
    ''' form.
    ''' </summary>
    Private Sub ButtonGaugeProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonGaugeProperties.Click
        MultiGauge.CreateChartOfCurrentTypeIfNecessary(MessagingSystemForWinforms)
        Select Case MultiGauge.TipoMultiGauge
            Case PublicEnumerations.TipoMultiGauge.LinearGauge2D
                MultiGauge.LinearGauge2D.EditProperties(Me, AddressOf Layer_RemoteNotificationStatusChanged)
            Case Else
                With MultiGauge.NeedleGauge2D
                    If .LayerDesignerForm Is Nothing OrElse .LayerDesignerForm.IsDisposed Then
                        .LayerDesignerForm = New LayerDesignerForm
                        .LayerDesignerForm.NeedleGauge2D = MultiGauge.NeedleGauge2D
                        .LayerDesignerForm.NeedleGauge2D_RemoteNotificationStatusChanged = AddressOf Layer_RemoteNotificationStatusChanged
                        .LayerDesignerForm.Owner = Me
                        .LayerDesignerForm.Show()
                    Else
                        .LayerDesignerForm.Activate()
                    End If
                End With
        End Select
        Application.DoEvents()
    End Sub

    Private Sub ButtonDetachAllScales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDetachAllScales.Click
        MultiGauge.DetachAllScalesIfCellsAttached_AskUser()
        GaugeCambiato()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
