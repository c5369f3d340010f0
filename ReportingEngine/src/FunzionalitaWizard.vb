Public Class FunzionalitaWizard
#Region "Parametri contenute nelle classi secondarie "
    Public WizardSteps As List(Of WizardStep)

    'serve per gestire il click sui vari botoni della status strip
    Public OwnerForm As Windows.Forms.Form

    Public LivelloVisibile As Integer
    'attenzione: i valori potrebbero essere inaffidabili durante o a causa del dragging
    ''' <summary>
    ''' Set whenever the edited object is marked changed (DBDataSource.StatusChanged), cleared when
    ''' the wizard saves it: the wizard asks to save on closing while it is set.
    ''' </summary>
    Public ModificheNonSalvate As Boolean

#End Region

#Region "Gestione interna"
    Public Sub BackupWizardSteps(ByVal MaxWizardStepIniziato As Integer)
        'salva lo stato corrente di tutto nella step class 
        'per tutti i wizard step di livello minore o uguale a MaxWizardStepIniziato
        'in modo da poterlo quindi ripristinare successivamente


        For i As Integer = 0 To MaxWizardStepIniziato
            WizardSteps(i).ControlloInterfaccia.BackupStatoCorrente()
        Next


    End Sub
    Public Function RestoreWizardSteps(ByVal MaxWizardStepIniziato As Integer) As Integer
        'attenzione:
        'Not.D.
        'questa funzione o la macro@etro che ad essa si delega,
        'deve gestire il restore attribuendo il corretto visible a tutte le componenti
        'e modificando correttamente tutto il resto quanto richiesto

        'deve però prima fare piazza pulita cancellzndo, oppure rendendo non visibile, tutto
        'quello in piu

        Dim LastRestoredLevel As Integer = 0
        ' Indexes WizardSteps directly, so MaxWizardStepIniziato must be below WizardSteps.Count.
        ' A negative value restores nothing and returns 0.
        For i As Integer = 0 To MaxWizardStepIniziato
            WizardSteps(i).ControlloInterfaccia.RestoreWizardStep()
            LastRestoredLevel = i
        Next
        Return LastRestoredLevel

    End Function
    Public Function AvviaWizardSteps(MaxWizardStepIniziato As Integer, ByVal EffettuaRestore As Boolean, ByVal StatusChanged As Boolean) As Integer

        Dim ThisStepIsVisible As Integer = 0
        If EffettuaRestore = False Then
            ' Without a restore, only the first step is initialised and shown. Later steps are
            ' initialised by TentaAttivazioneLivelloVisibile.
            WizardSteps(0).ControlloInterfaccia.InitializeOResetWizardStep()
        Else
            ' With a restore, the visible step becomes the highest restored one, which equals
            ' MaxWizardStepIniziato when that is 0 or more.
            ThisStepIsVisible = RestoreWizardSteps(MaxWizardStepIniziato)
        End If

        ImpostaFlagControlliProgressBar(ThisStepIsVisible, StatusChanged)
        LivelloVisibile = ThisStepIsVisible


        RendiVisibileFormLivelloVisibile()

        Return ThisStepIsVisible

    End Function
    ''' <summary>
    ''' Moving ahead initialises every step past MaxWizardStepIniziato up to the requested one.
    ''' Moving back only changes which step is shown. Returns the possibly raised maximum, which the
    ''' caller must keep.
    ''' </summary>
    Public Function TentaAttivazioneLivelloVisibile(MaxWizardStepIniziato As Integer, ByVal LivelloRichiesto As Integer, ByVal StatusChanged As Boolean) As Integer


        Dim DoRestoreWhilePassingUp As Boolean
        ' A level past the last step (a caller asking "at least" that level) shows the last step.
        LivelloRichiesto = Math.Min(LivelloRichiesto, WizardSteps.Count - 1)
        If LivelloRichiesto <> LivelloVisibile Then

            DoRestoreWhilePassingUp = False
            If LivelloRichiesto > LivelloVisibile Then
                'torno avanti e quindi posso fare il restore automaticoapplicando quelle modificazioni come hoobiettivo che io abbia apresonellupface
                'eventualmente do poi un messsaggio: vedrete una 

                'anche se cosi facendo potrei avere dei problemi;
                'verrà quindi fuori  una variabile di errore
                'errori con spiegazione suggestiva per i canali di feedback in gui

                'non me la sentodi generalizzare il ritorno in avanti.
                'piuttosto guarda come va e vedi se funziona e puoi accettarlo
                Dim MaxUsato As Integer
                ' Steps already started are skipped, so jumping from 1 to 4 with a maximum of 2
                ' initialises only steps 3 and 4.
                For i As Integer = LivelloVisibile + 1 To LivelloRichiesto
                    If i > MaxWizardStepIniziato Then
                        'caso 1 anti-primo:
                        'ho cambiato il valore principale e poi torno indietro a modificare il secondario

                        'questo pero andava già usato per il secondario (...)
                        'questo pero andava già usato per il secondario (...)
                        'andava infatti richiamato il comando inizializza

                        'OSSERVAZIONE: SE introduco le validazioni con tanto di inibizioni,
                        'allora la modifica agli step superiori tendono a:
                        'annullare la validazione fatta a monte

                        'oppure potrei far determinare a queste ultime se si è realmente verificato questo caso
                        'posso risalire ad esempio alla reference del controllo e vedere il controllo più in alto
                        'se il condition missingche ne scaturisce è diversa dalla precedente o meno. e  da li vedi.
                        'questo in definitiva mi fa fare la richiestaperò "o added" su due criteri:
                        'il cambiamento del valore + il non cambiamento del vero problema, che quindi si ag
                        'a mecane si ripresenta tutt'ora

                        Dim Lower As WizardStep = WizardSteps(i - 1)

                        Dim UpsWizardStep As WizardStep = WizardSteps(i)
                        UpsWizardStep.ControlloInterfaccia.InitializeOResetWizardStep()

                        MaxUsato = i

                        ' Set only when the requested step itself was just initialised, so that
                        ' step gets no OttenutaVisibilitaSenzaRiavvio call.
                        If i = LivelloRichiesto Then
                            DoRestoreWhilePassingUp = True
                        End If
                    End If

                Next i
                ' MaxUsato stays 0 when no step was initialised, so the maximum is then left
                ' unchanged.
                If MaxUsato > MaxWizardStepIniziato Then
                    MaxWizardStepIniziato = MaxUsato
                End If
            End If
            LivelloVisibile = LivelloRichiesto
            RendiVisibileFormLivelloVisibile()
            If DoRestoreWhilePassingUp = False Then
                WizardSteps(LivelloVisibile).ControlloInterfaccia.OttenutaVisibilitaSenzaRiavvio()
                ImpostaFlagControlliProgressBar(MaxWizardStepIniziato, StatusChanged)
            Else
                ' A freshly reached step always counts as changed, so if it is the last step its
                ' bar stops at 70%.
                ImpostaFlagControlliProgressBar(MaxWizardStepIniziato, True)
            End If
            Return MaxWizardStepIniziato
        End If
        Return MaxWizardStepIniziato
    End Function
#End Region

#Region "Metodi refresh interfaccia"
    Public Sub ImpostaFlagControlliProgressBar(ByVal MaxWizardStepIniziato As Integer, ByVal StatusChanged As Boolean)

        For Each WSCurr As WizardStep In WizardSteps
            With WSCurr
                ' Matches on LivelloStep, not list position. Steps below the maximum show full,
                ' and steps above it show Minimum.
                If .LivelloStep = MaxWizardStepIniziato Then
                    'caso 1: per tutti quelli che so essere iniziati
                    If .LivelloStep = WizardSteps.Count - 1 Then
                        'caso futuro per implementazioni future: fino al penultimo è basta metterli al massimo, dopo no
                        'qui invece li metto elevati ma non totali.
                        If StatusChanged Then
                            ' With Minimum 0 and Maximum 100 this gives 70. The last step's bar
                            ' fills only when StatusChanged is False.
                            .ProgressBar.Value = CInt((.ProgressBar.Maximum - .ProgressBar.Minimum) * 0.7)
                        Else
                            .ProgressBar.Value = .ProgressBar.Maximum
                        End If

                    Else
                        .ProgressBar.Value = .ProgressBar.Maximum
                    End If
                ElseIf .LivelloStep < MaxWizardStepIniziato Then
                    'caso 2: per tutti quelli che so essere terminati
                    .ProgressBar.Value = .ProgressBar.Maximum
                Else
                    .ProgressBar.Value = .ProgressBar.Minimum

                End If
            End With

        Next

    End Sub
    Public Sub RendiVisibileFormLivelloVisibile()
        For Each WSCurr As WizardStep In WizardSteps
            With WSCurr
                ' Every ControlloInterfaccia must also be a Control, otherwise this cast throws.
                Dim FormVW As Windows.Forms.Control = CType(WSCurr.ControlloInterfaccia, Windows.Forms.Control)
                ' Disposed steps are skipped entirely, keeping their last visibility and button
                ' image.
                If FormVW.IsDisposed = False Then
                    If WSCurr.LivelloStep = LivelloVisibile Then
                        If FormVW.Visible = False Then
                            FormVW.Visible = True
                        End If

                        .Button.BackgroundImage = .ButtonImage
                    Else
                        If FormVW.Visible = True Then
                            FormVW.Visible = False
                        End If

                        .Button.BackgroundImage = Nothing
                    End If
                End If

            End With
        Next
    End Sub

#End Region

End Class
Public Class WizardStep
    Public LivelloStep As Integer
    Public StepName As String
    Public ProgressBar As Windows.Forms.ProgressBar
    Public Button As Windows.Forms.Button

    Public ButtonImage As Image
    Public ControlloInterfaccia As IWizardStepControl
End Class
