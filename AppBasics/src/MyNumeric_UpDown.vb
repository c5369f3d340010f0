' A NumericUpDown that raises its own ValoreChanged_TextChanged event when the value changes by
' typing, by the spin buttons or by the mouse wheel. A shared Semaphore flag blocks re-entry, so
' the text change that setting Value provokes returns early and does not raise a second event.
' Typed text raises the event only when it is numeric and lies within Minimum..Maximum. Steps from
' the buttons or the wheel raise it only when Value actually moved.
Imports System.ComponentModel

Public Class MyNumeric_UpDown
    Inherits NumericUpDown
    ''' <summary>
    ''' Set True on entry to each overridden handler and False at its end; while it is True, the
    ''' other handlers return at once.
    ''' </summary>
    Dim Semaphore As Boolean
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As IContainer)
        ' Chains to the parameterless constructor, so InitializeComponent runs before the control
        ' is added to the container.
        MyClass.New()
        Container.Add(Me)
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Event ValoreChanged_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Protected Overrides Sub OnTextBoxTextChanged(ByVal source As Object, ByVal e As System.EventArgs)
        If Semaphore Then  ' exit
            Return
        End If
        Semaphore = True

        MyBase.OnTextBoxTextChanged(source, e)

        ' Example with range 0..10: typing "12" passes the base handling but raises no event.
        If Acceptable(DirectCast(source, TextBox).Text) Then RaiseEvent ValoreChanged_TextChanged(Me, EventArgs.Empty)
        Semaphore = False
    End Sub
    ''' <summary>
    ''' Stringa is untyped; IsNumeric guards the CDbl conversion, and both range ends count as
    ''' acceptable.
    ''' </summary>
    Public Function Acceptable(Stringa) As Boolean
        If IsNumeric(Stringa) Then
            Dim val As Double = CDbl(Stringa)
            If (val >= Convert.ToDouble(Minimum) AndAlso val <= Convert.ToDouble(Maximum)) Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Overrides Sub UpButton()
        If Semaphore Then  ' exit
            Return
        End If

        Semaphore = True
        Dim AppFlagUpDown As Boolean
        ' Example: Value 9, Increment 2, Maximum 10 gives 10; at 10 nothing changes and no event
        ' is raised.
        If Me.Value < Me.Maximum Then Me.Value = Math.Min(Me.Value + Me.Increment, Me.Maximum) : AppFlagUpDown = True
        If AppFlagUpDown Then RaiseEvent ValoreChanged_TextChanged(Me, EventArgs.Empty)
        Semaphore = False
    End Sub
    Public Overrides Sub DownButton()
        If Semaphore Then  ' exit
            Return
        End If
        Semaphore = True
        Dim AppFlagUpDown As Boolean

        If Me.Value > Me.Minimum Then Me.Value = Math.Max(Me.Value - Me.Increment, Me.Minimum) : AppFlagUpDown = True
        If AppFlagUpDown Then RaiseEvent ValoreChanged_TextChanged(Me, EventArgs.Empty)
        Semaphore = False
    End Sub
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Semaphore Then  ' exit
            Return
        End If
        Semaphore = True
        Dim AppFlagUpDown As Boolean
        ' A zero Delta falls into the downward branch.
        If e.Delta > 0 Then
            If Me.Value < Me.Maximum Then Me.Value = Math.Min(Me.Value + Me.Increment, Me.Maximum) : AppFlagUpDown = True
        Else
            If Me.Value > Me.Minimum Then Me.Value = Math.Max(Me.Value - Me.Increment, Me.Minimum) : AppFlagUpDown = True
        End If
        If AppFlagUpDown Then RaiseEvent ValoreChanged_TextChanged(Me, EventArgs.Empty)
        ' Pending messages are pumped while Semaphore is still True, so any handler they trigger
        ' returns early.
        Application.DoEvents()
        If Not Me.Focused Then Me.Focus()
        Semaphore = False
    End Sub
End Class
