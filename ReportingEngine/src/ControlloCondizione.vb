Imports AppBasics

''' <summary>
''' One condition on the SQL condition editor grid (SQLConditionEditorControl): the SQL text of the
''' condition, a handle to drag it to another nesting column and a button to remove it. A condition
''' that uses an aggregate function (ContieneFunzione) goes into HAVING, the others into WHERE.
''' </summary>
Public Class ControlloCondizione
    Inherits ControlloSQLConditionEditorControl

    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Invoked (sender: this control) when the user has changed the text of the condition.
    ''' </summary>
    Public CondizioniChanged As EventHandler
    ''' <summary>
    ''' Invoked with this control's PuntoGriglia when the user asks to remove the condition.
    ''' </summary>
    Public RichiestaRimozioneCondizione As Delegates_AppBasics.GenericArgSub

    Friend WithEvents LabelManiglia As System.Windows.Forms.Label
    Friend WithEvents TextBoxCondition As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    Private Initialized As Boolean
    Private TestoAllaEntrata As String

    ''' <summary>
    ''' The SQL aggregate functions, followed by an opening parenthesis.
    ''' </summary>
    Private Shared ReadOnly RegexFunzioneAggregata As New System.Text.RegularExpressions.Regex(
        "\b(COUNT|SUM|AVG|MIN|MAX|STDEV|STDEVP|STDDEV|STDDEV_POP|STDDEV_SAMP|VAR|VARP|VARIANCE|VAR_POP|VAR_SAMP)\s*\(",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    ''' <summary>
    ''' True when the condition uses an aggregate function (COUNT, SUM, AVG, MIN, MAX ...), so it
    ''' belongs to HAVING rather than WHERE.
    ''' </summary>
    Public ReadOnly Property ContieneFunzione As Boolean
        Get
            Return RegexFunzioneAggregata.IsMatch(TextBoxCondition.Text)
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.LabelManiglia = New System.Windows.Forms.Label
        Me.TextBoxCondition = New System.Windows.Forms.TextBox
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip
        Me.SuspendLayout()
        With Me.LabelManiglia
            .Dock = DockStyle.Left
            .Width = 12
            .BackColor = Color.SteelBlue
            .Cursor = Cursors.SizeAll
        End With
        With Me.ButtonRemove
            .Dock = DockStyle.Right
            .Width = 24
            .Text = "X"
            .FlatStyle = FlatStyle.Flat
        End With
        With Me.TextBoxCondition
            .Dock = DockStyle.Fill
            .Multiline = True
            .ScrollBars = ScrollBars.Vertical
        End With
        Me.Controls.Add(Me.TextBoxCondition)
        Me.Controls.Add(Me.LabelManiglia)
        Me.Controls.Add(Me.ButtonRemove)
        Me.ToolTip1.SetToolTip(Me.LabelManiglia, "Drag to nest the condition (move it right) or to close the parenthesis (move it left)")
        Me.ToolTip1.SetToolTip(Me.ButtonRemove, "Remove the condition")
        Me.Name = "ControlloCondizione"
        Me.Size = New Size(320, 40)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Call after MessagingSystemForWinforms, CondizioniChanged and RichiestaRimozioneCondizione
    ''' are set: the handle then moves the control (the editor snaps it to the grid when the drag
    ''' ends).
    ''' </summary>
    Public Sub Initialize_ControlloCondizione()
        With Me.FunzionalitaMovimentoRettangolo
            .ControlloCoperto = Me
            .ControlloSensibile = Me.LabelManiglia
            .RettangoloDaMuovere = Me.Bounds
            .MovimentoAbilitato = True
            .RidimensionamentoAbilitato = False
            .PressioneControlNonNecessariaPerMove = True
            .MinimaWidth = Me.Width
            .MinimaHeight = Me.Height
        End With
        Initialized = True
    End Sub

    Private Sub TextBoxCondition_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCondition.Enter
        TestoAllaEntrata = TextBoxCondition.Text
    End Sub

    Private Sub TextBoxCondition_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCondition.Leave
        If Not Initialized Then Exit Sub
        If TextBoxCondition.Text = TestoAllaEntrata Then Exit Sub
        TestoAllaEntrata = TextBoxCondition.Text
        If CondizioniChanged IsNot Nothing Then CondizioniChanged.Invoke(Me, EventArgs.Empty)
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If Not Initialized Then Exit Sub
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemove_Click_IC, Initialized)
    End Sub

    Public Sub ButtonRemove_Click_IC()
        If MsgBox("The condition " & TextBoxCondition.Text & " will be removed. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        RichiestaRimozioneCondizione.Invoke(Me.PuntoGriglia)
    End Sub

End Class
