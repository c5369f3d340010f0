' Links a CheckBox to a TextBox, RichTextBox or DataGrid. Checking the box gives the control an
' editable look and unchecking it gives a read-only one. The constructor records the control's
' background colour and subscribes to CheckedChanged, and each change then branches on the
' control's exact type. While editing is on, the form's AcceptButton is removed and kept aside, so
' Enter reaches the control instead of pressing that button; it is put back when the box is
' unchecked.
Imports System.Windows.Forms

Public Class FunzionalitaEnfatizzazioneAbilitazioneEditing
    'Dichiarazioni
    Private ControlUsedForEdit As Control
    Private ControlloAbilitazione As CheckBox
    Private HostForm As Form
    'Variabili
    Private HostFormAcceptButton As Button
    Private TextBox As TextBox
    Private RichTextBox As RichTextBox
    Private DataGrid As DataGrid
    ''' <summary>
    ''' Holds the background colour the control had at construction. It is reapplied to a TextBox or
    ''' RichTextBox when editing is switched off.
    ''' </summary>
    Private ControlUsedForNonEdit As Drawing.Color

    Public Sub New( _
        ByVal ControlUsedForEdit As Control _
        , ByVal ControlloAbilitazione As CheckBox _
        , ByVal HostForm As Form _
        )
        Me.ControlUsedForEdit = ControlUsedForEdit
        Me.ControlloAbilitazione = ControlloAbilitazione
        Me.HostForm = HostForm
        ' Only the colour is captured here. No look is applied until the CheckBox first changes
        ' state.
        ControlUsedForNonEdit = Me.ControlUsedForEdit.BackColor
        AddHandler ControlloAbilitazione.CheckedChanged, AddressOf EffettoEnfasiEditing
    End Sub

    Private Sub EffettoEnfasiEditing(ByVal sender As Object, ByVal e As EventArgs)

        ' GetType Is compares exact types, so a class derived from any of the three controls falls
        ' through to the exception branch.
        If ControlUsedForEdit.GetType Is GetType(TextBox) Then
            'TextBox
            TextBox = DirectCast(ControlUsedForEdit, TextBox)
            With TextBox
                If ControlloAbilitazione.Checked Then
                    ' DirectCast throws if AcceptButton holds an IButtonControl that is not a
                    ' Button. A form with no AcceptButton stores Nothing, and unchecking then
                    ' leaves AcceptButton unset.
                    HostFormAcceptButton = DirectCast(HostForm.AcceptButton, Button)
                    HostForm.AcceptButton = Nothing
                    .ReadOnly = False
                    .ForeColor = Color.Black
                    .BorderStyle = BorderStyle.Fixed3D
                    .BackColor = Color.White
                    .Focus()
                Else
                    ' Unchecking before any check finds nothing stored, so AcceptButton is left as
                    ' it is.
                    If HostFormAcceptButton IsNot Nothing Then HostForm.AcceptButton = HostFormAcceptButton
                    .ReadOnly = True
                    .ForeColor = Color.Green
                    .BackColor = ControlUsedForNonEdit
                    .BorderStyle = BorderStyle.None
                End If
            End With
            'Fine TextBox

        ElseIf ControlUsedForEdit.GetType Is GetType(RichTextBox) Then
            'Inizio RichTextBox
            RichTextBox = DirectCast(ControlUsedForEdit, RichTextBox)
            With RichTextBox
                If ControlloAbilitazione.Checked Then
                    HostFormAcceptButton = DirectCast(HostForm.AcceptButton, Button)
                    HostForm.AcceptButton = Nothing
                    .ReadOnly = False
                    .ForeColor = Color.Black
                    .BorderStyle = BorderStyle.Fixed3D
                    .BackColor = Color.White
                    .Focus()
                Else
                    If HostFormAcceptButton IsNot Nothing Then HostForm.AcceptButton = HostFormAcceptButton
                    .ReadOnly = True
                    .ForeColor = Color.Green
                    .BackColor = ControlUsedForNonEdit
                    .BorderStyle = BorderStyle.None
                End If
            End With
            'Fine RichTextBox

        ElseIf ControlUsedForEdit.GetType Is GetType(DataGrid) Then
            'Inizio DataGrid
            DataGrid = DirectCast(ControlUsedForEdit, DataGrid)
            ' For a DataGrid only ReadOnly and the border change; its colours are left untouched.
            With DataGrid
                If ControlloAbilitazione.Checked Then
                    HostFormAcceptButton = DirectCast(HostForm.AcceptButton, Button)
                    HostForm.AcceptButton = Nothing
                    .ReadOnly = False
                    .BorderStyle = BorderStyle.Fixed3D
                    .Focus()
                Else
                    If HostFormAcceptButton IsNot Nothing Then HostForm.AcceptButton = HostFormAcceptButton
                    .ReadOnly = True
                    .BorderStyle = BorderStyle.None
                End If
            End With
            'Fine DataGrid

        Else
            ' Raised on every CheckedChanged when the control is not exactly one of the three
            ' handled types.
            Throw New Exception("unexpected event [new type of ControlUsedForEdit]")

        End If

    End Sub
End Class
