Imports AppBasics

''' <summary>
''' Properties of one design relationship, opened by a click on its line in the relationships
''' panel: the join operator, whether all rows of the PK or FK side are kept (outer join), and a
''' user expression replacing the default one. The designers can also remove it. Every change is
''' written into DBRelationship at once and reported through
''' DBRelationship_RemoteNotificationStatusChanged (sender: the relationship); the removal through
''' DBRelationship_Removed.
''' </summary>
Public Class DBRelationshipPropertiesForm
    Inherits System.Windows.Forms.Form

    Public DBRelationship As DBRelationship
    Public DBRelationship_RemoteNotificationStatusChanged As EventHandler
    Public DBRelationship_Removed As EventHandler
    Public UniverseOfDBItems As UniverseOfDBItems
    Public ModalitaPannelloRelazioni As PublicEnumerations.ModalitaPannelloRelazioni

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean

    Friend WithEvents TextBoxRelationship As System.Windows.Forms.TextBox
    Friend WithEvents LabelOperatore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOperatore As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxIncludeAllPK As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxIncludeAllFK As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUserExpression As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxUserExpression As System.Windows.Forms.TextBox
    Friend WithEvents LabelRules As System.Windows.Forms.Label
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.TextBoxRelationship = New System.Windows.Forms.TextBox
        Me.LabelOperatore = New System.Windows.Forms.Label
        Me.ComboBoxOperatore = New System.Windows.Forms.ComboBox
        Me.CheckBoxIncludeAllPK = New System.Windows.Forms.CheckBox
        Me.CheckBoxIncludeAllFK = New System.Windows.Forms.CheckBox
        Me.CheckBoxUserExpression = New System.Windows.Forms.CheckBox
        Me.TextBoxUserExpression = New System.Windows.Forms.TextBox
        Me.LabelRules = New System.Windows.Forms.Label
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()

        With Me.TextBoxRelationship
            .Location = New Point(12, 12)
            .Size = New Size(460, 20)
            .ReadOnly = True
        End With
        With Me.LabelOperatore
            .Location = New Point(12, 44)
            .Size = New Size(100, 20)
            .Text = "Join operator"
        End With
        With Me.ComboBoxOperatore
            .Location = New Point(115, 41)
            .Size = New Size(80, 21)
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.AddRange(New Object() {"=", "<>", "<", "<=", ">", ">="})
        End With
        With Me.CheckBoxIncludeAllPK
            .Location = New Point(12, 72)
            .Size = New Size(460, 22)
        End With
        With Me.CheckBoxIncludeAllFK
            .Location = New Point(12, 96)
            .Size = New Size(460, 22)
        End With
        With Me.CheckBoxUserExpression
            .Location = New Point(12, 126)
            .Size = New Size(460, 22)
            .Text = "Use this expression to join"
        End With
        With Me.TextBoxUserExpression
            .Location = New Point(12, 150)
            .Size = New Size(460, 50)
            .Multiline = True
            .ScrollBars = ScrollBars.Vertical
        End With
        With Me.LabelRules
            .Location = New Point(12, 208)
            .Size = New Size(460, 18)
        End With
        With Me.ButtonRemove
            .Location = New Point(12, 234)
            .Size = New Size(160, 26)
            .Text = "Remove relationship"
        End With
        With Me.ButtonClose
            .Location = New Point(387, 234)
            .Size = New Size(85, 26)
            .Text = "Close"
        End With
        Me.ToolStripProgressBar1.Size = New Size(100, 16)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Error.ForeColor = Color.Red
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})

        Me.ClientSize = New Size(484, 294)
        Me.Controls.AddRange(New Control() {Me.TextBoxRelationship, Me.LabelOperatore, Me.ComboBoxOperatore, Me.CheckBoxIncludeAllPK, Me.CheckBoxIncludeAllFK, Me.CheckBoxUserExpression, Me.TextBoxUserExpression, Me.LabelRules, Me.ButtonRemove, Me.ButtonClose, Me.StatusStrip1})
        Me.CancelButton = Me.ButtonClose
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DBRelationshipPropertiesForm"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Relationship"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub DBRelationshipPropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        ButtonRemove.Enabled = (ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.Query OrElse ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.LoadTask)
        ReLoadClassToInterface()
        Initialized = True
    End Sub

    Private Sub ReLoadClassToInterface()
        InteractiveControls_SR = True
        With DBRelationship
            TextBoxRelationship.Text = .RappresentazioneDBRelationship
            If Not ComboBoxOperatore.Items.Contains(.OperatoreUsato) Then ComboBoxOperatore.Items.Add(.OperatoreUsato)
            ComboBoxOperatore.SelectedItem = .OperatoreUsato
            CheckBoxIncludeAllPK.Text = "Keep all rows of " & .DBFieldPK.DBObject.NameSchemaObject & " (primary key side)"
            CheckBoxIncludeAllFK.Text = "Keep all rows of " & .DBFieldFK.DBObject.NameSchemaObject & " (foreign key side)"
            CheckBoxIncludeAllPK.Checked = .IncludeAllPKInJoin
            CheckBoxIncludeAllFK.Checked = .IncludeAllFKInJoin
            CheckBoxUserExpression.Checked = .UtilizzaUserExpression
            TextBoxUserExpression.Text = .FinalExpression
            LabelRules.Text = "On update: " & .ReadUpdateRule & "    On delete: " & .ReadDeleteRule
        End With
        Display_InternalProcessing_NoEventRaising()
        InteractiveControls_SR = False
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        TextBoxUserExpression.ReadOnly = Not CheckBoxUserExpression.Checked
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxOperatore.SelectedIndexChanged, CheckBoxIncludeAllPK.CheckedChanged, CheckBoxIncludeAllFK.CheckedChanged, CheckBoxUserExpression.CheckedChanged, TextBoxUserExpression.Leave
        If Not Initialized OrElse InteractiveControls_SR Then Exit Sub
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf SaveAllStuff_InteractionRealTime, Initialized)
    End Sub

    ''' <summary>
    ''' The outer join flags are also copied to the other relationships between the same two
    ''' objects, since a join between two objects is either outer or not.
    ''' </summary>
    Public Sub SaveAllStuff_InteractionRealTime()
        InteractiveControls_SR = True
        Try
            With DBRelationship
                Dim FlagsCambiati As Boolean = (.IncludeAllPKInJoin <> CheckBoxIncludeAllPK.Checked OrElse .IncludeAllFKInJoin <> CheckBoxIncludeAllFK.Checked)
                If ComboBoxOperatore.SelectedItem IsNot Nothing Then .OperatoreUsato = CStr(ComboBoxOperatore.SelectedItem)
                .IncludeAllPKInJoin = CheckBoxIncludeAllPK.Checked
                .IncludeAllFKInJoin = CheckBoxIncludeAllFK.Checked
                .UtilizzaUserExpression = CheckBoxUserExpression.Checked
                If .UtilizzaUserExpression Then
                    .UserExpression = TextBoxUserExpression.Text
                End If
                TextBoxUserExpression.Text = .FinalExpression
                If FlagsCambiati AndAlso UniverseOfDBItems IsNot Nothing Then .RiallineamentoAltreRelationshipsParallele(MessagingSystemForWinforms, UniverseOfDBItems.DBRelationships)
                .StatusChanged = True
            End With
            Display_InternalProcessing_NoEventRaising()
        Finally
            InteractiveControls_SR = False
        End Try
        If DBRelationship_RemoteNotificationStatusChanged IsNot Nothing Then DBRelationship_RemoteNotificationStatusChanged.Invoke(DBRelationship, EventArgs.Empty)
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If Not Initialized Then Exit Sub
        If MsgBox("The relationship " & DBRelationship.RappresentazioneDBRelationship & " will be removed from the design (this will not affect the database). Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        If DBRelationship_Removed IsNot Nothing Then DBRelationship_Removed.Invoke(DBRelationship, EventArgs.Empty)
        Me.Close()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
