Imports AppBasics

''' <summary>
''' Editor of the frame the layers of a needle gauge are drawn in: gauge size, the margins every
''' layer keeps from the edge, frame and background fill. Every change is stored at once and
''' notified through NeedleGauge2D_RemoteNotificationStatusChanged; closing without OK restores the
''' gauge as it was when the form opened.
''' </summary>
Public Class LayerDesignerForm
    Inherits System.Windows.Forms.Form

    Public NeedleGauge2D As NeedleGauge2D
    Public NeedleGauge2D_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents NumericWidth As New NumericUpDown With {.Minimum = 10, .Maximum = 5000}
    Private WithEvents NumericHeight As New NumericUpDown With {.Minimum = 10, .Maximum = 5000}
    Private WithEvents NumericLeftMargin As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents NumericRightMargin As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents NumericTopMargin As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents NumericBottomMargin As New NumericUpDown With {.Minimum = 0, .Maximum = 500}
    Private WithEvents CheckBoxShowBoundingBox As New CheckBox With {.Text = "Show frame", .AutoSize = True}
    Private WithEvents CheckBoxFillBoundingBox As New CheckBox With {.Text = "Fill background", .AutoSize = True}
    Private DrawStyleControlBoundingBox As New DrawStyleControlWithOpacityTrack
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        DrawStyleControlBoundingBox.ColorSelectedForEdit = ColorSelectedForEdit.BackColor
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, "Width", NumericWidth)
        AggiungiRiga(Tabella, "Height", NumericHeight)
        AggiungiRiga(Tabella, "Left margin", NumericLeftMargin)
        AggiungiRiga(Tabella, "Right margin", NumericRightMargin)
        AggiungiRiga(Tabella, "Top margin", NumericTopMargin)
        AggiungiRiga(Tabella, "Bottom margin", NumericBottomMargin)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowBoundingBox)
        AggiungiRiga(Tabella, String.Empty, CheckBoxFillBoundingBox)
        AggiungiRiga(Tabella, "Background color", DrawStyleControlBoundingBox)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(400, 400)
        Text = "Gauge Frame"
    End Sub

    Private Sub LayerDesignerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim RuntimeLinks_NeedleGauge2D As New RuntimeLinks_NeedleGauge2D(NeedleGauge2D.MultiGauge, NeedleGauge2D.TreeNodesAssociated, NeedleGauge2D.DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, NeedleGauge2D, NeedleGauge2D_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks_NeedleGauge2D)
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
            .DrawStyle = NeedleGauge2D.DrawStyleBoundingBox
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With NeedleGauge2D
            NumericWidth.Value = Limitato(NumericWidth, .BoundingBox.Width)
            NumericHeight.Value = Limitato(NumericHeight, .BoundingBox.Height)
            NumericLeftMargin.Value = Limitato(NumericLeftMargin, .BoundingBoxLeftMargin)
            NumericRightMargin.Value = Limitato(NumericRightMargin, .BoundingBoxRightMargin)
            NumericTopMargin.Value = Limitato(NumericTopMargin, .BoundingBoxTopMargin)
            NumericBottomMargin.Value = Limitato(NumericBottomMargin, .BoundingBoxBottomMargin)
            CheckBoxShowBoundingBox.Checked = .ShowBoundingBox
            CheckBoxFillBoundingBox.Checked = .FillBoundingBox
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericWidth.ValueChanged, NumericHeight.ValueChanged, _
            NumericLeftMargin.ValueChanged, NumericRightMargin.ValueChanged, NumericTopMargin.ValueChanged, NumericBottomMargin.ValueChanged, _
            CheckBoxShowBoundingBox.CheckedChanged, CheckBoxFillBoundingBox.CheckedChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With NeedleGauge2D
            .BoundingBox = New Rectangle(.BoundingBox.Location, New Size(CInt(NumericWidth.Value), CInt(NumericHeight.Value)))
            .BoundingBoxLeftMargin = CInt(NumericLeftMargin.Value)
            .BoundingBoxRightMargin = CInt(NumericRightMargin.Value)
            .BoundingBoxTopMargin = CInt(NumericTopMargin.Value)
            .BoundingBoxBottomMargin = CInt(NumericBottomMargin.Value)
            .ShowBoundingBox = CheckBoxShowBoundingBox.Checked
            .FillBoundingBox = CheckBoxFillBoundingBox.Checked
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        DrawStyleControlBoundingBox.Enabled = NeedleGauge2D.FillBoundingBox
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
