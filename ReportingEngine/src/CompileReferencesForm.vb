Imports AppBasics

''' <summary>
''' Edits how a custom transform is compiled (CompileOptions): the Imports block put before the
''' user's code and the assemblies it references. Every change is written into CompileOptions at
''' once and reported through CompileOptions_RemoteNotificationStatusChanged.
''' </summary>
Public Class CompileReferencesForm
    Inherits System.Windows.Forms.Form

    Public CompileOptions As CompileOptions
    Public CompileOptions_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private Initialized As Boolean

    Friend WithEvents LabelImports As System.Windows.Forms.Label
    Friend WithEvents TextBoxImports As System.Windows.Forms.TextBox
    Friend WithEvents LabelReferences As System.Windows.Forms.Label
    Friend WithEvents ListBoxReferences As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxNewReference As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelImports = New System.Windows.Forms.Label
        Me.TextBoxImports = New System.Windows.Forms.TextBox
        Me.LabelReferences = New System.Windows.Forms.Label
        Me.ListBoxReferences = New System.Windows.Forms.ListBox
        Me.TextBoxNewReference = New System.Windows.Forms.TextBox
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.ButtonBrowse = New System.Windows.Forms.Button
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.SuspendLayout()

        With Me.LabelImports
            .Location = New Point(12, 10)
            .Size = New Size(460, 18)
            .Text = "Imports"
        End With
        With Me.TextBoxImports
            .Location = New Point(12, 30)
            .Size = New Size(460, 150)
            .Multiline = True
            .ScrollBars = ScrollBars.Both
            .WordWrap = False
            .Font = New Font(FontFamily.GenericMonospace, 9)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        End With
        With Me.LabelReferences
            .Location = New Point(12, 190)
            .Size = New Size(460, 18)
            .Text = "Referenced assemblies"
        End With
        With Me.ListBoxReferences
            .Location = New Point(12, 210)
            .Size = New Size(460, 130)
            .IntegralHeight = False
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        End With
        With Me.TextBoxNewReference
            .Location = New Point(12, 348)
            .Size = New Size(250, 20)
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        End With
        With Me.ButtonAdd
            .Location = New Point(268, 345)
            .Size = New Size(64, 26)
            .Text = "Add"
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With
        With Me.ButtonBrowse
            .Location = New Point(338, 345)
            .Size = New Size(64, 26)
            .Text = "Browse"
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With
        With Me.ButtonRemove
            .Location = New Point(408, 345)
            .Size = New Size(64, 26)
            .Text = "Remove"
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With
        With Me.ButtonClose
            .Location = New Point(387, 380)
            .Size = New Size(85, 26)
            .Text = "Close"
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With

        Me.ClientSize = New Size(484, 416)
        Me.Controls.AddRange(New Control() {Me.LabelImports, Me.TextBoxImports, Me.LabelReferences, Me.ListBoxReferences, Me.TextBoxNewReference, Me.ButtonAdd, Me.ButtonBrowse, Me.ButtonRemove, Me.ButtonClose})
        Me.CancelButton = Me.ButtonClose
        Me.MinimumSize = New Size(400, 380)
        Me.Name = "CompileReferencesForm"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Compile options of the custom transform"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub CompileReferencesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBoxImports.Text = CompileOptions.CompileImports
        RicaricaReferences()
        Initialized = True
    End Sub

    Private Sub RicaricaReferences()
        ListBoxReferences.Items.Clear()
        For Each Reference As String In CompileOptions.References
            ListBoxReferences.Items.Add(Reference)
        Next
    End Sub

    Private Sub SegnalaModificato()
        CompileOptions.StatusChanged = True
        If CompileOptions_RemoteNotificationStatusChanged IsNot Nothing Then CompileOptions_RemoteNotificationStatusChanged.Invoke(CompileOptions, PublicEnumerations.RemoteRealTimeEffectType.RefreshNotWanted)
    End Sub

    Private Sub TextBoxImports_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxImports.Leave
        If Not Initialized Then Exit Sub
        If TextBoxImports.Text = CompileOptions.CompileImports Then Exit Sub
        CompileOptions.CompileImports = TextBoxImports.Text
        SegnalaModificato()
    End Sub

    Private Sub AggiungiReference(ByVal Reference As String)
        Reference = Reference.Trim
        If Reference = String.Empty Then Exit Sub
        For Each Esistente As String In CompileOptions.References
            If StringComparer.InvariantCultureIgnoreCase.Compare(Esistente, Reference) = 0 Then Exit Sub
        Next
        CompileOptions.References.Add(Reference)
        RicaricaReferences()
        SegnalaModificato()
    End Sub

    Private Sub ButtonAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        If Not Initialized Then Exit Sub
        AggiungiReference(TextBoxNewReference.Text)
        TextBoxNewReference.Clear()
    End Sub

    Private Sub ButtonBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        If Not Initialized Then Exit Sub
        Using OpenFileDialog As New OpenFileDialog
            OpenFileDialog.Filter = "Assemblies (*.dll)|*.dll|All files (*.*)|*.*"
            If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then AggiungiReference(OpenFileDialog.FileName)
        End Using
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If Not Initialized OrElse ListBoxReferences.SelectedIndex < 0 Then Exit Sub
        CompileOptions.References.RemoveAt(ListBoxReferences.SelectedIndex)
        RicaricaReferences()
        SegnalaModificato()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub CompileReferencesForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The Imports text is stored when the box loses focus; closing stores it too.
        TextBoxImports_Leave(Me, EventArgs.Empty)
    End Sub

End Class
