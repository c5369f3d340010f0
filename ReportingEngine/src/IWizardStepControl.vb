''' <summary>
''' A step of a wizard (FunzionalitaWizard): the user control shown for one WizardStep. The wizard
''' starts, restores, resets and re-shows each step through these members.
''' </summary>
Public Interface IWizardStepControl
    ''' <summary>
    ''' True once the step has been started without error; the step's handlers ignore events until
    ''' then.
    ''' </summary>
    Property Initialized() As Boolean
    ''' <summary>
    ''' Starts the step afresh (BeginWizardStep without restore).
    ''' </summary>
    Sub InitializeOResetWizardStep()
    ''' <summary>
    ''' Saves the state of the step's controls into the edited object, for RestoreWizardStep.
    ''' </summary>
    Sub BackupStatoCorrente()
    ''' <summary>
    ''' Starts the step from the state saved in the edited object (BeginWizardStep with restore).
    ''' </summary>
    Sub RestoreWizardStep()
    Sub BeginWizardStep(ByVal RestoreMode As Boolean)
    ''' <summary>
    ''' The step is shown again without being restarted.
    ''' </summary>
    Sub OttenutaVisibilitaSenzaRiavvio()
    ''' <summary>
    ''' An earlier step changed: the results this step built from it are no longer valid.
    ''' </summary>
    Sub ResetStep()
    ''' <summary>
    ''' Stores the user's choices in the step's controls into the edited object.
    ''' </summary>
    Sub StoreSettingsOfControlsUserChoice()
    ''' <summary>
    ''' Stores the settings of the controls that need no refresh of the step.
    ''' </summary>
    Sub StoreSettingsOfControlsDoNotWantRefresh()
End Interface
