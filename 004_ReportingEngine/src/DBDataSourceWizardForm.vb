Imports AppBasics

''' <summary>
''' Wizard that builds a data source (J46). Its steps are IWizardStepControl user controls run by
''' DBDataSource.FunzionalitaWizard, which the form creates on load: the designer (objects,
''' relationships and fields: QueryDesignControl), the query (QueryManualRefinementsControl) and the
''' custom transform (ProgrammaticETLControl). Each step has a button (it shows the step) and a
''' progress bar (how far the step is done). Save writes the data source to its .ds file (asking
''' the name the first time, then listing it in the project) or, when the wizard edits a data
''' source embedded in a report (EmbeddedEditing), hands it back through DataSource_Saved only.
''' </summary>
Public Class DBDataSourceWizardForm
    Inherits System.Windows.Forms.Form

    Public DBDataSource As DBDataSource
    Public ProjectSettings As ProjectSettings
    ''' <summary>
    ''' True when the data source belongs to a report: saving does not write a file.
    ''' </summary>
    Public EmbeddedEditing As Boolean

    ''' <summary>
    ''' Raised after the data source is saved; sender is the saved DBDataSource.
    ''' </summary>
    Public Event DataSource_Saved(ByVal sender As Object, ByVal e As System.EventArgs)

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Friend WithEvents PanelSteps As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PanelContenuto As System.Windows.Forms.Panel
    Friend WithEvents QueryDesignControl1 As QueryDesignControl
    Friend WithEvents QueryManualRefinementsControl1 As QueryManualRefinementsControl
    Friend WithEvents ProgrammaticETLControl1 As ProgrammaticETLControl
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents ButtonNext As System.Windows.Forms.Button
    Friend WithEvents ButtonViewData As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveAs As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.PanelSteps = New System.Windows.Forms.FlowLayoutPanel
        Me.PanelContenuto = New System.Windows.Forms.Panel
        Me.QueryDesignControl1 = New QueryDesignControl
        Me.QueryManualRefinementsControl1 = New QueryManualRefinementsControl
        Me.ProgrammaticETLControl1 = New ProgrammaticETLControl
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.ButtonBack = New System.Windows.Forms.Button
        Me.ButtonNext = New System.Windows.Forms.Button
        Me.ButtonViewData = New System.Windows.Forms.Button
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
        For Each StepControl As Control In New Control() {Me.QueryDesignControl1, Me.QueryManualRefinementsControl1, Me.ProgrammaticETLControl1}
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
        With Me.ButtonViewData
            .Location = New Point(200, 7)
            .Size = New Size(95, 26)
            .Text = "View data"
        End With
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
            .Controls.AddRange(New Control() {Me.ButtonBack, Me.ButtonNext, Me.ButtonViewData, Me.ButtonSave, Me.ButtonSaveAs, Me.ButtonClose})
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
        Me.Name = "DBDataSourceWizardForm"
        Me.Text = "Data source"
        Me.PanelContenuto.ResumeLayout(False)
        Me.PanelBottom.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Builds the steps in DBDataSource.FunzionalitaWizard; the caller then starts them
    ''' (FunzionalitaWizard.AvviaWizardSteps). A new data source gets its design data here, from the
    ''' structure read from its connection.
    ''' </summary>
    Private Sub DBDataSourceWizardForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            If DBDataSource.QueryBuildingInfo Is Nothing Then DBDataSource.Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))

            QueryDesignControl1.ProjectSettings = ProjectSettings
            QueryDesignControl1.DBDataSource = DBDataSource
            QueryDesignControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
            QueryManualRefinementsControl1.ProjectSettings = ProjectSettings
            QueryManualRefinementsControl1.DBDataSource = DBDataSource
            QueryManualRefinementsControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
            ProgrammaticETLControl1.ProjectSettings = ProjectSettings
            ProgrammaticETLControl1.DBDataSource = DBDataSource
            ProgrammaticETLControl1.MessagingSystemForWinforms = MessagingSystemForWinforms

            DBDataSource.FunzionalitaWizard = New FunzionalitaWizard
            With DBDataSource.FunzionalitaWizard
                .OwnerForm = Me
                .WizardSteps = New List(Of WizardStep)
                AggiungiStep("1. Design", QueryDesignControl1)
                AggiungiStep("2. Query", QueryManualRefinementsControl1)
                AggiungiStep("3. Transform", ProgrammaticETLControl1)
            End With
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
    Private Sub AggiungiStep(ByVal StepName As String, ByVal ControlloInterfaccia As IWizardStepControl)
        Dim Livello As Integer = DBDataSource.FunzionalitaWizard.WizardSteps.Count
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

        DBDataSource.FunzionalitaWizard.WizardSteps.Add(New WizardStep With {
            .LivelloStep = Livello,
            .StepName = StepName,
            .Button = Button,
            .ProgressBar = ProgressBar,
            .ButtonImage = ButtonImage,
            .ControlloInterfaccia = ControlloInterfaccia})
    End Sub

    Private Sub AggiornaTitolo()
        Dim Nome As String = Nothing
        If DBDataSource.InformationAboutFile IsNot Nothing Then Nome = DBDataSource.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
        If EmbeddedEditing Then
            Me.Text = "Data source of the report"
        ElseIf Nome Is Nothing Then
            Me.Text = "Data source (new) on " & DBDataSource.DBConnection.KeyDBConnection
        Else
            Me.Text = "Data source " & IO.Path.GetFileName(Nome)
        End If
    End Sub

#Region "Steps"
    Private Sub VaiAlLivello(ByVal Livello As Integer)
        With DBDataSource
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
        LivelloRichiesto = DBDataSource.FunzionalitaWizard.LivelloVisibile - 1
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf VaiAlLivelloRichiesto, Initialized)
    End Sub

    Private Sub ButtonNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        LivelloRichiesto = DBDataSource.FunzionalitaWizard.LivelloVisibile + 1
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
    ''' The steps first store their state into the data source. A data source saved for the first
    ''' time (or saved as a new file) is listed in the project.
    ''' </summary>
    Private Function Salva(ByVal SaveAs As Boolean) As Boolean
        With DBDataSource
            .FunzionalitaWizard.BackupWizardSteps(Math.Min(.QueryBuildingInfo.MaxWizardStepIniziato, .FunzionalitaWizard.WizardSteps.Count - 1))
            If EmbeddedEditing AndAlso Not SaveAs Then
                RaiseEvent DataSource_Saved(DBDataSource, EventArgs.Empty)
                .StatusChanged = False
                MessagingSystemForWinforms.StatusLineSend("Data source handed back to the report")
                Return True
            End If

            If .InformationAboutFile Is Nothing Then .InformationAboutFile = New InformationAboutFile
            Dim NuovoFile As Boolean = SaveAs OrElse .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing
            Dim Salvato As Boolean
            If SaveAs Then
                Dim InformationAboutFileNuovo As New InformationAboutFile
                InformationAboutFileNuovo.TypeOfFile = PublicEnumerations.TypeOfFile.Datasource
                Salvato = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, PublicEnumerations.SaveType.SaveAs, True, DBDataSource, InformationAboutFileNuovo, False, .InformationAboutFile)
                If Salvato Then .InformationAboutFile = InformationAboutFileNuovo
            ElseIf NuovoFile Then
                .InformationAboutFile.TypeOfFile = PublicEnumerations.TypeOfFile.Datasource
                Salvato = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, PublicEnumerations.SaveType.ToDisk, True, DBDataSource, .InformationAboutFile, False)
            Else
                Salvato = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, PublicEnumerations.SaveType.Itself, False, DBDataSource, .InformationAboutFile, False)
            End If
            If Not Salvato OrElse .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Return False

            If NuovoFile AndAlso ProjectSettings IsNot Nothing AndAlso ProjectSettings.Manager_DBDATASOURCE IsNot Nothing Then
                ProjectSettings.Manager_DBDATASOURCE.AddInformationAboutFile_GUIUpdate(MessagingSystemForWinforms, .InformationAboutFile)
            End If
            .StatusChanged = False
            .FunzionalitaWizard.ImpostaFlagControlliProgressBar(.QueryBuildingInfo.MaxWizardStepIniziato, False)
            MessagingSystemForWinforms.StatusLineSend("Saved " & .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        End With
        AggiornaTitolo()
        RaiseEvent DataSource_Saved(DBDataSource, EventArgs.Empty)
        Return True
    End Function
#End Region

    Private Sub ButtonViewData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonViewData.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonViewData_Click_IC, Initialized)
    End Sub

    Public Sub ButtonViewData_Click_IC()
        If DBDataSource.DBQuery.QueryText.Trim = String.Empty Then
            MessagingSystemForWinforms.StatusLineSend("The query is empty: write it in the Query step")
            Exit Sub
        End If
        Procedure.QueryAndShowPreview(MessagingSystemForWinforms, ProjectSettings, DBDataSource, "Datasource")
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unsaved changes are offered for saving; Cancel keeps the wizard open.
    ''' </summary>
    Private Sub DBDataSourceWizardForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Initialized OrElse Not DBDataSource.StatusChanged Then Exit Sub
        Select Case MsgBox("The data source has changed. Save it?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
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
    ''' The steps are disposed with the form, so the data source no longer refers to them.
    ''' </summary>
    Private Sub DBDataSourceWizardForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If DBDataSource IsNot Nothing Then DBDataSource.FunzionalitaWizard = Nothing
    End Sub

End Class
