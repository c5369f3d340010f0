''' <summary>
''' Modeless colour picker: red, green and blue sliders with a sample. Each change calls
''' ColorChanged with the chosen Color as sender.
''' </summary>
Public Class ColorChooserForm
    Inherits System.Windows.Forms.Form

    Public ColorChanged As EventHandler

    Private WithEvents TrackBarRed As New TrackBar
    Private WithEvents TrackBarGreen As New TrackBar
    Private WithEvents TrackBarBlue As New TrackBar
    Private WithEvents ButtonAltri As New Button
    Private PanelCampione As New Panel
    Private ImpostazioneInCorso As Boolean

    Public Sub New()
        Me.Text = "Color"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ClientSize = New Size(300, 190)
        Dim Y As Integer = 8
        For Each Barra As TrackBar In New TrackBar() {TrackBarRed, TrackBarGreen, TrackBarBlue}
            With Barra
                .Minimum = 0
                .Maximum = 255
                .TickFrequency = 16
                .SetBounds(8, Y, 200, 45)
            End With
            Me.Controls.Add(Barra)
            Y += 50
        Next
        PanelCampione.SetBounds(216, 8, 76, 140)
        PanelCampione.BorderStyle = BorderStyle.FixedSingle
        ButtonAltri.SetBounds(216, 156, 76, 26)
        ButtonAltri.Text = "More..."
        Me.Controls.Add(PanelCampione)
        Me.Controls.Add(ButtonAltri)
    End Sub

    ''' <summary>
    ''' Shows Colore on the sliders. With SenzaNotifica the change is not reported to ColorChanged.
    ''' </summary>
    Public Sub ImpostaColore(ByVal Colore As Color, ByVal SenzaNotifica As Boolean)
        ImpostazioneInCorso = SenzaNotifica
        TrackBarRed.Value = Colore.R
        TrackBarGreen.Value = Colore.G
        TrackBarBlue.Value = Colore.B
        ImpostazioneInCorso = False
        PanelCampione.BackColor = ColoreCorrente()
        If Not SenzaNotifica Then NotificaColore()
    End Sub

    Public Function ColoreCorrente() As Color
        Return Color.FromArgb(TrackBarRed.Value, TrackBarGreen.Value, TrackBarBlue.Value)
    End Function

    Private Sub Barra_Scroll(sender As Object, e As EventArgs) Handles TrackBarRed.ValueChanged, TrackBarGreen.ValueChanged, TrackBarBlue.ValueChanged
        If ImpostazioneInCorso Then Exit Sub
        PanelCampione.BackColor = ColoreCorrente()
        NotificaColore()
    End Sub

    Private Sub ButtonAltri_Click(sender As Object, e As EventArgs) Handles ButtonAltri.Click
        Using Dialogo As New ColorDialog
            Dialogo.Color = ColoreCorrente()
            If Dialogo.ShowDialog(Me) = DialogResult.OK Then ImpostaColore(Dialogo.Color, False)
        End Using
    End Sub

    Private Sub NotificaColore()
        If ColorChanged IsNot Nothing Then ColorChanged.Invoke(ColoreCorrente(), EventArgs.Empty)
    End Sub

End Class
