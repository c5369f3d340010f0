''' <summary>
''' Gathers change notifications from its child controls and re-raises them as one ValoreModificato
''' event, with itself as sender. Remote status changes are passed on only after
''' InitializeStringPositionAndFormatSetter has run. Edits to the offsets, autocenter boxes, colour
''' or text are passed on at once.
''' </summary>
Public Class StringPositionAndFormatSetter
    Private _StringaDescrittivaDiStringa As String

    ''' <summary>
    ''' The value lives in the label's text, so reading it returns whatever the label currently
    ''' shows.
    ''' </summary>
    Public Property StringaDescrittivaDiStringa() As String
        Get
            Return LabelNomeStringa.Text
        End Get
        Set(ByVal Value As String)
            LabelNomeStringa.Text = Value
        End Set
    End Property

    Public Event ValoreModificato(ByVal sender As Object, ByVal e As EventArgs)
    Dim Initialized As Boolean
    Public Sub InitializeStringPositionAndFormatSetter()
        Initialized = True
    End Sub
    Public Sub StringaConFormati_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Before initialization, remote changes are dropped, not queued.
        If Not Initialized Then
            Exit Sub
        End If

        RaiseEvent ValoreModificato(Me, e)
    End Sub

    Private Sub ModificaCheRichiedeSalvataggioInterfacciaSuClasse(ByVal sender As Object, ByVal e As System.EventArgs) Handles ValueControlOffsetOrizzontaleStringa.ValoreModificato, ValueControlOffsetVerticaleStringa.ValoreModificato, CheckBoxHorizontalAutocenter.CheckedChanged, CheckBoxVerticalAutocenter.CheckedChanged, ColorControlConTrackBarStringa.AttributiChanged, TextBoxContenutoStringa.TextChanged
        RaiseEvent ValoreModificato(Me, e)
    End Sub

End Class
