Imports AppBasics

''' <summary>
''' Editor of one label of a multichart: whether it is shown, the text the charts use for it and its
''' colour. The settings belong to the row block or to the measure the label stands for, so every
''' label of that block or measure changes with it. Changes are applied at once and notified through
''' LabelChart_RemoteNotificationStatusChanged.
''' </summary>
Public Class LabelChart_EditForm
    Inherits System.Windows.Forms.Form

    Public LabelChart As LabelChart
    Public LabelChart_RemoteNotificationStatusChanged As EventHandler
    Private InteractiveControls_SR As Boolean

    Private LabelDefaultName As New Label With {.AutoSize = True}
    Private WithEvents CheckBoxShowLabelChart As New CheckBox With {.Text = "Show in the chart", .AutoSize = True}
    Private WithEvents TextBoxCustomString As New TextBox With {.Width = 260}
    Private WithEvents ButtonDefaultString As New Button With {.Text = "Use the default text", .AutoSize = True}
    Private WithEvents ButtonColore As New Button With {.Text = "Color...", .AutoSize = True}
    Private WithEvents ButtonClose As New Button With {.Text = "Close"}

    Public Sub New()
        Dim Tabella As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
        AggiungiRiga(Tabella, "Label of", LabelDefaultName)
        AggiungiRiga(Tabella, String.Empty, CheckBoxShowLabelChart)
        AggiungiRiga(Tabella, "Text in the chart", TextBoxCustomString)
        AggiungiRiga(Tabella, String.Empty, ButtonDefaultString)
        AggiungiRiga(Tabella, "Color", ButtonColore)
        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.Add(ButtonClose)
        Controls.Add(Tabella)
        Controls.Add(PannelloBottoni)
        AcceptButton = ButtonClose
        CancelButton = ButtonClose
        ClientSize = New Size(420, 210)
        Text = "Chart Label"
    End Sub

    Private Sub LabelChart_EditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadClassToInterface()
    End Sub

    Private Sub LoadClassToInterface()
        InteractiveControls_SR = True
        With LabelChart
            LabelDefaultName.Text = .DefaultName()
            Me.Text = "Chart Label [" & .DefaultName() & "]"
            CheckBoxShowLabelChart.Checked = .ShowLabelChart
            TextBoxCustomString.Text = .GetSettingsForLabelChart.CustomStringInChart
            ButtonColore.BackColor = Color.FromArgb(255, .GetSettingsForLabelChart.DrawStyle.BackColor)
        End With
        InteractiveControls_SR = False
    End Sub

    Private Sub LabelChartCambiata()
        LabelChart.StatusChanged = True
        If LabelChart_RemoteNotificationStatusChanged IsNot Nothing Then LabelChart_RemoteNotificationStatusChanged.Invoke(LabelChart, EventArgs.Empty)
    End Sub

    Private Sub CheckBoxShowLabelChart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxShowLabelChart.CheckedChanged
        If InteractiveControls_SR Then Exit Sub
        LabelChart.ShowLabelChart = CheckBoxShowLabelChart.Checked
        LabelChartCambiata()
    End Sub

    Private Sub TextBoxCustomString_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCustomString.TextChanged
        If InteractiveControls_SR Then Exit Sub
        LabelChart.GetSettingsForLabelChart.CustomStringInChart = TextBoxCustomString.Text
        LabelChartCambiata()
    End Sub

    Private Sub ButtonDefaultString_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDefaultString.Click
        TextBoxCustomString.Text = LabelChart.DefaultName()
    End Sub

    Private Sub ButtonColore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonColore.Click
        With LabelChart.GetSettingsForLabelChart.DrawStyle
            Using ColorDialog1 As New ColorDialog With {.Color = ButtonColore.BackColor, .FullOpen = True}
                If ColorDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                .BackColor = ColorDialog1.Color
            End Using
            .RecomputeFormatFlags_CreateBrushesAndPens()
            ButtonColore.BackColor = Color.FromArgb(255, .BackColor)
        End With
        LabelChartCambiata()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
