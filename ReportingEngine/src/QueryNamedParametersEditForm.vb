Imports AppBasics

''' <summary>
''' Edits the named parameters of a query (DBQuery.QueryParameters): each name found in the query
''' text is replaced by the parameter's value before the query runs; the value is the default, or the
''' one asked to the user each time when "ask" is set. Substitution can be disabled for the whole
''' query. Every change is written into DBQuery at once and reported through
''' DBQuery_RemoteNotificationStatusChanged.
''' </summary>
Public Class QueryNamedParametersEditForm
    Inherits System.Windows.Forms.Form

    Public DBQuery As DBQuery
    Public DBQuery_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private Initialized As Boolean
    ''' <summary>
    ''' Raised while the controls are filled from the parameters, so that is not taken as an edit.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    Friend WithEvents ListBoxParameters As System.Windows.Forms.ListBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents LabelDefault As System.Windows.Forms.Label
    Friend WithEvents TextBoxDefault As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxAskMeTheValue As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLastAsked As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDisableSubstitution As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ListBoxParameters = New System.Windows.Forms.ListBox
        Me.LabelName = New System.Windows.Forms.Label
        Me.TextBoxName = New System.Windows.Forms.TextBox
        Me.LabelDefault = New System.Windows.Forms.Label
        Me.TextBoxDefault = New System.Windows.Forms.TextBox
        Me.CheckBoxAskMeTheValue = New System.Windows.Forms.CheckBox
        Me.LabelLastAsked = New System.Windows.Forms.Label
        Me.CheckBoxDisableSubstitution = New System.Windows.Forms.CheckBox
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.SuspendLayout()

        With Me.ListBoxParameters
            .Location = New Point(12, 12)
            .Size = New Size(180, 186)
            .IntegralHeight = False
        End With
        With Me.ButtonAdd
            .Location = New Point(12, 204)
            .Size = New Size(87, 26)
            .Text = "Add"
        End With
        With Me.ButtonRemove
            .Location = New Point(105, 204)
            .Size = New Size(87, 26)
            .Text = "Remove"
        End With
        With Me.LabelName
            .Location = New Point(205, 12)
            .Size = New Size(300, 18)
            .Text = "Name (replaced in the query text)"
        End With
        With Me.TextBoxName
            .Location = New Point(205, 32)
            .Size = New Size(300, 20)
        End With
        With Me.LabelDefault
            .Location = New Point(205, 62)
            .Size = New Size(300, 18)
            .Text = "Default value"
        End With
        With Me.TextBoxDefault
            .Location = New Point(205, 82)
            .Size = New Size(300, 20)
        End With
        With Me.CheckBoxAskMeTheValue
            .Location = New Point(205, 112)
            .Size = New Size(300, 22)
            .Text = "Ask me the value each time the query runs"
        End With
        With Me.LabelLastAsked
            .Location = New Point(205, 140)
            .Size = New Size(300, 18)
        End With
        With Me.CheckBoxDisableSubstitution
            .Location = New Point(205, 170)
            .Size = New Size(300, 22)
            .Text = "Disable the substitution of all parameters"
        End With
        With Me.ButtonClose
            .Location = New Point(420, 204)
            .Size = New Size(85, 26)
            .Text = "Close"
        End With

        Me.ClientSize = New Size(517, 242)
        Me.Controls.AddRange(New Control() {Me.ListBoxParameters, Me.ButtonAdd, Me.ButtonRemove, Me.LabelName, Me.TextBoxName, Me.LabelDefault, Me.TextBoxDefault, Me.CheckBoxAskMeTheValue, Me.LabelLastAsked, Me.CheckBoxDisableSubstitution, Me.ButtonClose})
        Me.CancelButton = Me.ButtonClose
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QueryNamedParametersEditForm"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Query named parameters"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub QueryNamedParametersEditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        InteractiveControls_SR = True
        CheckBoxDisableSubstitution.Checked = DBQuery.DisableQueryParametersSubstitution
        InteractiveControls_SR = False
        RicaricaLista(0)
        Initialized = True
    End Sub

    Private Sub RicaricaLista(ByVal IndiceDaSelezionare As Integer)
        InteractiveControls_SR = True
        ListBoxParameters.Items.Clear()
        If DBQuery.QueryParameters IsNot Nothing Then
            For Each QueryParameter As QueryParameter In DBQuery.QueryParameters
                ListBoxParameters.Items.Add(QueryParameter.Name_QueryParameter)
            Next
        End If
        InteractiveControls_SR = False
        If ListBoxParameters.Items.Count > 0 Then
            ListBoxParameters.SelectedIndex = Math.Min(Math.Max(IndiceDaSelezionare, 0), ListBoxParameters.Items.Count - 1)
        End If
        ReLoadClassToInterface()
    End Sub

    Private Function ParametroCorrente() As QueryParameter
        If DBQuery.QueryParameters Is Nothing OrElse ListBoxParameters.SelectedIndex < 0 OrElse ListBoxParameters.SelectedIndex >= DBQuery.QueryParameters.Count Then Return Nothing
        Return DBQuery.QueryParameters(ListBoxParameters.SelectedIndex)
    End Function

    Private Sub ReLoadClassToInterface()
        InteractiveControls_SR = True
        Dim QueryParameter As QueryParameter = ParametroCorrente()
        Dim Presente As Boolean = (QueryParameter IsNot Nothing)
        TextBoxName.Enabled = Presente
        TextBoxDefault.Enabled = Presente
        CheckBoxAskMeTheValue.Enabled = Presente
        ButtonRemove.Enabled = Presente
        If Presente Then
            TextBoxName.Text = QueryParameter.Name_QueryParameter
            TextBoxDefault.Text = QueryParameter.Value_Default
            CheckBoxAskMeTheValue.Checked = QueryParameter.AskMeTheValue
            LabelLastAsked.Text = "Last value asked: " & QueryParameter.Value_LastAsked
        Else
            TextBoxName.Text = String.Empty
            TextBoxDefault.Text = String.Empty
            CheckBoxAskMeTheValue.Checked = False
            LabelLastAsked.Text = String.Empty
        End If
        InteractiveControls_SR = False
    End Sub

    Private Sub SegnalaModificato()
        DBQuery.StatusChanged = True
        DBQuery.DateLastModified = Now
        If DBQuery_RemoteNotificationStatusChanged IsNot Nothing Then DBQuery_RemoteNotificationStatusChanged.Invoke(DBQuery, PublicEnumerations.RemoteRealTimeEffectType.RefreshNotWanted)
    End Sub

    Private Sub ListBoxParameters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxParameters.SelectedIndexChanged
        If InteractiveControls_SR Then Exit Sub
        ReLoadClassToInterface()
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxName.TextChanged, TextBoxDefault.TextChanged, CheckBoxAskMeTheValue.CheckedChanged
        If Not Initialized OrElse InteractiveControls_SR Then Exit Sub
        Dim QueryParameter As QueryParameter = ParametroCorrente()
        If QueryParameter Is Nothing Then Exit Sub
        With QueryParameter
            .Name_QueryParameter = TextBoxName.Text
            .Value_Default = TextBoxDefault.Text
            .AskMeTheValue = CheckBoxAskMeTheValue.Checked
            .StatusChanged = True
        End With
        InteractiveControls_SR = True
        ListBoxParameters.Items(ListBoxParameters.SelectedIndex) = QueryParameter.Name_QueryParameter
        InteractiveControls_SR = False
        SegnalaModificato()
    End Sub

    Private Sub CheckBoxDisableSubstitution_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxDisableSubstitution.CheckedChanged
        If Not Initialized OrElse InteractiveControls_SR Then Exit Sub
        DBQuery.DisableQueryParametersSubstitution = CheckBoxDisableSubstitution.Checked
        SegnalaModificato()
    End Sub

    ''' <summary>
    ''' A new parameter gets the first free name @Parameter1, @Parameter2 ...
    ''' </summary>
    Private Sub ButtonAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        If DBQuery.QueryParameters Is Nothing Then DBQuery.QueryParameters = New ListX(Of QueryParameter)
        Dim NomiPresenti As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each QueryParameter As QueryParameter In DBQuery.QueryParameters
            If QueryParameter.Name_QueryParameter IsNot Nothing AndAlso Not NomiPresenti.ContainsKey(QueryParameter.Name_QueryParameter) Then NomiPresenti.Add(QueryParameter.Name_QueryParameter, False)
        Next
        Dim Numero As Integer = 1
        Do While NomiPresenti.ContainsKey("@Parameter" & Numero)
            Numero += 1
        Loop
        DBQuery.QueryParameters.Add(New QueryParameter With {.Name_QueryParameter = "@Parameter" & Numero})
        RicaricaLista(DBQuery.QueryParameters.Count - 1)
        SegnalaModificato()
        TextBoxName.Focus()
        TextBoxName.SelectAll()
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        Dim QueryParameter As QueryParameter = ParametroCorrente()
        If QueryParameter Is Nothing Then Exit Sub
        If MsgBox("The parameter " & QueryParameter.Name_QueryParameter & " will be removed. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        Dim Indice As Integer = ListBoxParameters.SelectedIndex
        DBQuery.QueryParameters.RemoveAt(Indice)
        RicaricaLista(Indice)
        SegnalaModificato()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
