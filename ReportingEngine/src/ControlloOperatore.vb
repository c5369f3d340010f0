Imports AppBasics

''' <summary>
''' The AND / OR operator between two conditions on the SQL condition editor grid
''' (SQLConditionEditorControl), with a handle to drag it to another nesting column. A new operator
''' is AND.
''' </summary>
Public Class ControlloOperatore
    Inherits ControlloSQLConditionEditorControl

    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Invoked (sender: this control) when the user chooses another operator.
    ''' </summary>
    Public OperatoreCambiato As EventHandler
    Public OperatoreCorrente As PublicEnumerations.ListaOperatori = PublicEnumerations.ListaOperatori.NonDefinito

    Friend WithEvents LabelManiglia As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOperatore As System.Windows.Forms.ComboBox

    Private Initialized As Boolean

    Public Sub New()
        MyBase.New()
        Me.LabelManiglia = New System.Windows.Forms.Label
        Me.ComboBoxOperatore = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        With Me.LabelManiglia
            .Dock = DockStyle.Left
            .Width = 12
            .BackColor = Color.DarkOrange
            .Cursor = Cursors.SizeAll
        End With
        With Me.ComboBoxOperatore
            .Dock = DockStyle.Fill
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.AddRange(New Object() {"AND", "OR"})
        End With
        Me.Controls.Add(Me.ComboBoxOperatore)
        Me.Controls.Add(Me.LabelManiglia)
        Me.Name = "ControlloOperatore"
        Me.Size = New Size(90, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Call after MessagingSystemForWinforms and OperatoreCambiato are set. The operator starts as
    ''' AND; the handle then moves the control (the editor snaps it to the grid when the drag ends).
    ''' </summary>
    Public Sub Initialize_ControlloOperatore()
        ComboBoxOperatore.Text = "AND"
        OperatoreCorrente = PublicEnumerations.ListaOperatori.AND_Sql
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

    Private Shared Function OperatoreDaTesto(ByVal Testo As String) As PublicEnumerations.ListaOperatori
        Select Case Testo
            Case "AND"
                Return PublicEnumerations.ListaOperatori.AND_Sql
            Case "OR"
                Return PublicEnumerations.ListaOperatori.OR_Sql
            Case Else
                Return PublicEnumerations.ListaOperatori.NonDefinito
        End Select
    End Function

    ''' <summary>
    ''' Only a choice made by the user is reported; the editor sets the text and OperatoreCorrente
    ''' itself when it restores an operator.
    ''' </summary>
    Private Sub ComboBoxOperatore_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxOperatore.SelectionChangeCommitted
        If Not Initialized Then Exit Sub
        OperatoreCorrente = OperatoreDaTesto(CStr(ComboBoxOperatore.SelectedItem))
        If OperatoreCambiato IsNot Nothing Then OperatoreCambiato.Invoke(Me, e)
    End Sub

End Class
