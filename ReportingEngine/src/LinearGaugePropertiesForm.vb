Imports AppBasics

''' <summary>
''' Editor of the linear layout of a MultiGauge: gauge size and margins, frame and fill, the widths
''' of item, container and meter, the container and meter shading, tick style and the automatic
''' texts under the columns. Every change is stored at once and notified through
''' LinearGauge2D_RemoteNotificationStatusChanged; closing without OK restores the gauge as it was
''' when the form opened.
''' </summary>
Public Class LinearGaugePropertiesForm
    Inherits System.Windows.Forms.Form

    Public LinearGauge2D As LinearGauge2D
    Public LinearGauge2D_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents NumericWidth As New NumericUpDown With {.Minimum = 10, .Maximum = 5000}
    Private WithEvents NumericHeight As New NumericUpDown With {.Minimum = 10, .Maximum = 5000}
    Private WithEvents NumericMargin As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents CheckBoxShowBoundingBox As New CheckBox With {.Text = "Show frame", .AutoSize = True}
    Private WithEvents CheckBoxFillBoundingBox As New CheckBox With {.Text = "Fill background", .AutoSize = True}
    Private DrawStyleControlBoundingBox As New DrawStyleControlWithOpacityTrack
    Private WithEvents NumericWidthPercItem As New NumericUpDown With {.Minimum = 1, .Maximum = 100}
    Private WithEvents NumericWidthPercContainer As New NumericUpDown With {.Minimum = 1, .Maximum = 100}
    Private WithEvents NumericWidthPercMeter As New NumericUpDown With {.Minimum = 1, .Maximum = 100}
    Private DrawStyleControlContainers As New DrawStyleControlWithOpacityTrack
    Private WithEvents NumericLightGainContainers As New NumericUpDown With {.Minimum = 0, .Maximum = 255}
    Private WithEvents NumericDarkGainContainers As New NumericUpDown With {.Minimum = 0, .Maximum = 255}
    Private WithEvents NumericOpacityKPI As New NumericUpDown With {.Minimum = 0, .Maximum = 100}
    Private WithEvents NumericLightGainKPI As New NumericUpDown With {.Minimum = 0, .Maximum = 255}
    Private WithEvents NumericDarkGainKPI As New NumericUpDown With {.Minimum = 0, .Maximum = 255}
    Private WithEvents CheckBoxStyleTacche1 As New CheckBox With {.Text = "Ticks start at the middle of the column", .AutoSize = True}
    Private WithEvents CheckBoxDisplayAutomaticTextLayers As New CheckBox With {.Text = "Show the automatic texts under the columns", .AutoSize = True}
    Private WithEvents NumericSharedAutomaticTextDistance As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        DrawStyleControlBoundingBox.ColorSelectedForEdit = ColorSelectedForEdit.BackColor
        DrawStyleControlContainers.ColorSelectedForEdit = ColorSelectedForEdit.BackColor
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, "Width", NumericWidth)
        AggiungiRiga(Tabella, "Height", NumericHeight)
        AggiungiRiga(Tabella, "Margins", NumericMargin)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowBoundingBox)
        AggiungiRiga(Tabella, String.Empty, CheckBoxFillBoundingBox)
        AggiungiRiga(Tabella, "Background color", DrawStyleControlBoundingBox)
        AggiungiRiga(Tabella, "Item width (% of slot)", NumericWidthPercItem)
        AggiungiRiga(Tabella, "Container width (% of item)", NumericWidthPercContainer)
        AggiungiRiga(Tabella, "Meter width (% of container)", NumericWidthPercMeter)
        AggiungiRiga(Tabella, "Container color", DrawStyleControlContainers)
        AggiungiRiga(Tabella, "Container light gain", NumericLightGainContainers)
        AggiungiRiga(Tabella, "Container dark gain", NumericDarkGainContainers)
        AggiungiRiga(Tabella, "Meter opacity (%)", NumericOpacityKPI)
        AggiungiRiga(Tabella, "Meter light gain", NumericLightGainKPI)
        AggiungiRiga(Tabella, "Meter dark gain", NumericDarkGainKPI)
        AggiungiRiga(Tabella, String.Empty, CheckBoxStyleTacche1)
        AggiungiRiga(Tabella, String.Empty, CheckBoxDisplayAutomaticTextLayers)
        AggiungiRiga(Tabella, "Distance of the texts", NumericSharedAutomaticTextDistance)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(480, 640)
        Text = "Linear Gauge Properties"
    End Sub

    Private Sub LinearGaugePropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim RuntimeLinks_LinearGauge2D As New RuntimeLinks_LinearGauge2D(LinearGauge2D.MultiGauge, LinearGauge2D.TreeNodesAssociated, LinearGauge2D.DrawStyle_Containers.TreeNodesAssociated_DrawStyle, LinearGauge2D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, LinearGauge2D, LinearGauge2D_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks_LinearGauge2D)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With DrawStyleControlBoundingBox
            .DrawStyle = LinearGauge2D.DrawStyleBoundingBox
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlContainers
            .DrawStyle = LinearGauge2D.DrawStyle_Containers
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With LinearGauge2D
            NumericWidth.Value = Limitato(NumericWidth, .BoundingBox.Width)
            NumericHeight.Value = Limitato(NumericHeight, .BoundingBox.Height)
            NumericMargin.Value = Limitato(NumericMargin, .BoundingBoxLeftMargin)
            CheckBoxShowBoundingBox.Checked = .ShowBoundingBox
            CheckBoxFillBoundingBox.Checked = .FillBoundingBox
            NumericWidthPercItem.Value = Limitato(NumericWidthPercItem, .WidthPerc_Item)
            NumericWidthPercContainer.Value = Limitato(NumericWidthPercContainer, .WidthPerc_Container)
            NumericWidthPercMeter.Value = Limitato(NumericWidthPercMeter, .WidthPerc_Meter)
            NumericLightGainContainers.Value = Limitato(NumericLightGainContainers, .LightGain_Containers)
            NumericDarkGainContainers.Value = Limitato(NumericDarkGainContainers, .DarkGain_Containers)
            NumericOpacityKPI.Value = Limitato(NumericOpacityKPI, .Opacity_KPI)
            NumericLightGainKPI.Value = Limitato(NumericLightGainKPI, .LightGain_KPI)
            NumericDarkGainKPI.Value = Limitato(NumericDarkGainKPI, .DarkGain_KPI)
            CheckBoxStyleTacche1.Checked = .StyleTacche1
            CheckBoxDisplayAutomaticTextLayers.Checked = .DisplayAutomaticTextLayers
            NumericSharedAutomaticTextDistance.Value = Limitato(NumericSharedAutomaticTextDistance, .SharedAutomaticTextDistance)
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericWidth.ValueChanged, NumericHeight.ValueChanged, NumericMargin.ValueChanged, _
            CheckBoxShowBoundingBox.CheckedChanged, CheckBoxFillBoundingBox.CheckedChanged, NumericWidthPercItem.ValueChanged, NumericWidthPercContainer.ValueChanged, _
            NumericWidthPercMeter.ValueChanged, NumericLightGainContainers.ValueChanged, NumericDarkGainContainers.ValueChanged, NumericOpacityKPI.ValueChanged, _
            NumericLightGainKPI.ValueChanged, NumericDarkGainKPI.ValueChanged, CheckBoxStyleTacche1.CheckedChanged, CheckBoxDisplayAutomaticTextLayers.CheckedChanged, _
            NumericSharedAutomaticTextDistance.ValueChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    ''' <summary>
    ''' The one margin value goes to all four margins.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()
        With LinearGauge2D
            .BoundingBox = New Rectangle(.BoundingBox.Location, New Size(CInt(NumericWidth.Value), CInt(NumericHeight.Value)))
            .BoundingBoxLeftMargin = CInt(NumericMargin.Value)
            .BoundingBoxRightMargin = .BoundingBoxLeftMargin
            .BoundingBoxTopMargin = .BoundingBoxLeftMargin
            .BoundingBoxBottomMargin = .BoundingBoxLeftMargin
            .ShowBoundingBox = CheckBoxShowBoundingBox.Checked
            .FillBoundingBox = CheckBoxFillBoundingBox.Checked
            .WidthPerc_Item = CInt(NumericWidthPercItem.Value)
            .WidthPerc_Container = CInt(NumericWidthPercContainer.Value)
            .WidthPerc_Meter = CInt(NumericWidthPercMeter.Value)
            .LightGain_Containers = CInt(NumericLightGainContainers.Value)
            .DarkGain_Containers = CInt(NumericDarkGainContainers.Value)
            .Opacity_KPI = CInt(NumericOpacityKPI.Value)
            .LightGain_KPI = CInt(NumericLightGainKPI.Value)
            .DarkGain_KPI = CInt(NumericDarkGainKPI.Value)
            .StyleTacche1 = CheckBoxStyleTacche1.Checked
            .DisplayAutomaticTextLayers = CheckBoxDisplayAutomaticTextLayers.Checked
            .SharedAutomaticTextDistance = CInt(NumericSharedAutomaticTextDistance.Value)
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        DrawStyleControlBoundingBox.Enabled = LinearGauge2D.FillBoundingBox
        NumericSharedAutomaticTextDistance.Enabled = LinearGauge2D.DisplayAutomaticTextLayers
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
    End Sub

End Class
