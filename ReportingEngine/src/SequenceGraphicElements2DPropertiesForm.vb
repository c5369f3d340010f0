Imports AppBasics

''' <summary>
''' Editor of a Histogram2D or Lines2D: orientation and layout, spacing, bars and lines, values,
''' labels, grid and axis, and the fonts and colours of each part. Every change is stored at once and
''' notified through LinesOrHistogram2D_RemoteNotificationStatusChanged; closing without OK restores
''' the chart as it was when the form opened.
''' </summary>
Public Class SequenceGraphicElements2DPropertiesForm
    Inherits System.Windows.Forms.Form

    Public LinesOrHistogram2D As LinesOrHistogram2D
    Public LinesOrHistogram2D_RemoteNotificationStatusChanged As EventHandler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents CheckBoxRuotato As New CheckBox With {.Text = "Horizontal bars (values grow to the right)", .AutoSize = True}
    Private WithEvents CheckBoxMakeBlocksByColumn As New CheckBox With {.Text = "Groups are the columns of the grid", .AutoSize = True}
    Private WithEvents CheckBoxWrapUp As New CheckBox With {.Text = "Wrap the groups together", .AutoSize = True}
    Private WithEvents CheckBoxColonneSovrapposte As New CheckBox With {.Text = "Overlapping columns", .AutoSize = True}
    Private WithEvents CheckBoxEqualizeBlockSectors As New CheckBox With {.Text = "Scale each group to its own maximum", .AutoSize = True}
    Private WithEvents NumericSpaceElements As New NumericUpDown With {.Minimum = 0, .Maximum = 1000}
    Private WithEvents NumericSpaceGroup As New NumericUpDown With {.Minimum = 0, .Maximum = 1000}
    Private WithEvents NumericSpaceLabels As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private WithEvents NumericSpaceAxis As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private WithEvents NumericSpaceGridEnd As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private WithEvents ComboBoxTipoColorazione As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Private WithEvents NumericLightGain As New NumericUpDown With {.Minimum = 0, .Maximum = 255}
    Private WithEvents NumericDarkGain As New NumericUpDown With {.Minimum = 0, .Maximum = 255}
    Private WithEvents CheckBoxDrawBorder As New CheckBox With {.Text = "Draw the border of the bars", .AutoSize = True}
    Private WithEvents NumericLineSize As New NumericUpDown With {.Minimum = 1, .Maximum = 50}
    Private WithEvents NumericBallRadius As New NumericUpDown With {.Minimum = 1, .Maximum = 100}
    Private WithEvents CheckBoxShowValues As New CheckBox With {.Text = "Show values", .AutoSize = True}
    Private WithEvents ComboBoxPosizioneValore As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Private WithEvents NumericValueTopOuterDistance As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents NumericValueTopInnerDistance As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents NumericValueBottomDistance As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents CheckBoxAntialiasValues As New CheckBox With {.Text = "Antialiased values", .AutoSize = True}
    Private WithEvents CheckBoxShowLabels As New CheckBox With {.Text = "Show labels", .AutoSize = True}
    Private WithEvents NumericLabelAngle As New NumericUpDown With {.Minimum = -90, .Maximum = 90}
    Private WithEvents CheckBoxAntialiasLabels As New CheckBox With {.Text = "Antialiased labels", .AutoSize = True}
    Private WithEvents CheckBoxShowGrid As New CheckBox With {.Text = "Show grid", .AutoSize = True}
    Private WithEvents CheckBoxShowAxis As New CheckBox With {.Text = "Show axis", .AutoSize = True}
    Private WithEvents NumericNumeroSuddivisioniAsse As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private FontChooserLabels As New FontChooserControl
    Private DrawStyleControlLabelsForecolor As New DrawStyleControlWithOpacityTrack
    Private FontChooserValues As New FontChooserControl
    Private DrawStyleControlValuesForecolor As New DrawStyleControlWithOpacityTrack
    Private DrawStyleControlAxisForecolor As New DrawStyleControlWithOpacityTrack
    Private DrawStyleControlGridForecolor As New DrawStyleControlWithOpacityTrack
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        ComboBoxTipoColorazione.Items.AddRange(New Object() {PublicEnumerations.TipoColorazioneIstogramma.SolidColor, PublicEnumerations.TipoColorazioneIstogramma.Gradiente, PublicEnumerations.TipoColorazioneIstogramma.None})
        ComboBoxPosizioneValore.Items.AddRange(New Object() {PublicEnumerations.PosizioneValoreSuIstogramma.SuSferaSotto, PublicEnumerations.PosizioneValoreSuIstogramma.SuCilindroSotto, PublicEnumerations.PosizioneValoreSuIstogramma.SuBarraLabel_InterniAdAssenonAllineati, PublicEnumerations.PosizioneValoreSuIstogramma.SuOttimoPercoloSuNode, PublicEnumerations.PosizioneValoreSuIstogramma.SuSferaInterno_CilindroInterno_AssenonAllineati})
        DrawStyleControlLabelsForecolor.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        DrawStyleControlValuesForecolor.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        DrawStyleControlAxisForecolor.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        DrawStyleControlGridForecolor.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, String.Empty, CheckBoxRuotato)
        AggiungiRiga(Tabella, String.Empty, CheckBoxMakeBlocksByColumn)
        AggiungiRiga(Tabella, String.Empty, CheckBoxWrapUp)
        AggiungiRiga(Tabella, String.Empty, CheckBoxColonneSovrapposte)
        AggiungiRiga(Tabella, String.Empty, CheckBoxEqualizeBlockSectors)
        AggiungiRiga(Tabella, "Gap between elements (% of a bar)", NumericSpaceElements)
        AggiungiRiga(Tabella, "Gap between groups (% of a bar)", NumericSpaceGroup)
        AggiungiRiga(Tabella, "Space for labels (%)", NumericSpaceLabels)
        AggiungiRiga(Tabella, "Space before the axis (%)", NumericSpaceAxis)
        AggiungiRiga(Tabella, "Space after the grid (%)", NumericSpaceGridEnd)
        AggiungiRiga(Tabella, "Bar coloring", ComboBoxTipoColorazione)
        AggiungiRiga(Tabella, "Light gain", NumericLightGain)
        AggiungiRiga(Tabella, "Dark gain", NumericDarkGain)
        AggiungiRiga(Tabella, String.Empty, CheckBoxDrawBorder)
        AggiungiRiga(Tabella, "Line thickness", NumericLineSize)
        AggiungiRiga(Tabella, "Point radius", NumericBallRadius)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowValues)
        AggiungiRiga(Tabella, "Position of the values", ComboBoxPosizioneValore)
        AggiungiRiga(Tabella, "Distance of values above the bar", NumericValueTopOuterDistance)
        AggiungiRiga(Tabella, "Distance of values inside the bar", NumericValueTopInnerDistance)
        AggiungiRiga(Tabella, "Distance of values from the base", NumericValueBottomDistance)
        AggiungiRiga(Tabella, String.Empty, CheckBoxAntialiasValues)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowLabels)
        AggiungiRiga(Tabella, "Label angle (degrees)", NumericLabelAngle)
        AggiungiRiga(Tabella, String.Empty, CheckBoxAntialiasLabels)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowGrid)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowAxis)
        AggiungiRiga(Tabella, "Grid divisions", NumericNumeroSuddivisioniAsse)
        AggiungiRiga(Tabella, "Font of labels", FontChooserLabels)
        AggiungiRiga(Tabella, "Color of labels", DrawStyleControlLabelsForecolor)
        AggiungiRiga(Tabella, "Font of values", FontChooserValues)
        AggiungiRiga(Tabella, "Color of values", DrawStyleControlValuesForecolor)
        AggiungiRiga(Tabella, "Color of the axis", DrawStyleControlAxisForecolor)
        AggiungiRiga(Tabella, "Color of the grid", DrawStyleControlGridForecolor)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(480, 620)
        Text = "2D Chart"
    End Sub

    Private Sub SequenceGraphicElements2DPropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ' The chart goes back to its own multichart when a cancelled edit is undone.
            Dim RuntimeLinks As Object = LinesOrHistogram2D.CreateRuntimeLinksForLinesOrHistogram2DChilds(PublicEnumerations.ChildRuntimeLinksCreationMode.ModificaObjectTreeNodes, LinesOrHistogram2D.MultichartLinkedToGrid)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, LinesOrHistogram2D, LinesOrHistogram2D_RemoteNotificationStatusChanged, _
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
        With FontChooserLabels
            .DrawStyle = LinesOrHistogram2D.DrawStyleLabels
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_FontChooser(MessagingSystemForWinforms)
        End With
        With DrawStyleControlLabelsForecolor
            .DrawStyle = LinesOrHistogram2D.DrawStyleLabels
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With FontChooserValues
            .DrawStyle = LinesOrHistogram2D.DrawStyleValues
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_FontChooser(MessagingSystemForWinforms)
        End With
        With DrawStyleControlValuesForecolor
            .DrawStyle = LinesOrHistogram2D.DrawStyleValues
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlAxisForecolor
            .DrawStyle = LinesOrHistogram2D.DrawStyleAxis
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlGridForecolor
            .DrawStyle = LinesOrHistogram2D.DrawStyleGrid
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With LinesOrHistogram2D
            CheckBoxRuotato.Checked = .Ruotato
            CheckBoxMakeBlocksByColumn.Checked = .MakeBlocksByColumn
            CheckBoxWrapUp.Checked = .WrapUp
            CheckBoxColonneSovrapposte.Checked = .ColonneSovrapposte
            CheckBoxEqualizeBlockSectors.Checked = .EqualizeBlockSectors
            NumericSpaceElements.Value = Limitato(NumericSpaceElements, CDec(.Space_Elements_Percentage))
            NumericSpaceGroup.Value = Limitato(NumericSpaceGroup, CDec(.Space_Group_Percentage))
            NumericSpaceLabels.Value = Limitato(NumericSpaceLabels, CDec(.Space_Labels_Histogram))
            NumericSpaceAxis.Value = Limitato(NumericSpaceAxis, CDec(.Space_Axis_Histogram))
            NumericSpaceGridEnd.Value = Limitato(NumericSpaceGridEnd, CDec(.Space_GridEnd_Histogram))
            ComboBoxTipoColorazione.SelectedItem = .TipoColorazioneIstogramma
            NumericLightGain.Value = Limitato(NumericLightGain, CDec(.LightGain))
            NumericDarkGain.Value = Limitato(NumericDarkGain, CDec(.DarkGain))
            CheckBoxDrawBorder.Checked = .DrawBorder
            NumericLineSize.Value = Limitato(NumericLineSize, CDec(.LineSize))
            NumericBallRadius.Value = Limitato(NumericBallRadius, CDec(.BallRadius))
            CheckBoxShowValues.Checked = .ShowValues
            ComboBoxPosizioneValore.SelectedItem = .PosizioneValoreSuIstogramma
            NumericValueTopOuterDistance.Value = Limitato(NumericValueTopOuterDistance, CDec(.ValueTopOuterDistance))
            NumericValueTopInnerDistance.Value = Limitato(NumericValueTopInnerDistance, CDec(.ValueTopInnerDistance))
            NumericValueBottomDistance.Value = Limitato(NumericValueBottomDistance, CDec(.ValueBottomDistance))
            CheckBoxAntialiasValues.Checked = .AntialiasValues
            CheckBoxShowLabels.Checked = .ShowLabels
            NumericLabelAngle.Value = Limitato(NumericLabelAngle, CDec(.LabelAngle))
            CheckBoxAntialiasLabels.Checked = .AntialiasLabels
            CheckBoxShowGrid.Checked = .ShowGrid
            CheckBoxShowAxis.Checked = .ShowAxis
            NumericNumeroSuddivisioniAsse.Value = Limitato(NumericNumeroSuddivisioniAsse, CDec(.NumeroSuddivisioniAsse))
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxRuotato.CheckedChanged, CheckBoxMakeBlocksByColumn.CheckedChanged, CheckBoxWrapUp.CheckedChanged, CheckBoxColonneSovrapposte.CheckedChanged, _
            CheckBoxEqualizeBlockSectors.CheckedChanged, NumericSpaceElements.ValueChanged, NumericSpaceGroup.ValueChanged, NumericSpaceLabels.ValueChanged, _
            NumericSpaceAxis.ValueChanged, NumericSpaceGridEnd.ValueChanged, ComboBoxTipoColorazione.SelectedIndexChanged, NumericLightGain.ValueChanged, _
            NumericDarkGain.ValueChanged, CheckBoxDrawBorder.CheckedChanged, NumericLineSize.ValueChanged, NumericBallRadius.ValueChanged, _
            CheckBoxShowValues.CheckedChanged, ComboBoxPosizioneValore.SelectedIndexChanged, NumericValueTopOuterDistance.ValueChanged, NumericValueTopInnerDistance.ValueChanged, _
            NumericValueBottomDistance.ValueChanged, CheckBoxAntialiasValues.CheckedChanged, CheckBoxShowLabels.CheckedChanged, NumericLabelAngle.ValueChanged, _
            CheckBoxAntialiasLabels.CheckedChanged, CheckBoxShowGrid.CheckedChanged, CheckBoxShowAxis.CheckedChanged, NumericNumeroSuddivisioniAsse.ValueChanged
        ' Control events raised before Load creates InteractiveInterfaceInfo store nothing.
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With LinesOrHistogram2D
            .Ruotato = CheckBoxRuotato.Checked
            .MakeBlocksByColumn = CheckBoxMakeBlocksByColumn.Checked
            .WrapUp = CheckBoxWrapUp.Checked
            .ColonneSovrapposte = CheckBoxColonneSovrapposte.Checked
            .EqualizeBlockSectors = CheckBoxEqualizeBlockSectors.Checked
            .Space_Elements_Percentage = CInt(NumericSpaceElements.Value)
            .Space_Group_Percentage = CInt(NumericSpaceGroup.Value)
            .Space_Labels_Histogram = CInt(NumericSpaceLabels.Value)
            .Space_Axis_Histogram = CInt(NumericSpaceAxis.Value)
            .Space_GridEnd_Histogram = CInt(NumericSpaceGridEnd.Value)
            If ComboBoxTipoColorazione.SelectedItem IsNot Nothing Then .TipoColorazioneIstogramma = DirectCast(ComboBoxTipoColorazione.SelectedItem, PublicEnumerations.TipoColorazioneIstogramma)
            .LightGain = CInt(NumericLightGain.Value)
            .DarkGain = CInt(NumericDarkGain.Value)
            .DrawBorder = CheckBoxDrawBorder.Checked
            .LineSize = CInt(NumericLineSize.Value)
            .BallRadius = CInt(NumericBallRadius.Value)
            .ShowValues = CheckBoxShowValues.Checked
            If ComboBoxPosizioneValore.SelectedItem IsNot Nothing Then .PosizioneValoreSuIstogramma = DirectCast(ComboBoxPosizioneValore.SelectedItem, PublicEnumerations.PosizioneValoreSuIstogramma)
            .ValueTopOuterDistance = CInt(NumericValueTopOuterDistance.Value)
            .ValueTopInnerDistance = CInt(NumericValueTopInnerDistance.Value)
            .ValueBottomDistance = CInt(NumericValueBottomDistance.Value)
            .AntialiasValues = CheckBoxAntialiasValues.Checked
            .ShowLabels = CheckBoxShowLabels.Checked
            .LabelAngle = CInt(NumericLabelAngle.Value)
            .AntialiasLabels = CheckBoxAntialiasLabels.Checked
            .ShowGrid = CheckBoxShowGrid.Checked
            .ShowAxis = CheckBoxShowAxis.Checked
            .NumeroSuddivisioniAsse = CInt(NumericNumeroSuddivisioniAsse.Value)
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With LinesOrHistogram2D
            Dim Istogramma As Boolean = (.TypeOfLinesOrHistogram2DMode = PublicEnumerations.TypeOfLinesOrHistogram2D.Histogram)
            ComboBoxTipoColorazione.Enabled = Istogramma
            NumericLightGain.Enabled = Istogramma
            NumericDarkGain.Enabled = Istogramma
            CheckBoxDrawBorder.Enabled = Istogramma
            NumericLineSize.Enabled = Not Istogramma
            ComboBoxPosizioneValore.Enabled = .ShowValues
            NumericLabelAngle.Enabled = .ShowLabels AndAlso Not .Ruotato
            NumericNumeroSuddivisioniAsse.Enabled = .ShowGrid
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
