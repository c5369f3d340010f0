Imports AppBasics

''' <summary>
''' What the data source and load task wizards have in common. Their steps are IWizardStepControl
''' user controls run by the edited object's FunzionalitaWizard, which the form creates on load.
''' Each step has a button (it shows the step) and a progress bar (how far the step is done); Back
''' and Next move between steps. Save writes the object to its file (asking the name the first
''' time, then listing it in the project); closing with unsaved changes offers to save them.
''' </summary>
Public MustInherit Class DBDataSourceWizardFormBase
    Inherits System.Windows.Forms.Form

    Public ProjectSettings As ProjectSettings

    Protected MessagingSystemForWinforms As MessagingSystemForWinforms
    Protected Initialized As Boolean

    Friend WithEvents PanelSteps As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PanelContenuto As System.Windows.Forms.Panel
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents ButtonNext As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveAs As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' The data source (or load task) the wizard edits.
    ''' </summary>
    Protected MustOverride ReadOnly Property DataSourceInEdit As DBDataSource
    ''' <summary>
    ''' "data source" or "load task", for the messages.
    ''' </summary>
    Protected MustOverride ReadOnly Property NomeOggetto As String
    Protected MustOverride ReadOnly Property TypeOfFileSalvato As PublicEnumerations.TypeOfFile
    ''' <summary>
    ''' Hands the edited object to the step controls and adds the steps (AggiungiStep).
    ''' </summary>
    Protected MustOverride Sub CreaSteps()
    ''' <summary>
    ''' Lists a file saved for the first time in the project's tab of its kind.
    ''' </summary>
    Protected MustOverride Sub AggiungiAlProject(ByVal InformationAboutFile As InformationAboutFile)
    ''' <summary>
    ''' The window title; Nome is the file name, Nothing while the object has none.
    ''' </summary>
    Protected MustOverride Function TitoloFinestra(ByVal Nome As String) As String

    ''' <summary>
    ''' Lays out the step controls (one shown at a time) and the bottom row: Back, Next, the
    ''' ExtraButtons, then Save, Save as and Close on the right.
    ''' </summary>
    Protected Sub CostruisciFinestra(ByVal StepControls As Control(), ByVal ExtraButtons As Button(), ByVal Nome As String, ByVal Titolo As String)
        Me.PanelSteps = New System.Windows.Forms.FlowLayoutPanel
        Me.PanelContenuto = New System.Windows.Forms.Panel
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.ButtonBack = New System.Windows.Forms.Button
        Me.ButtonNext = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonSaveAs = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.PanelContenuto.SuspendLayout()
        Me.PanelBottom.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()

        With Me.PanelSteps
            .Dock = DockStyle.Top
            .Height = 52
            .Padding = New Padding(4)
        End With
        For Each StepControl As Control In StepControls
            StepControl.Dock = DockStyle.Fill
            StepControl.Visible = False
            Me.PanelContenuto.Controls.Add(StepControl)
        Next
        Me.PanelContenuto.Dock = DockStyle.Fill

        With Me.ButtonBack
            .Location = New Point(8, 7)
            .Size = New Size(85, 26)
            .Text = "< Back"
        End With
        With Me.ButtonNext
            .Location = New Point(98, 7)
            .Size = New Size(85, 26)
            .Text = "Next >"
        End With
        Dim X As Integer = 200
        For Each ExtraButton As Button In ExtraButtons
            ExtraButton.Location = New Point(X, 7)
            X += ExtraButton.Width + 5
        Next
        With Me.ButtonSave
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(640, 7)
            .Size = New Size(85, 26)
            .Text = "Save"
        End With
        With Me.ButtonSaveAs
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(730, 7)
            .Size = New Size(85, 26)
            .Text = "Save as..."
        End With
        With Me.ButtonClose
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(820, 7)
            .Size = New Size(85, 26)
            .Text = "Close"
        End With
        With Me.PanelBottom
            .Size = New Size(915, 40)
            .Dock = DockStyle.Bottom
            .Controls.AddRange(New Control() {Me.ButtonBack, Me.ButtonNext})
            .Controls.AddRange(ExtraButtons)
            .Controls.AddRange(New Control() {Me.ButtonSave, Me.ButtonSaveAs, Me.ButtonClose})
        End With

        Me.ToolStripProgressBar1.Size = New Size(100, 16)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Error.ForeColor = Color.Red
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})

        Me.ClientSize = New Size(915, 640)
        Me.Controls.Add(Me.PanelContenuto)
        Me.Controls.Add(Me.PanelSteps)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = Nome
        Me.Text = Titolo
        Me.PanelContenuto.ResumeLayout(False)
        Me.PanelBottom.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Builds the steps in the edited object's FunzionalitaWizard; the caller then starts them
    ''' (FunzionalitaWizard.AvviaWizardSteps).
    ''' </summary>
    Private Sub DBDataSourceWizardFormBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            If DataSourceInEdit.QueryBuildingInfo Is Nothing Then DataSourceInEdit.Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))

            DataSourceInEdit.FunzionalitaWizard = New FunzionalitaWizard
            With DataSourceInEdit.FunzionalitaWizard
                .OwnerForm = Me
                .WizardSteps = New List(Of WizardStep)
            End With
            CreaSteps()
            AggiornaTitolo()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' A step button with its progress bar under it; the button of the step shown gets a coloured
    ''' background (WizardStep.ButtonImage).
    ''' </summary>
    Protected Sub AggiungiStep(ByVal StepName As String, ByVal ControlloInterfaccia As IWizardStepControl)
        Dim Livello As Integer = DataSourceInEdit.FunzionalitaWizard.WizardSteps.Count
        Dim PanelStep As New Panel With {.Size = New Size(150, 42), .Margin = New Padding(2)}
        Dim Button As New Button With {.Text = StepName, .Location = New Point(0, 0), .Size = New Size(150, 28), .Tag = Livello, .BackgroundImageLayout = ImageLayout.Stretch}
        Dim ProgressBar As New ProgressBar With {.Location = New Point(0, 31), .Size = New Size(150, 8), .Minimum = 0, .Maximum = 100}
        PanelStep.Controls.Add(Button)
        PanelStep.Controls.Add(ProgressBar)
        PanelSteps.Controls.Add(PanelStep)
        AddHandler Button.Click, AddressOf ButtonStep_Click

        Dim ButtonImage As New Bitmap(8, 8)
        Using g As Graphics = Graphics.FromImage(ButtonImage)
            g.Clear(Color.LightSkyBlue)
        End Using

        DataSourceInEdit.FunzionalitaWizard.WizardSteps.Add(New WizardStep With {
            .LivelloStep = Livello,
            .StepName = StepName,
            .Button = Button,
            .ProgressBar = ProgressBar,
            .ButtonImage = ButtonImage,
            .ControlloInterfaccia = ControlloInterfaccia})
    End Sub

    Private Sub AggiornaTitolo()
        Dim Nome As String = Nothing
        If DataSourceInEdit.InformationAboutFile IsNot Nothing Then Nome = DataSourceInEdit.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
        Me.Text = TitoloFinestra(Nome)
    End Sub

    ''' <summary>
    ''' The edited object's connection was replaced (ConnectionReplaceSave): the title and the step
    ''' shown show the new one.
    ''' </summary>
    Friend Sub MostraConnessioneSostituita()
        AggiornaTitolo()
        With DataSourceInEdit.FunzionalitaWizard
            .WizardSteps(.LivelloVisibile).ControlloInterfaccia.OttenutaVisibilitaSenzaRiavvio()
        End With
    End Sub

#Region "Steps"
    Private Sub VaiAlLivello(ByVal Livello As Integer)
        With DataSourceInEdit
            If Livello < 0 OrElse Livello >= .FunzionalitaWizard.WizardSteps.Count OrElse Livello = .FunzionalitaWizard.LivelloVisibile Then Exit Sub
            .QueryBuildingInfo.MaxWizardStepIniziato = .FunzionalitaWizard.TentaAttivazioneLivelloVisibile(.QueryBuildingInfo.MaxWizardStepIniziato, Livello, .StatusChanged)
        End With
    End Sub

    Private LivelloRichiesto As Integer

    Private Sub ButtonStep_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LivelloRichiesto = CInt(DirectCast(sender, Button).Tag)
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf VaiAlLivelloRichiesto, Initialized)
    End Sub

    Private Sub ButtonBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
        LivelloRichiesto = DataSourceInEdit.FunzionalitaWizard.LivelloVisibile - 1
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf VaiAlLivelloRichiesto, Initialized)
    End Sub

    Private Sub ButtonNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        LivelloRichiesto = DataSourceInEdit.FunzionalitaWizard.LivelloVisibile + 1
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf VaiAlLivelloRichiesto, Initialized)
    End Sub

    Public Sub VaiAlLivelloRichiesto()
        VaiAlLivello(LivelloRichiesto)
    End Sub
#End Region

#Region "Save"
    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSave_Click_IC, Initialized)
    End Sub

    Public Sub ButtonSave_Click_IC()
        Salva(False)
    End Sub

    Private Sub ButtonSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSaveAs.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSaveAs_Click_IC, Initialized)
    End Sub

    Public Sub ButtonSaveAs_Click_IC()
        Salva(True)
    End Sub

    ''' <summary>
    ''' Where the object is saved other than to its own file (a data source embedded in a report),
    ''' the wizard hands it back here and returns True; by default nothing happens.
    ''' </summary>
    Protected Overridable Function SalvataggioSenzaFile(ByVal SaveAs As Boolean) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Runs after the object was saved to its file.
    ''' </summary>
    Protected Overridable Sub DopoSalvataggio()
    End Sub

    ''' <summary>
    ''' The steps first store their state into the edited object. An object saved for the first
    ''' time (or saved as a new file) is listed in the project.
    ''' </summary>
    Private Function Salva(ByVal SaveAs As Boolean) As Boolean
        With DataSourceInEdit
            .FunzionalitaWizard.BackupWizardSteps(Math.Min(.QueryBuildingInfo.MaxWizardStepIniziato, .FunzionalitaWizard.WizardSteps.Count - 1))
            If SalvataggioSenzaFile(SaveAs) Then Return True

            If .InformationAboutFile Is Nothing Then .InformationAboutFile = New InformationAboutFile
            Dim NuovoFile As Boolean = SaveAs OrElse .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing
            Dim Salvato As Boolean
            If SaveAs Then
                ' The old file's entry (the project's own, for an object opened from it) is left
                ' alone: SaveMyObject renames the entry it is given, so it gets the new one.
                Dim InformationAboutFileNuovo As New InformationAboutFile
                InformationAboutFileNuovo.TypeOfFile = TypeOfFileSalvato
                InformationAboutFileNuovo.SAVEAS_LastFolder = .InformationAboutFile.SAVEAS_LastFolder
                Salvato = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, PublicEnumerations.SaveType.SaveAs, True, DataSourceInEdit, InformationAboutFileNuovo, False, InformationAboutFileNuovo)
                If Salvato Then .InformationAboutFile = InformationAboutFileNuovo
            ElseIf NuovoFile Then
                .InformationAboutFile.TypeOfFile = TypeOfFileSalvato
                Salvato = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, PublicEnumerations.SaveType.ToDisk, True, DataSourceInEdit, .InformationAboutFile, False)
            Else
                Salvato = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, PublicEnumerations.SaveType.Itself, False, DataSourceInEdit, .InformationAboutFile, False)
            End If
            If Not Salvato OrElse .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Return False

            If NuovoFile AndAlso ProjectSettings IsNot Nothing Then AggiungiAlProject(.InformationAboutFile)
            .StatusChanged = False
            .FunzionalitaWizard.ModificheNonSalvate = False
            .FunzionalitaWizard.ImpostaFlagControlliProgressBar(.QueryBuildingInfo.MaxWizardStepIniziato, False)
            MessagingSystemForWinforms.StatusLineSend("Saved " & .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        End With
        AggiornaTitolo()
        DopoSalvataggio()
        Return True
    End Function
#End Region

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Changes made since the wizard opened or last saved are offered for saving; Cancel keeps the
    ''' wizard open.
    ''' </summary>
    Private Sub DBDataSourceWizardFormBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Initialized OrElse Not DataSourceInEdit.FunzionalitaWizard.ModificheNonSalvate Then Exit Sub
        Select Case MsgBox("The " & NomeOggetto & " has changed. Save it?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
            Case MsgBoxResult.Yes
                Dim Salvato As Boolean = False
                Try
                    MessagingSystemForWinforms.StartMessagingLoop()
                    Salvato = Salva(False)
                Catch ex As Exception
                    MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
                Finally
                    MessagingSystemForWinforms.CloseMessagingLoop()
                End Try
                If Not Salvato Then e.Cancel = True
            Case MsgBoxResult.Cancel
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' The steps are disposed with the form, so the edited object no longer refers to them.
    ''' </summary>
    Private Sub DBDataSourceWizardFormBase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If DataSourceInEdit IsNot Nothing Then DataSourceInEdit.FunzionalitaWizard = Nothing
    End Sub

End Class
