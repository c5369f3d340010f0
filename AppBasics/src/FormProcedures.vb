Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.IO

Public Module FormProcedures

    ''' <summary>
    ''' Adds a row to a two-column TableLayoutPanel: a label with Etichetta, then Controllo.
    ''' </summary>
    Public Sub AggiungiRiga(ByVal Tabella As TableLayoutPanel, ByVal Etichetta As String, ByVal Controllo As Control)
        Tabella.Controls.Add(New Label With {.Text = Etichetta, .AutoSize = True, .Anchor = AnchorStyles.Left})
        Tabella.Controls.Add(Controllo)
    End Sub

    ''' <summary>
    ''' A label with Testo at X, Y of Contenitore.
    ''' </summary>
    Public Sub AggiungiEtichetta(ByVal Contenitore As Control, ByVal Testo As String, ByVal X As Integer, ByVal Y As Integer)
        Contenitore.Controls.Add(New Label With {.Text = Testo, .AutoSize = True, .Location = New Point(X, Y)})
    End Sub

    ''' <summary>
    ''' A colour editor for the ColorSelectedForEdit colour at X, Y of Contenitore, with Testo beside it.
    ''' Its frame shows it also when the colour is empty, as a style's border colour can be.
    ''' </summary>
    Public Sub AggiungiColore(ByVal Contenitore As Control, ByVal Testo As String, ByVal Controllo As DrawStyleColorEditorControl, ByVal ColorSelectedForEdit As PublicEnumerations.ColorSelectedForEdit, ByVal X As Integer, ByVal Y As Integer)
        Controllo.ColorSelectedForEdit = ColorSelectedForEdit
        Controllo.BorderStyle = BorderStyle.FixedSingle
        Controllo.Location = New Point(X, Y)
        Contenitore.Controls.Add(Controllo)
        AggiungiEtichetta(Contenitore, Testo, X + 36, Y + 8)
    End Sub

    ''' <summary>
    ''' Valore brought within the Minimum and Maximum of Controllo.
    ''' </summary>
    Public Function Limitato(ByVal Controllo As NumericUpDown, ByVal Valore As Decimal) As Decimal
        Return Math.Max(Controllo.Minimum, Math.Min(Controllo.Maximum, Valore))
    End Function

    Public Sub DistruggiOggettoSeEsiste(ByRef Form As Form)

        If Form IsNot Nothing Then
            If Not Form.IsDisposed Then Form.Dispose()
            Form = Nothing
        End If

    End Sub


    Public Sub DistruggiOggettoSeEsiste(ByRef Control As Control)

        If Control IsNot Nothing Then
            If Not Control.IsDisposed Then Control.Dispose()
            Control = Nothing
        End If

    End Sub


    Public Sub DistruggiOggettoSeEsiste(ByRef IDisposable As IDisposable)

        If IDisposable IsNot Nothing Then
            IDisposable.Dispose()
            IDisposable = Nothing
        End If

    End Sub


    Public Sub PiuPiccoloRispettoOwner(ByVal Form As Form, _
                                       Optional ByVal FractionWidth As Double = 0.95, _
                                       Optional ByVal FractionHeight As Double = 0.9)

        With Form
            .SuspendLayout()
            .WindowState = FormWindowState.Normal
            .StartPosition = FormStartPosition.CenterScreen
            .Height = CInt(Form.Owner.Height * FractionHeight)
            .Width = CInt(Form.Owner.Width * FractionWidth)
            .ResumeLayout()
        End With

    End Sub


    Public Enum StatoPannelloScorrevole
        NonImpostato
        Aperto
        Chiuso
    End Enum


    Public Function RettangoloAlmenoParzialmenteVisibileSuForm(ByVal Rettangolo As Rectangle, _
                                                               ByVal ControlContenitore As Control) As Boolean

        RettangoloAlmenoParzialmenteVisibileSuForm = Not Rectangle.Intersect(ControlContenitore.Bounds, Rettangolo).IsEmpty

    End Function


    Public Sub Fading(ByVal Form As System.Windows.Forms.Form)

        Dim Opacita As Single = 1
        Do
            Form.Opacity = Opacita
            Form.Invalidate()
            Opacita -= 0.1F
        Loop While Opacita >= 0
        Form.Opacity = 0
        Form.Visible = False

    End Sub


    Public Sub UnFading(ByVal Form As System.Windows.Forms.Form)

        Form.Visible = False
        Form.Opacity = 0
        Form.Visible = True
        Dim Opacita As Single = 0
        Do
            Form.Opacity = Opacita
            Form.Invalidate()
            Opacita += 0.1F
        Loop While Opacita <= 1
        Form.Opacity = 1

    End Sub


    Public Sub ImpostaLabelFileStatus(ByVal NomeFile As String, _
                                      ByVal Label As Label)

        If NomeFile = String.Empty Then
            Label.Text = String.Empty
            Exit Sub
        End If

        If NomeFile.IndexOfAny(Path.GetInvalidPathChars) > -1 Then
            Label.Text = "Invalid path"
            Exit Sub
        End If

        Try
            NomeFile = Path.GetFullPath(NomeFile)
        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is PathTooLongException
            Label.Text = "Invalid path"
            Exit Sub
        End Try
        Dim DirectoryName As String = Path.GetDirectoryName(NomeFile)

        If Directory.Exists(DirectoryName) Then
            If File.Exists(NomeFile) Then
                Label.ForeColor = Color.Green
                Label.Text = "File found"
            Else
                Label.ForeColor = Color.Red
                Label.Text = "File missing"
            End If
        Else
            Label.ForeColor = Color.Orange
            Label.Text = "Directory missing"
        End If

    End Sub


    Public Sub CambiaAbilitazioneControlli(ByRef controls As Control(), _
                                           ByVal StatoEnabled As Boolean)

        For Each Control As Control In controls
            If Control Is Nothing Then Continue For
            Control.Enabled = StatoEnabled
        Next

    End Sub


    Private WithEvents CicloSuControlli1 As CicloSuControlli
    Public Sub PulisciTuttiAlberi(ByVal ControlloContenitore As Control)

        CicloSuControlli1 = New CicloSuControlli
        With CicloSuControlli1
            .ControlloContenitore = ControlloContenitore
            .Avvia()
        End With

    End Sub


    Public Sub CicloSuControlli1_TrovatoControllo(ByVal Controllo As System.Windows.Forms.Control) Handles CicloSuControlli1.TrovatoControllo

        If Controllo.GetType.FullName = "System.Windows.Forms.TreeView" Then
            Dim Albero As TreeView = CType(Controllo, TreeView)
            If TreeView_DoesNotHaveNodes(Albero) Then Exit Sub 'IGNORA L'ALBERO VUOTO
            TreeView_PulisciAlbero(Albero)
        End If

    End Sub


    Public Sub RipristinaControlloBooleano(ByVal sender As Object)

        Select Case sender.GetType.FullName

            Case "System.Windows.Forms.RadioButton"
                Dim rad As RadioButton = CType(sender, RadioButton)
                rad.Checked = Not rad.Checked

            Case "System.Windows.Forms.CheckBox"
                Dim chk As CheckBox = CType(sender, CheckBox)
                chk.Checked = Not chk.Checked

        End Select

    End Sub


    Public Function OwnedFormDaNome(ByVal OwnerForm As Form,
                                    ByVal NomeOwnedForm As String) As Form

        For Each Frm As Form In OwnerForm.OwnedForms
            If Frm.Name = NomeOwnedForm Then
                Return Frm
            End If
        Next

        'Nessuna form trovata
        Return Nothing

    End Function


    Public Sub ScambioControlli(ByVal ControlloParent As Control, _
                                ByVal Controllo1 As Control, _
                                ByVal Controllo2 As Control)

        Dim ListaControlli As New Generic.List(Of Control)
        Dim Index1, Index2 As Integer
        Dim i As Integer 'Serve per aggiungere tutti gli oggetti contenuti nel container

        'carica gli oggetti nel container nell'oggetto d'appoggio
        For i = 0 To ControlloParent.Controls.Count - 1
            If ControlloParent.Controls(i) Is Controllo1 Then
                Index1 = i
            ElseIf ControlloParent.Controls(i) Is Controllo2 Then
                Index2 = i
            End If
            ListaControlli.Add(ControlloParent.Controls(i))
        Next
        Dim Controls As Control() = ListaControlli.ToArray

        'scambi i controlli
        Dim Controlloappoggio As Control
        Controlloappoggio = Controls(Index1)
        Controls(Index1) = Controls(Index2)
        Controls(Index2) = Controlloappoggio

        'ricaricare i controlli aggiornati nel container
        ControlloParent.Controls.AddRange(Controls)

    End Sub


    Public Sub SwitchStatoPannelloScorrevole(ByVal Panel As Panel, _
                                             ByVal Tag As PictureBox, _
                                             ByVal LarghezzaPannelloAperto As Integer)

        'Determino lo stato corrente del pannello scorrevole
        Dim StatoCorrente As StatoPannelloScorrevole
        If Panel.Width > Tag.Width Then
            StatoCorrente = StatoPannelloScorrevole.Aperto
        Else
            StatoCorrente = StatoPannelloScorrevole.Chiuso
        End If

        If StatoCorrente = StatoPannelloScorrevole.Aperto Then
            'Il pannello è aperto, lo devo chiudere
            ModificaStatoPannelloScorrevole(Panel, Tag, StatoPannelloScorrevole.Chiuso, _
                                            LarghezzaPannelloAperto)
        ElseIf StatoCorrente = StatoPannelloScorrevole.Chiuso Then
            'il pannello è chiuso, lo devo aprire
            ModificaStatoPannelloScorrevole(Panel, Tag, StatoPannelloScorrevole.Aperto, _
                                            LarghezzaPannelloAperto)
        End If

    End Sub


    Public Sub ModificaStatoPannelloScorrevole(ByVal Panel As Panel, _
                                               ByVal Tag As PictureBox, _
                                             ByVal NuovoStato As StatoPannelloScorrevole, _
                                             ByVal LarghezzaPannelloAperto As Integer)

        'Determino lo stato corrente del pannello scorrevole
        Dim StatoCorrente As StatoPannelloScorrevole
        If Panel.Width > Tag.Width Then
            StatoCorrente = StatoPannelloScorrevole.Aperto
        Else
            StatoCorrente = StatoPannelloScorrevole.Chiuso
        End If

        'Verifica che non sia già nello stato desiderato
        If StatoCorrente = NuovoStato Then Return

        Select Case NuovoStato
            Case StatoPannelloScorrevole.Aperto

                'Se la larghezza definita per il massimo non e al minimo usabile la porto al minimo
                If LarghezzaPannelloAperto < Tag.Width + 100 Then LarghezzaPannelloAperto = Tag.Width + 100

                For i As Integer = Tag.Width To LarghezzaPannelloAperto Step 3
                    Panel.Width = i
                Next
                'Limite massimo
                Panel.Width = LarghezzaPannelloAperto


            Case StatoPannelloScorrevole.Chiuso

                For i As Integer = Panel.Width To Tag.Width Step -3
                    Panel.Width = i
                Next
                'Limite minimo
                Panel.Width = Tag.Width


        End Select

    End Sub


End Module
