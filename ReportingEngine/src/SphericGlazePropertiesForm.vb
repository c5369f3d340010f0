Imports AppBasics
Imports AppBasics.Procedures_TextBox

''' <summary>
''' Editor of a SphericGlaze layer of a MultiGauge: shape, arc, size, shift, ring thickness, the
''' gradient (offset, size, blend shape and focus) and the surround and centre colours. Every change
''' is stored at once and notified through SphericGlaze_RemoteNotificationStatusChanged; closing
''' without OK restores the layer as it was when the form opened.
''' </summary>
Public Class SphericGlazePropertiesForm
    Inherits System.Windows.Forms.Form

    Public SphericGlaze As SphericGlaze
    Public SphericGlaze_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents TextBoxNameLayer As New TextBox With {.Width = 240}
    Private WithEvents CheckBoxVisible As New CheckBox With {.Text = "Show", .AutoSize = True}
    Private WithEvents ComboBoxType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Private WithEvents NumericStart As New NumericUpDown With {.Minimum = -360, .Maximum = 360}
    Private WithEvents NumericSpan As New NumericUpDown With {.Minimum = -360, .Maximum = 360}
    Private WithEvents NumericWidth As New NumericUpDown With {.Minimum = 1, .Maximum = 200}
    Private WithEvents NumericHeight As New NumericUpDown With {.Minimum = 1, .Maximum = 200}
    Private WithEvents CheckBoxKeepHequalW As New CheckBox With {.Text = "Height equal to width", .AutoSize = True}
    Private WithEvents NumericShiftX As New NumericUpDown With {.Minimum = -200, .Maximum = 200}
    Private WithEvents NumericShiftY As New NumericUpDown With {.Minimum = -200, .Maximum = 200}
    Private WithEvents NumericArcSize As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private WithEvents NumericGradientOffsetX As New NumericUpDown With {.Minimum = -200, .Maximum = 200}
    Private WithEvents NumericGradientOffsetY As New NumericUpDown With {.Minimum = -200, .Maximum = 200}
    Private WithEvents NumericWidthGradient As New NumericUpDown With {.Minimum = 0, .Maximum = 200}
    Private WithEvents NumericHeightGradient As New NumericUpDown With {.Minimum = 0, .Maximum = 200}
    Private WithEvents CheckBoxKeepHequalW_Gradient As New CheckBox With {.Text = "Gradient height equal to width", .AutoSize = True}
    Private WithEvents ComboBoxBlendShape As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Private WithEvents NumericGradientFocus As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private DrawStyleControlSurround As New DrawStyleControlWithOpacityTrack
    Private DrawStyleControlCenter As New DrawStyleControlWithOpacityTrack
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        ComboBoxType.Items.AddRange(New Object() {PublicEnumerations.SphericGlazeType.Centrale, PublicEnumerations.SphericGlazeType.Pie, PublicEnumerations.SphericGlazeType.Arc})
        ComboBoxBlendShape.Items.AddRange(New Object() {PublicEnumerations.BlendShape.Linear, PublicEnumerations.BlendShape.SigmaBell, PublicEnumerations.BlendShape.TriangularShape, PublicEnumerations.BlendShape.Focus})
        DrawStyleControlSurround.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
        DrawStyleControlCenter.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor

        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, "Name", TextBoxNameLayer)
        AggiungiRiga(Tabella, String.Empty, CheckBoxVisible)
        AggiungiRiga(Tabella, "Shape", ComboBoxType)
        AggiungiRiga(Tabella, "Start (degrees)", NumericStart)
        AggiungiRiga(Tabella, "Span (degrees)", NumericSpan)
        AggiungiRiga(Tabella, "Width (%)", NumericWidth)
        AggiungiRiga(Tabella, "Height (%)", NumericHeight)
        AggiungiRiga(Tabella, String.Empty, CheckBoxKeepHequalW)
        AggiungiRiga(Tabella, "Shift X (%)", NumericShiftX)
        AggiungiRiga(Tabella, "Shift Y (%, up)", NumericShiftY)
        AggiungiRiga(Tabella, "Ring thickness", NumericArcSize)
        AggiungiRiga(Tabella, "Gradient offset X", NumericGradientOffsetX)
        AggiungiRiga(Tabella, "Gradient offset Y", NumericGradientOffsetY)
        AggiungiRiga(Tabella, "Gradient width (%)", NumericWidthGradient)
        AggiungiRiga(Tabella, "Gradient height (%)", NumericHeightGradient)
        AggiungiRiga(Tabella, String.Empty, CheckBoxKeepHequalW_Gradient)
        AggiungiRiga(Tabella, "Blend shape", ComboBoxBlendShape)
        AggiungiRiga(Tabella, "Gradient focus (%)", NumericGradientFocus)
        AggiungiRiga(Tabella, "Surround color", DrawStyleControlSurround)
        AggiungiRiga(Tabella, "Center color", DrawStyleControlCenter)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(460, 640)
        Text = "Glaze"
    End Sub

    Private Sub SphericGlazePropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim RuntimeLinks_SphericGlaze As New RuntimeLinks_SphericGlaze(SphericGlaze.MultiGauge, SphericGlaze.TreeNodesAssociated, SphericGlaze.DrawStyleSurround.TreeNodesAssociated_DrawStyle, SphericGlaze.DrawStyleCenter.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, SphericGlaze, SphericGlaze_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks_SphericGlaze)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        Me.Text = "Glaze [" & SphericGlaze.Name_Layer & "]"
        With DrawStyleControlSurround
            .DrawStyle = SphericGlaze.DrawStyleSurround
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlCenter
            .DrawStyle = SphericGlaze.DrawStyleCenter
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With SphericGlaze
            TextBoxNameLayer.Text = .Name_Layer
            CheckBoxVisible.Checked = .Visible
            ComboBoxType.SelectedItem = .SphericGlazeType
            NumericStart.Value = Limitato(NumericStart, .Start)
            NumericSpan.Value = Limitato(NumericSpan, .Span)
            NumericWidth.Value = Limitato(NumericWidth, .Width)
            NumericHeight.Value = Limitato(NumericHeight, .Height)
            CheckBoxKeepHequalW.Checked = .KeepH_Equal_W
            NumericShiftX.Value = Limitato(NumericShiftX, .ShiftX)
            NumericShiftY.Value = Limitato(NumericShiftY, .ShiftY)
            NumericArcSize.Value = Limitato(NumericArcSize, .ArcSize)
            NumericGradientOffsetX.Value = Limitato(NumericGradientOffsetX, .GradientOffsetX)
            NumericGradientOffsetY.Value = Limitato(NumericGradientOffsetY, .GradientOffsetY)
            NumericWidthGradient.Value = Limitato(NumericWidthGradient, .Width_Gradient)
            NumericHeightGradient.Value = Limitato(NumericHeightGradient, .Height_Gradient)
            CheckBoxKeepHequalW_Gradient.Checked = .KeepH_Equal_W_Gradient
            ComboBoxBlendShape.SelectedItem = .BlendShape
            NumericGradientFocus.Value = Limitato(NumericGradientFocus, CDec(.GradientFocus))
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxVisible.CheckedChanged, ComboBoxType.SelectedIndexChanged, _
            NumericStart.ValueChanged, NumericSpan.ValueChanged, NumericWidth.ValueChanged, NumericHeight.ValueChanged, CheckBoxKeepHequalW.CheckedChanged, _
            NumericShiftX.ValueChanged, NumericShiftY.ValueChanged, NumericArcSize.ValueChanged, NumericGradientOffsetX.ValueChanged, NumericGradientOffsetY.ValueChanged, _
            NumericWidthGradient.ValueChanged, NumericHeightGradient.ValueChanged, CheckBoxKeepHequalW_Gradient.CheckedChanged, ComboBoxBlendShape.SelectedIndexChanged, _
            NumericGradientFocus.ValueChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNameLayer.TextChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    ''' <summary>
    ''' With a "keep equal" box checked, the height copies the width and its own control is ignored.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()
        With SphericGlaze
            .Visible = CheckBoxVisible.Checked
            If ComboBoxType.SelectedItem IsNot Nothing Then .SphericGlazeType = DirectCast(ComboBoxType.SelectedItem, PublicEnumerations.SphericGlazeType)
            .Start = CInt(NumericStart.Value)
            .Span = CInt(NumericSpan.Value)
            .Width = CInt(NumericWidth.Value)
            .KeepH_Equal_W = CheckBoxKeepHequalW.Checked
            If .KeepH_Equal_W Then .Height = .Width Else .Height = CInt(NumericHeight.Value)
            .ShiftX = CInt(NumericShiftX.Value)
            .ShiftY = CInt(NumericShiftY.Value)
            .ArcSize = CInt(NumericArcSize.Value)
            .GradientOffsetX = CInt(NumericGradientOffsetX.Value)
            .GradientOffsetY = CInt(NumericGradientOffsetY.Value)
            .Width_Gradient = CInt(NumericWidthGradient.Value)
            .KeepH_Equal_W_Gradient = CheckBoxKeepHequalW_Gradient.Checked
            If .KeepH_Equal_W_Gradient Then .Height_Gradient = .Width_Gradient Else .Height_Gradient = CInt(NumericHeightGradient.Value)
            If ComboBoxBlendShape.SelectedItem IsNot Nothing Then .BlendShape = DirectCast(ComboBoxBlendShape.SelectedItem, PublicEnumerations.BlendShape)
            .GradientFocus = CSng(NumericGradientFocus.Value)
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        SphericGlaze.Name_Layer = TextBoxNameLayer.Text
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With SphericGlaze
            NumericHeight.Enabled = Not .KeepH_Equal_W
            NumericHeightGradient.Enabled = Not .KeepH_Equal_W_Gradient
            ' The ring thickness and the arc only matter for the ring shapes.
            NumericArcSize.Enabled = (.SphericGlazeType <> PublicEnumerations.SphericGlazeType.Centrale)
        End With
    End Sub

    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.ChainReact(RemoteRealTimeEffectType)
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Public Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If SphericGlaze.MultiGauge.NamesOfLayerInUseExceptThisLayer(SphericGlaze).ContainsKey(SphericGlaze.Name_Layer) Then
            MsgBox("Layer name is already used", MsgBoxStyle.Information)
            TextBoxNameLayer.Focus()
            e.Cancel = True
        End If
    End Sub

    Private Sub TextBoxNameLayer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxNameLayer.KeyPress
        ASCIIFilter(e, vbCrLf & vbTab)
    End Sub

End Class
