Imports AppBasics

''' <summary>
''' Window of the grid designer ("Slice and Dice") of one report grid: it hosts a
''' ReportGridDesignerControl showing the grid's placement of fields. While the window is open the
''' grid takes its placement from it when regenerated; on closing the placement shown is stored
''' back into the grid.
''' </summary>
Public Class SliceAndDiceForm
    Inherits System.Windows.Forms.Form

    Public WithEvents ReportGridDesignerControl1 As ReportGridDesignerControl
    Public ReportGridVisual As ReportGridVisual
    Public ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private StatusStrip1 As StatusStrip
    Private ToolStripStatusLabel_Status As ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As ToolStripStatusLabel
    Private ToolStripProgressBar1 As ToolStripProgressBar
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Public Sub New()
        ReportGridDesignerControl1 = New ReportGridDesignerControl
        StatusStrip1 = New StatusStrip
        ToolStripStatusLabel_Status = New ToolStripStatusLabel
        ToolStripStatusLabel_Error = New ToolStripStatusLabel
        ToolStripProgressBar1 = New ToolStripProgressBar
        SuspendLayout()
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel_Status, ToolStripProgressBar1, ToolStripStatusLabel_Error})
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        ReportGridDesignerControl1.Dock = DockStyle.Fill
        Controls.Add(ReportGridDesignerControl1)
        Controls.Add(StatusStrip1)
        ClientSize = New Size(Math.Max(800, ReportGridDesignerControl1.Width), Math.Max(600, ReportGridDesignerControl1.Height + StatusStrip1.Height))
        StartPosition = FormStartPosition.CenterParent
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Private Sub SliceAndDiceForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Text = "Slice and Dice: " & ReportGridVisual.UserName_ObjectInReportDocument
            With ReportGridDesignerControl1
                .ProjectSettings = If(ReportGridVisual.ReportDocument.ReportDesignerForm IsNot Nothing, ReportGridVisual.ReportDocument.ReportDesignerForm.ProjectSettings, Nothing)
                .ObjectInReportDocument_RemoteNotificationStatusChanged = ObjectInReportDocument_RemoteNotificationStatusChanged
                .Initialize_ReportGridDesignerControl(MessagingSystemForWinforms, ReportGridVisual)
            End With
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Only a window that loaded the grid's placement stores it back; the grid is then generated
    ''' again and the page redrawn, unless the report designer that owns the window is closing or
    ''' nothing is placed.
    ''' </summary>
    Private Sub SliceAndDiceForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ReportGridVisual.ReportGridEngine.AcquisisciSerializzabiliDaInterfaccia(MessagingSystemForWinforms, ReportGridDesignerControl1)
            If e.CloseReason <> CloseReason.FormOwnerClosing AndAlso ReportGridVisual.ReportGridEngine.OggettiFieldReportUsati.Count > 0 Then ReportGridDesignerControl1.Rigenera()
            ReportGridVisual.StatusChanged = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

End Class
