Imports AppBasics

''' <summary>
''' Editor of a Pie2D: start and sweep, equal arcs, the gaps between sectors and blocks, the
''' layout of the blocks, labels, values, connectors and their font and colours. Every change is
''' stored at once and notified through Pie2D_RemoteNotificationStatusChanged; closing without OK
''' restores the chart as it was when the form opened.
''' </summary>
Public Class Pie2DEditorForm
    Inherits System.Windows.Forms.Form

    Public Pie2D As Pie2D
    Public Pie2D_RemoteNotificationStatusChanged As EventHandler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents NumericAngoloInizioPie As New NumericUpDown With {.Minimum = -360, .Maximum = 360}
    Private WithEvents NumericTotalSweepAngle As New NumericUpDown With {.Minimum = 1, .Maximum = 360}
    Private WithEvents CheckBoxEqualArcMode As New CheckBox With {.Text = "Equal arcs, the value sets the radius", .AutoSize = True}
    Private WithEvents NumericDistanzaTraSettori As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private WithEvents NumericDistanzaTraBlocchi As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private WithEvents CheckBoxMakeBlocksByColumn As New CheckBox With {.Text = "Blocks are the columns of the grid", .AutoSize = True}
    Private WithEvents CheckBoxEqualizeBlockSectors As New CheckBox With {.Text = "Each block fills the same angle", .AutoSize = True}
    Private WithEvents CheckBoxDrawBorder As New CheckBox With {.Text = "Draw the border of the slices", .AutoSize = True}
    Private WithEvents CheckBoxShowLabels As New CheckBox With {.Text = "Show labels", .AutoSize = True}
    Private WithEvents CheckBoxShowValues As New CheckBox With {.Text = "Show values", .AutoSize = True}
    Private WithEvents NumericLabelDistance As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents CheckBoxShowConnectors As New CheckBox With {.Text = "Show connectors", .AutoSize = True}
    Private WithEvents CheckBoxUseUniformColorForConnectors As New CheckBox With {.Text = "One color for all connectors", .AutoSize = True}
    Private WithEvents ButtonUniformColorForConnectors As New Button With {.Text = "Color...", .AutoSize = True}
    Private FontChooserLabelsAndValues As New FontChooserControl
    Private DrawStyleControlLabelsForecolor As New DrawStyleControlWithOpacityTrack
    Private WithEvents CheckBoxLabelsShowBackColor As New CheckBox With {.Text = "Show the background of labels", .AutoSize = True}
    Private DrawStyleControlLabelsBackColor As New DrawStyleControlWithOpacityTrack
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        DrawStyleControlLabelsForecolor.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        DrawStyleControlLabelsBackColor.ColorSelectedForEdit = ColorSelectedForEdit.BackColor
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, "Start angle (degrees)", NumericAngoloInizioPie)
        AggiungiRiga(Tabella, "Total sweep (degrees)", NumericTotalSweepAngle)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualArcMode)
        AggiungiRiga(Tabella, "Gap between sectors (% of the total)", NumericDistanzaTraSettori)
        AggiungiRiga(Tabella, "Gap between blocks (% of the total)", NumericDistanzaTraBlocchi)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMakeBlocksByColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualizeBlockSectors)
        AggiungiRiga(Tabella, String.Empty, CheckBoxDrawBorder)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowLabels)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowValues)
        AggiungiRiga(Tabella, "Distance of the labels", NumericLabelDistance)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowConnectors)
        AggiungiRiga(Tabella, String.Empty, CheckBoxUseUniformColorForConnectors)
        AggiungiRiga(Tabella, "Connector color", ButtonUniformColorForConnectors)
        AggiungiRiga(Tabella, "Font of labels and values", FontChooserLabelsAndValues)
        AggiungiRiga(Tabella, "Text color", DrawStyleControlLabelsForecolor)
        AggiungiRiga(Tabella, String.Empty, CheckBoxLabelsShowBackColor)
        AggiungiRiga(Tabella, "Background of labels", DrawStyleControlLabelsBackColor)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(480, 620)
        Text = "2D Pie"
    End Sub

    Private Sub Pie2DEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ' The chart goes back to its own multichart when a cancelled edit is undone.
            Dim RuntimeLinks As Object = New RuntimeLinks_Pie2D(Pie2D.MultichartLinkedToGrid, Pie2D.TreeNodesAssociated, Pie2D.DrawStyleLabelsAndValues.TreeNodesAssociated_DrawStyle, Pie2D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, Pie2D, Pie2D_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chart again after it was changed from outside this form, for example by a font
    ''' size change on the multichart.
    ''' </summary>
    Public Sub ReLoadClassToInterface()
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.ReLoadClassToInterfaceBecauseChange_SkipClone()
    End Sub

    Private Sub LoadClassToInterface()
        With FontChooserLabelsAndValues
            .DrawStyle = Pie2D.DrawStyleLabelsAndValues
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_FontChooser(MessagingSystemForWinforms)
        End With
        With DrawStyleControlLabelsForecolor
            .DrawStyle = Pie2D.DrawStyleLabelsAndValues
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlLabelsBackColor
            .DrawStyle = Pie2D.DrawStyleLabelsAndValues
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With Pie2D
            NumericAngoloInizioPie.Value = Limitato(NumericAngoloInizioPie, CDec(.AngoloInizioPie))
            NumericTotalSweepAngle.Value = Limitato(NumericTotalSweepAngle, CDec(.TotalSweepAngle))
            CheckBoxEqualArcMode.Checked = .EqualArcMode
            NumericDistanzaTraSettori.Value = Limitato(NumericDistanzaTraSettori, CDec(.DistanzaTraSettori_Percentuale))
            NumericDistanzaTraBlocchi.Value = Limitato(NumericDistanzaTraBlocchi, CDec(.DistanzaTraBlocchi_Percentuale))
            CheckBoxMakeBlocksByColumn.Checked = .MakeBlocksByColumn
            CheckBoxEqualizeBlockSectors.Checked = .EqualizeBlockSectors
            CheckBoxDrawBorder.Checked = .DrawBorder
            CheckBoxShowLabels.Checked = .ShowLabels
            CheckBoxShowValues.Checked = .ShowValues
            NumericLabelDistance.Value = Limitato(NumericLabelDistance, CDec(.LabelDistance))
            CheckBoxShowConnectors.Checked = .ShowConnectors
            CheckBoxUseUniformColorForConnectors.Checked = .UseUniformColorForConnectors
            ButtonUniformColorForConnectors.BackColor = .UniformColorForConnectors
            CheckBoxLabelsShowBackColor.Checked = .DrawStyleLabelsAndValues.ShowBackColor
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericAngoloInizioPie.ValueChanged, NumericTotalSweepAngle.ValueChanged, CheckBoxEqualArcMode.CheckedChanged, NumericDistanzaTraSettori.ValueChanged, _
            NumericDistanzaTraBlocchi.ValueChanged, CheckBoxMakeBlocksByColumn.CheckedChanged, CheckBoxEqualizeBlockSectors.CheckedChanged, CheckBoxDrawBorder.CheckedChanged, _
            CheckBoxShowLabels.CheckedChanged, CheckBoxShowValues.CheckedChanged, NumericLabelDistance.ValueChanged, CheckBoxShowConnectors.CheckedChanged, _
            CheckBoxUseUniformColorForConnectors.CheckedChanged, CheckBoxLabelsShowBackColor.CheckedChanged
        ' Control events raised before Load creates InteractiveInterfaceInfo store nothing.
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub ButtonUniformColorForConnectors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUniformColorForConnectors.Click
        Using ColorDialog1 As New ColorDialog With {.Color = ButtonUniformColorForConnectors.BackColor, .FullOpen = True}
            If ColorDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ButtonUniformColorForConnectors.BackColor = ColorDialog1.Color
        End Using
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With Pie2D
            .AngoloInizioPie = CInt(NumericAngoloInizioPie.Value)
            .TotalSweepAngle = CDbl(NumericTotalSweepAngle.Value)
            .EqualArcMode = CheckBoxEqualArcMode.Checked
            .DistanzaTraSettori_Percentuale = CInt(NumericDistanzaTraSettori.Value)
            .DistanzaTraBlocchi_Percentuale = CInt(NumericDistanzaTraBlocchi.Value)
            .MakeBlocksByColumn = CheckBoxMakeBlocksByColumn.Checked
            .EqualizeBlockSectors = CheckBoxEqualizeBlockSectors.Checked
            .DrawBorder = CheckBoxDrawBorder.Checked
            .ShowLabels = CheckBoxShowLabels.Checked
            .ShowValues = CheckBoxShowValues.Checked
            .LabelDistance = CInt(NumericLabelDistance.Value)
            .ShowConnectors = CheckBoxShowConnectors.Checked
            .UseUniformColorForConnectors = CheckBoxUseUniformColorForConnectors.Checked
            .UniformColorForConnectors = ButtonUniformColorForConnectors.BackColor
            .DrawStyleLabelsAndValues.ShowBackColor = CheckBoxLabelsShowBackColor.Checked
            .DrawStyleLabelsAndValues.RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With Pie2D
            NumericLabelDistance.Enabled = .ShowLabels
            CheckBoxShowConnectors.Enabled = .ShowLabels
            CheckBoxUseUniformColorForConnectors.Enabled = .ShowLabels AndAlso .ShowConnectors
            ButtonUniformColorForConnectors.Enabled = .ShowLabels AndAlso .ShowConnectors AndAlso .UseUniformColorForConnectors
            DrawStyleControlLabelsBackColor.Enabled = .DrawStyleLabelsAndValues.ShowBackColor
        End With
    End Sub

    ''' <summary>
    ''' Font and colour panels write into the draw style themselves; the change is stored and
    ''' passed on like any other.
    ''' </summary>
    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Public Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

End Class
