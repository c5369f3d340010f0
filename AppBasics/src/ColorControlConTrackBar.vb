''' <summary>
''' Edits an ImpostazioniColoreAlphaVisibile: the colour of its DrawStyle (the one named by
''' ColorSelectedForEdit), its alpha level on a track bar (0 to 255) and whether it is shown.
''' Every change raises AttributiChanged.
''' </summary>
Public Class ColorControlConTrackBar
    Inherits System.Windows.Forms.UserControl

    Public Event AttributiChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Property ColorSelectedForEdit As PublicEnumerations.ColorSelectedForEdit = PublicEnumerations.ColorSelectedForEdit.Forecolor

    Private WithEvents CheckBoxVisibile As New CheckBox
    Private WithEvents ButtonColore As New Button
    Private WithEvents TrackBarAlpha As New TrackBar
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Caricamento As Boolean

    Public Sub New()
        CheckBoxVisibile.SetBounds(4, 4, 220, 22)
        CheckBoxVisibile.Checked = True
        ButtonColore.SetBounds(230, 2, 80, 24)
        ButtonColore.Text = "Color..."
        With TrackBarAlpha
            .Minimum = 0
            .Maximum = 255
            .TickFrequency = 16
            .Value = 255
            .SetBounds(4, 30, 306, 45)
        End With
        Me.Controls.AddRange(New Control() {CheckBoxVisibile, ButtonColore, TrackBarAlpha})
        Me.Size = New Size(316, 82)
    End Sub

    Public Property NomeOggetto As String
        Get
            Return CheckBoxVisibile.Text
        End Get
        Set(value As String)
            CheckBoxVisibile.Text = value
        End Set
    End Property

    Private _ImpostazioniColoreAlphaVisibile As ImpostazioniColoreAlphaVisibile
    Public Property ImpostazioniColoreAlphaVisibile As ImpostazioniColoreAlphaVisibile
        Get
            Return _ImpostazioniColoreAlphaVisibile
        End Get
        Set(value As ImpostazioniColoreAlphaVisibile)
            _ImpostazioniColoreAlphaVisibile = value
            CaricaValori()
        End Set
    End Property

    Public Sub InitializeColorControlConTrackBar(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        CaricaValori()
    End Sub

    Private Sub CaricaValori()
        If _ImpostazioniColoreAlphaVisibile Is Nothing Then Exit Sub
        Caricamento = True
        With _ImpostazioniColoreAlphaVisibile
            CheckBoxVisibile.Checked = .ShowItem
            TrackBarAlpha.Value = Math.Max(0, Math.Min(255, .LivelloAlpha))
            If .DrawStyle IsNot Nothing Then ButtonColore.BackColor = Color.FromArgb(255, ColoreCorrente())
        End With
        Caricamento = False
    End Sub

    Private Function ColoreCorrente() As Color
        With _ImpostazioniColoreAlphaVisibile.DrawStyle
            Select Case ColorSelectedForEdit
                Case PublicEnumerations.ColorSelectedForEdit.BackColor
                    Return .BackColor
                Case PublicEnumerations.ColorSelectedForEdit.BorderColor
                    Return .BorderColor
                Case Else
                    Return .Forecolor
            End Select
        End With
    End Function

    Private Sub Valori_Changed(sender As Object, e As EventArgs) Handles CheckBoxVisibile.CheckedChanged, TrackBarAlpha.ValueChanged
        If Caricamento OrElse _ImpostazioniColoreAlphaVisibile Is Nothing Then Exit Sub
        With _ImpostazioniColoreAlphaVisibile
            .ShowItem = CheckBoxVisibile.Checked
            .LivelloAlpha = TrackBarAlpha.Value
            .StatusChanged = True
        End With
        RaiseEvent AttributiChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ButtonColore_Click(sender As Object, e As EventArgs) Handles ButtonColore.Click
        If _ImpostazioniColoreAlphaVisibile Is Nothing OrElse _ImpostazioniColoreAlphaVisibile.DrawStyle Is Nothing Then Exit Sub
        Dim Scelta As PublicEnumerations.ColorSelectedForEdit = ColorSelectedForEdit
        If Scelta <> PublicEnumerations.ColorSelectedForEdit.BackColor AndAlso Scelta <> PublicEnumerations.ColorSelectedForEdit.BorderColor Then
            Scelta = PublicEnumerations.ColorSelectedForEdit.Forecolor
        End If
        _ImpostazioniColoreAlphaVisibile.DrawStyle.EditColoreBase(Me.FindForm(), Scelta, AddressOf ColoreScelto)
    End Sub

    Private Sub ColoreScelto(sender As Object, e As EventArgs)
        ButtonColore.BackColor = Color.FromArgb(255, ColoreCorrente())
        _ImpostazioniColoreAlphaVisibile.DrawStyle.RecomputeFormatFlags_CreateBrushesAndPens()
        _ImpostazioniColoreAlphaVisibile.StatusChanged = True
        RaiseEvent AttributiChanged(Me, EventArgs.Empty)
    End Sub

End Class
