Imports AppBasics

''' <summary>
''' Editor of a field stack: its names and the measures shown together in it, in the order they
''' were checked. Changes are stored at once and reported through
''' FieldStack_RemoteNotificationStatusChanged; closing without OK undoes them.
''' </summary>
Public Class ValueStackDefinerForm
    Inherits System.Windows.Forms.Form

    Public FieldStack As FieldStack
    Public FieldStack_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean
    ''' <summary>
    ''' The measures listed in CheckedListBoxMeasures, in the same order.
    ''' </summary>
    Private Misure As New List(Of ReportField)

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxHeaderName As New TextBox
    Private WithEvents CheckedListBoxMeasures As New CheckedListBox

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Field stack"
        ClientSize = New Size(400, 400)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Name", 12, 15)
        TextBoxUserName.SetBounds(100, 12, 285, 20)
        AggiungiEtichetta(Me, "Header", 12, 41)
        TextBoxHeaderName.SetBounds(100, 38, 285, 20)
        AggiungiEtichetta(Me, "Measures in the stack", 12, 68)
        With CheckedListBoxMeasures
            .SetBounds(12, 86, 373, 240)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .CheckOnClick = True
        End With
        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(229, 338)
        ButtonOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(310, 338)
        ButtonCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {TextBoxUserName, TextBoxHeaderName, CheckedListBoxMeasures, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub ValueStackDefinerForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, FieldStack, FieldStack_RemoteNotificationStatusChanged,
                                                                    AddressOf LoadClassToInterface,
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                    FieldStack.CreateRuntimeLinksForChilds_ReportField(PublicEnumerations.ChildRuntimeLinksCreationMode.FromExistingRuntimeLinksFromParent, Nothing))
            Text &= " [" & FieldStack.UserName & "]"
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' The members come first, in the stack's order, then the other measures of the grid.
    ''' </summary>
    Private Sub LoadClassToInterface()
        With FieldStack
            TextBoxUserName.Text = .UserName
            TextBoxHeaderName.Text = .HeaderName
            Misure.Clear()
            CheckedListBoxMeasures.Items.Clear()
            For Each Membro As ReportField In .OggettiFieldReport.OrderedSequence
                Misure.Add(Membro)
                CheckedListBoxMeasures.Items.Add(Membro.UserName, True)
            Next
            For Each Campo As ReportField In .ReportGridVisual.ReportGridEngine.OggettiFieldReport.Values
                If Campo.TipoReportField = PublicEnumerations.TipoReportField.Measure AndAlso Not Misure.Contains(Campo) Then
                    Misure.Add(Campo)
                    CheckedListBoxMeasures.Items.Add(Campo.UserName, False)
                End If
            Next
        End With
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        FieldStack.HeaderName = TextBoxHeaderName.Text
    End Sub

    ''' <summary>
    ''' A name already used by another field of the grid is refused, because grid functions find
    ''' fields by name.
    ''' </summary>
    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        Dim NuovoNome As String = TextBoxUserName.Text.Trim
        If NuovoNome = FieldStack.UserName Then Exit Sub
        Dim Nomi As DictionaryX(Of String, ReportField) = FieldStack.ReportGridVisual.ReportGridEngine.ListaCorrenteUserNamesOggetti()
        If NuovoNome = String.Empty OrElse (Nomi.ContainsKey(NuovoNome) AndAlso Nomi(NuovoNome) IsNot FieldStack) Then
            MessagingSystemForWinforms.StoreMultilineErrorText("""" & NuovoNome & """: the name is empty or used by another field")
            TextBoxUserName.Text = FieldStack.UserName
            Exit Sub
        End If
        FieldStack.UserName = NuovoNome
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' A checked measure joins the stack at its end; an unchecked one leaves it.
    ''' </summary>
    Private Sub CheckedListBoxMeasures_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles CheckedListBoxMeasures.ItemCheck
        If InteractiveInterfaceInfo Is Nothing OrElse InteractiveInterfaceInfo.InteractiveControls_SR Then Exit Sub
        Dim Misura As ReportField = Misure(e.Index)
        With FieldStack.OggettiFieldReport
            If e.NewValue = CheckState.Checked Then
                If Not .ContainsKey(Misura.KeyName) Then .AddSeq(Misura.KeyName)
            Else
                If .ContainsKey(Misura.KeyName) Then .Remove(Misura.KeyName)
            End If
        End With
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxHeaderName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Validate()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub

    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
End Class
