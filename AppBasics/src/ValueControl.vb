''' <summary>
''' Keeps a TrackBar and a numeric up-down showing one bounded value, with labels for a name and a
''' unit. Setting the minimum or maximum pushes the limits to both controls. ValoreCorrente clamps
''' to those limits before writing to both controls. Changes from either control go through one
''' handler that copies the value across and raises ValoreModificato.
''' </summary>
Public Class ValueControl

    ''' <summary>
    ''' Re-entrancy guard: the handler writes the other control's value, which fires that control's
    ''' change event, and this flag makes the nested call return at once.
    ''' </summary>
    Dim ValueChanged_SR As Boolean

    Public Event ValoreModificato(ByVal sender As Object, ByVal e As System.EventArgs)

    Private _NomeOggetto As String = String.Empty
    Property NomeOggetto() As String
        Get
            Return _NomeOggetto
        End Get
        Set(ByVal value As String)
            _NomeOggetto = value
            Me.LabelNomeOggetto.Text = _NomeOggetto
        End Set
    End Property

    Private _Unit As String = String.Empty
    Property Unit() As String
        Get
            Return _Unit
        End Get
        Set(ByVal value As String)
            _Unit = value
            Me.LabelUnit.Text = _Unit
        End Set
    End Property

    Private _ValoreMinimo As Double = 0

    Property ValoreMinimo() As Double
        Get
            Return _ValoreMinimo
        End Get
        Set(ByVal value As Double)
            _ValoreMinimo = value
            ImpostaMinMaxTrack()
        End Set
    End Property

    Private _ValoreMassimo As Double = 100

    Property ValoreMassimo() As Double
        Get
            Return _ValoreMassimo
        End Get
        Set(ByVal value As Double)
            _ValoreMassimo = value
            ImpostaMinMaxTrack()
        End Set
    End Property

    Public Sub ImpostaMinMaxTrack()
        Me.TrackBar.Minimum = _ValoreMinimo
        Me.MyNumeric_UpDown.Minimum = _ValoreMinimo
        Me.TrackBar.Maximum = _ValoreMassimo
        Me.MyNumeric_UpDown.Maximum = _ValoreMassimo
        ' Ten tick intervals across the range, e.g. 0 to 100 gives a tick every 10.
        Me.TrackBar.TickFrequency = (Me.TrackBar.Maximum - Me.TrackBar.Minimum) / 10
    End Sub


    Private _ValoreCorrente As Double = 100

    Property ValoreCorrente() As Double
        Get
            Return _ValoreCorrente
        End Get
        Set(ByVal value As Double)
            ' Clamps against the up-down's limits rather than the fields, so it relies on
            ' ImpostaMinMaxTrack having run; with 0 to 100, 150 becomes 100.
            If CDec(value) > Me.MyNumeric_UpDown.Maximum Then value = Me.MyNumeric_UpDown.Maximum
            If CDec(value) < Me.MyNumeric_UpDown.Minimum Then value = Me.MyNumeric_UpDown.Minimum

            _ValoreCorrente = value
            Me.MyNumeric_UpDown.Value = value
            Me.TrackBar.Value = value
        End Set
    End Property

    Private Sub ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyNumeric_UpDown.ValoreChanged_TextChanged, TrackBar.ValueChanged

        If Me.ValueChanged_SR = True Then Exit Sub
        Me.ValueChanged_SR = True

        If sender Is Me.TrackBar Then
            Me.ValoreCorrente = Me.TrackBar.Value
            Me.MyNumeric_UpDown.Value = Me._ValoreCorrente
        Else
            Me.ValoreCorrente = Me.MyNumeric_UpDown.Value
            Me.TrackBar.Value = Me._ValoreCorrente
        End If

        ' Raised once per change, after both controls agree; a ValoreCorrente set from code that
        ' moves the TrackBar also reaches here through the TrackBar's ValueChanged event.
        RaiseEvent ValoreModificato(Me, EventArgs.Empty)

        Me.ValueChanged_SR = False
    End Sub

End Class
