Imports System.Collections.Generic

Public Partial Class SliderControl
    Inherits UserControl
    Public Controlli As New List(Of Control)
    Public AnnullaCancellazioneControlloCorrente As Boolean

    Public RichiestaControllo As Delegates_AppBasics.ControlFunction

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Eventi"

    Public Event RichiestaRimozioneControllo(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemovingControllo(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemovedControllo(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ControlloAppeso(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DragEnter_PannelloControlli(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Event DragDrop_PannelloControlli(ByVal sender As Object, ByVal e As DragEventArgs)

#End Region
    Public Property ImageSwitchModalitaVisibile As Boolean
        Get
            Return PictureBoxCambioModalita.Visible
        End Get
        Set(ByVal value As Boolean)
            PictureBoxCambioModalita.Visible = value
        End Set
    End Property
    Public Property BackcolorPannello As Color
        Get
            Return Me.BackColor
        End Get
        Set(ByVal value As Color)
            Me.BackColor = value
        End Set
    End Property
    Public Property ModalitaSliding As PublicEnumerations.ModalitaDiSliding = PublicEnumerations.ModalitaDiSliding.Verticale

    Private WithEvents _MyNumeric_UpDown As MyNumeric_UpDown
    Public Property MyNumeric_UpDown As MyNumeric_UpDown
        Get
            Return _MyNumeric_UpDown
        End Get
        Set(ByVal value As MyNumeric_UpDown)
            _MyNumeric_UpDown = value
        End Set
    End Property
    Public Property AltezzaLiberaControllo As Integer
        Get
            Return _AltezzaLiberaControllo
        End Get
        Set(ByVal value As Integer)
            _AltezzaLiberaControllo = value
        End Set
    End Property
    Public Property LarghezzaLiberaControllo As Integer
        Get
            Return _LarghezzaLiberaControllo
        End Get
        Set(ByVal value As Integer)
            _LarghezzaLiberaControllo = value
        End Set
    End Property
    Public Property DistanzaControlli As Integer
        Get
            Return _DistanzaControlli
        End Get
        Set(ByVal value As Integer)
            _DistanzaControlli = value
        End Set
    End Property
    Public Property PrimoTopLeft As Point
        Get
            Return _PrimoTopLeft
        End Get
        Set(ByVal value As Point)
            _PrimoTopLeft = value
        End Set
    End Property
    Public Property ApriDialogoCancellazioneControlloCorrente As Boolean
        Get
            Return _ApriDialogoCancellazioneControlloCorrente
        End Get
        Set(ByVal value As Boolean)
            _ApriDialogoCancellazioneControlloCorrente = value
        End Set
    End Property

    Public Property MessaggioConfermaRimozioneControllo As String
        Get
            Return _MessaggioConfermaRimozioneControllo
        End Get
        Set(ByVal value As String)
            _MessaggioConfermaRimozioneControllo = value
        End Set
    End Property

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private _BackcolorPannello As Color
    Private _AltezzaLiberaControllo As Integer
    Private _LarghezzaLiberaControllo As Integer
    Private _DistanzaControlli As Integer
    Private _PrimoTopLeft As Point
    Private _ApriDialogoCancellazioneControlloCorrente As Boolean
    Private _MessaggioConfermaRimozioneControllo As String

    Private SizeDefaultControllo As Size
    Sub Initialize_SliderControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Initialized = True
    End Sub
    Sub AggiungiRangeControlli(ByVal SetControlli As Control())
        Dim k As Integer = Controlli.Count
        For Each Controllo As Control In SetControlli
            PosizionaControllo(Controllo, k)
            k += 1
        Next
        Controlli.AddRange(SetControlli)
        Me.Controls.AddRange(SetControlli)
        If MyNumeric_UpDown IsNot Nothing Then MyNumeric_UpDown.Value = Controlli.Count
    End Sub
    Sub PosizionaControllo(ByVal Controllo As Control, ByVal Posizione As Integer)
        Dim TempControl As Control
        With Controllo
            If SizeDefaultControllo.IsEmpty Then
                TempControl = Activator.CreateInstance(Controllo.GetType)
                SizeDefaultControllo = TempControl.Size
                TempControl.Dispose()
            End If
            Select Case ModalitaSliding

                Case PublicEnumerations.ModalitaDiSliding.Orizzontale

                    .Top = PrimoTopLeft.Y
                    .Height = Me.Height - 2 * PrimoTopLeft.Y
                    If LarghezzaLiberaControllo > 0 Then
                        .Width = LarghezzaLiberaControllo
                    Else
                        .Width = SizeDefaultControllo.Width
                    End If
                    .Left = PrimoTopLeft.X + (.Width + DistanzaControlli) * Posizione + Me.AutoScrollPosition.X
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left

                Case PublicEnumerations.ModalitaDiSliding.Verticale

                    .Left = PrimoTopLeft.X
                    .Width = Me.Width - 2 * PrimoTopLeft.X
                    If AltezzaLiberaControllo > 0 Then
                        .Height = AltezzaLiberaControllo
                    Else
                        .Height = SizeDefaultControllo.Height
                    End If
                    .Top = PrimoTopLeft.Y + (.Height + DistanzaControlli) * Posizione + Me.AutoScrollPosition.Y
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

                Case Else
                    MsgBox("Unexpected event")
                    Exit Sub
            End Select
        End With
    End Sub
    Private Sub _PictureBoxSwitchModalitaSliding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxCambioModalita.Click
        If Not Initialized Then Exit Sub
        Select Case _ModalitaSliding
            Case PublicEnumerations.ModalitaDiSliding.Orizzontale
                ImpostaModalitaSliding(PublicEnumerations.ModalitaDiSliding.Verticale)
            Case PublicEnumerations.ModalitaDiSliding.Verticale
                ImpostaModalitaSliding(PublicEnumerations.ModalitaDiSliding.Orizzontale)
            Case Else
                MsgBox("Unexpected event")
                Exit Sub
        End Select
    End Sub
    Sub ImpostaModalitaSliding(ByVal ModalitaSliding As PublicEnumerations.ModalitaDiSliding)
        Me.Controls.Clear()
        Me.ModalitaSliding = ModalitaSliding
        Dim k As Integer = 0
        For Each Controllo As Control In Controlli
            PosizionaControllo(Controllo, k)
            k += 1
        Next
        Me.Controls.AddRange(Controlli.ToArray)
    End Sub
    Private Sub _MyNumeric_UpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MyNumeric_UpDown.ValoreChanged_TextChanged
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler _
            (AddressOf _MyNumeric_UpDown_ValueChanged_IC, sender, e, Initialized)
        End If
    End Sub
    Sub _MyNumeric_UpDown_ValueChanged_IC(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim IntValue As Integer = Convert.ToInt32(_MyNumeric_UpDown.Value)
            If IntValue < 0 Then Exit Sub
            MyNumeric_UpDown.Enabled = False
            Dim Differenza As Integer = IntValue - Controlli.Count
            Select Case Differenza
                Case Is > 0
                    For index As Integer = 0 To Differenza - 1
                        EffettuaRichiestaAggiuntaControllo()
                    Next
                Case Is < 0
                    For index As Integer = 0 To -Differenza - 1
                        Dim ControlloCorrete As Control = Controlli(Controlli.Count - 1)
                        Dim Annulla As Boolean
                        With ControlloCorrete
                            AnnullaCancellazioneControlloCorrente = False
                            RaiseEvent RichiestaRimozioneControllo(ControlloCorrete, e)
                            Annulla = AnnullaCancellazioneControlloCorrente
                            If Not Annulla Then
                                If ApriDialogoCancellazioneControlloCorrente Then
                                    ApriDialogoCancellazioneControlloCorrente = False
                                    If MsgBox(_MessaggioConfermaRimozioneControllo, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                                        Annulla = True
                                    End If
                                End If
                                If Not Annulla Then
                                    RaiseEvent RemovingControllo(ControlloCorrete, e)
                                    Controlli.RemoveAt(Controlli.Count - 1)
                                    RaiseEvent RemovedControllo(ControlloCorrete, e)
                                    FormProcedures.DistruggiOggettoSeEsiste(ControlloCorrete)
                                End If
                            End If
                        End With
                    Next
            End Select
        Finally

            _MyNumeric_UpDown.Enabled = True

        End Try
    End Sub
    Function EffettuaRichiestaAggiuntaControllo() As Boolean

        Dim Controllo As Control = RichiestaControllo.Invoke()
        If Controllo IsNot Nothing Then
            Controlli.Add(Controllo)
            PosizionaControllo(Controllo, Controlli.Count - 1)
            Me.Controls.Add(Controllo)
            RaiseEvent ControlloAppeso(Controllo, EventArgs.Empty)
            Return True
        End If
        Return False
    End Function
    Sub ClearAll()
        Me.Controls.Clear()
        Controlli.Clear()
        If MyNumeric_UpDown IsNot Nothing Then MyNumeric_UpDown.Value = 0
    End Sub

    Private Sub PanelContenitoreControlli_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler _
        (AddressOf PanelContenitoreControlli_DragDrop_IC, sender, e, Initialized)
        End If
    End Sub
    Private Sub PanelContenitoreControlli_DragDrop_IC(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        RaiseEvent DragDrop_PannelloControlli(sender, e)

        Dim UltimoControlloInserito As Control = Controlli(Controlli.Count - 1)
        Select Case ModalitaSliding

            Case PublicEnumerations.ModalitaDiSliding.Orizzontale

                If e.X > UltimoControlloInserito.Left + UltimoControlloInserito.Width Then
                    EffettuaRichiestaAggiuntaControllo()
                End If

            Case PublicEnumerations.ModalitaDiSliding.Verticale

                If e.Y > UltimoControlloInserito.Top + UltimoControlloInserito.Height Then
                    EffettuaRichiestaAggiuntaControllo()
                End If

            Case Else
                MsgBox("Unexpected event")
                Exit Sub

        End Select
    End Sub
End Class
