''' <summary>
''' Value follows the text twice. While typing, out-of-range numbers are silently clamped. On
''' Validating, they are rejected with a message.
''' </summary>
Public Class NumericTextBox

    Private UltimoInputAccettato As String = String.Empty

    Public Property RestringiAdInteri As Boolean
    Public Property VietaBlank As Boolean
    Public Property MassimoValore As Double = 10000000000
    Public Property MinimoValore As Double = 0
    Public Property MsgBlankVietato As String = "A value must be specified"
    Public Property MsgValoreNonNumerico As String = "A numeric value must be specified"
    Public Property MsgSottoMinimoValore As String = "Minimum value exceeded"
    Public Property MsgSopraMassimoValore As String = "Maximum value exceeded"

    ''' <summary>
    ''' Keeps its previous content whenever the text does not parse.
    ''' </summary>
    Public Value As Double

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub NumericTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        'Se il background color è giallo lo ripristino perché probabilmente
        'è stata cambiata la stringa subito dopo un messaggio di errore di input
        If Me.BackColor <> Color.White Then Me.BackColor = Color.White

        Dim TestoRicevuto As String = Me.Text.Trim
        Dim ValoreNumerico As Double

        'Controllo che il testo sia un valore numerico
        If Not Double.TryParse(TestoRicevuto, ValoreNumerico) Then Exit Sub

        'Se siamo in modalità arrotondamento ai numeri interi
        If RestringiAdInteri Then
            ' CInt rounds half to even: 2.5 gives 2, 3.5 gives 4, and 2.6 gives 3.
            ValoreNumerico = CInt(ValoreNumerico)
        End If

        'Imposto fra il massimo valore e il minimo valore se fuori range
        If ValoreNumerico > MassimoValore Then
            ' Only Value is clamped; the text is left as typed. With the defaults, "-5" sets Value
            ' to 0 but still shows "-5" until Validating rejects it.
            ValoreNumerico = MassimoValore
        ElseIf ValoreNumerico < MinimoValore Then
            ValoreNumerico = MinimoValore
        End If

        Value = ValoreNumerico
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the text parses and lies within range. Empty
    ''' text fails TryParse, so it is rejected here.
    ''' </summary>
    Private Sub NumericTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        Dim TestoRicevuto As String = Me.Text.Trim
        Dim ValoreNumerico As Double

        'Controllo che il testo sia un valore numerico
        If Not Double.TryParse(TestoRicevuto, ValoreNumerico) Then
            MsgBox("Value is not valid")
            Me.BackColor = Color.Yellow
            Me.Focus()
            e.Cancel = True
            Exit Sub
        End If

        'Se siamo in modalità arrotondamento ai numeri interi
        If RestringiAdInteri Then
            ' The range check uses the rounded value. With RestringiAdInteri set and a maximum of
            ' 10, "10.4" rounds to 10 and passes.
            ValoreNumerico = CInt(ValoreNumerico)
        End If

        'Controllo di essere fra il massimo e il minimo voluto
        If ValoreNumerico > MassimoValore Then
            MsgBox(MsgSopraMassimoValore, vbInformation)
            Me.BackColor = Color.Yellow
            Me.Focus()
            e.Cancel = True
            Exit Sub
        ElseIf ValoreNumerico < MinimoValore Then
            MsgBox(MsgSottoMinimoValore, vbInformation)
            Me.BackColor = Color.Yellow
            Me.Focus()
            e.Cancel = True
            Exit Sub
        End If

        Value = ValoreNumerico
    End Sub

End Class
