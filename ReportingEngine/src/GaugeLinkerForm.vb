Imports AppBasics

''' <summary>
''' Opened when a gauge is dropped on a measure or grid function cell: shows the cell and lets the
''' user pick which scale of the gauge, among those not yet linked, follows it. OK links the cell to
''' the chosen scale (its range is computed again from the cell), invalidates the gauge image and
''' notifies the change through MultiGauge_RemoteNotificationStatusChanged.
''' </summary>
Public Class GaugeLinkerForm
    Inherits System.Windows.Forms.Form

    Public MultiGauge As MultiGauge
    Public MultiGauge_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction
    Public LinkedCellInfo As LinkedCellInfo
    Public Cell_Associated As Cell
    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    Private TextBoxCella As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
    Private WithEvents ListBoxScale As New ListBox With {.Dock = DockStyle.Fill, .FormattingEnabled = True}
    Private WithEvents ButtonOk As New Button With {.Text = "Link"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Public Sub New()
        Dim GroupBoxCella As New GroupBox With {.Text = "Cell", .Dock = DockStyle.Fill}
        GroupBoxCella.Controls.Add(TextBoxCella)
        Dim GroupBoxScale As New GroupBox With {.Text = "Scale that will follow the cell", .Dock = DockStyle.Fill}
        GroupBoxScale.Controls.Add(ListBoxScale)
        Dim Divisore As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
        Divisore.Panel1.Controls.Add(GroupBoxCella)
        Divisore.Panel2.Controls.Add(GroupBoxScale)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Divisore)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(420, 420)
        Text = "Link a scale of the gauge to the cell"
    End Sub

    Private Sub GaugeLinkerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Text = "Link a scale of """ & MultiGauge.UserName_ObjectInReportDocument & """ to the cell"
            TextBoxCella.Text = Cell_Associated.CreaCellInformation(MessagingSystemForWinforms).ToString
            For Each Scala As ScalaGraduata In MultiGauge.ScaleGraduateSenzaLinkedCellInfo
                ListBoxScale.Items.Add(Scala)
            Next
            If ListBoxScale.Items.Count > 0 Then ListBoxScale.SelectedIndex = 0
            ButtonOk.Enabled = (ListBoxScale.Items.Count > 0)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ListBoxScale_Format(ByVal sender As Object, ByVal e As System.Windows.Forms.ListControlConvertEventArgs) Handles ListBoxScale.Format
        e.Value = DirectCast(e.ListItem, ScalaGraduata).Name_Layer
    End Sub

    Private Sub ListBoxScale_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxScale.DoubleClick
        If ListBoxScale.SelectedItem IsNot Nothing Then ButtonOk.PerformClick()
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonOk_Click_IC)
    End Sub

    Private Sub ButtonOk_Click_IC()
        If ListBoxScale.SelectedItem Is Nothing Then
            MessagingSystemForWinforms.StoreMultiLineInfoText("Select the scale that will follow the cell")
            Exit Sub
        End If
        Dim Scala As ScalaGraduata = DirectCast(ListBoxScale.SelectedItem, ScalaGraduata)
        LinkedCellInfo.AssociateToScala(Scala)
        ' The range is worked out again from the newly linked cell on the next drawing.
        Scala.MinMaxComputedOnce = False
        Scala.StatusChanged = True
        MultiGauge.StatusChanged = True
        MultiGauge.Bitmap_Invalidate()
        If MultiGauge.MultigaugeEditorForm IsNot Nothing AndAlso Not MultiGauge.MultigaugeEditorForm.IsDisposed Then MultiGauge.MultigaugeEditorForm.TracciaGrafico()
        If MultiGauge_RemoteNotificationStatusChanged IsNot Nothing Then MultiGauge_RemoteNotificationStatusChanged.Invoke(MultiGauge, PublicEnumerations.RemoteRealTimeEffectType.RefreshWanted)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

End Class
