Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Collapses a control to RolledUpSize height and restores it later, toggled by double-clicking
''' ControlloSensibile or by the two picture boxes and menu items, whose visibility shows which
''' action is available.
''' </summary>
Public Class RollingSystem

    Public IsRolledUp As Boolean
    Public MinimaSizeRollDown As Integer
    ''' <summary>
    ''' Height to restore on RollDown; saved by each RollUp and seeded in the constructor with the
    ''' control's starting height.
    ''' </summary>
    Public UltimaRollDownHeight As Integer
    Public RolledUpSize As Integer

    Friend WithEvents Control As Control
    Friend WithEvents ControlloSensibile As Control
    Friend WithEvents PictureBoxRollUp As PictureBox
    Friend WithEvents PictureBoxRollDown As PictureBox
    Friend WithEvents ToolStripMenuItemClose As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpen As ToolStripMenuItem

    Public Event RolledUp(ByVal sender As Object, ByVal e As EventArgs)
    Public Event RolledDown(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' After a button or menu click, SR_Click stays True until this timer ticks 300 ms later, so
    ''' repeated clicks in that window are ignored; each accepted click creates a new timer.
    ''' </summary>
    Private WithEvents NoRenterTimer As Timer
    Private SR_Click As Boolean

    Public Sub New(ByVal Control As Control, _
                   ByVal ControlloSensibile As Control, _
                   ByVal MinimaSizeRollDown As Integer, _
                   ByVal RolledUpSize As Integer, _
                   ByVal InitiallyIsRolledUp As Boolean, _
                   ByVal PictureBoxRollUp As PictureBox, _
                   ByVal PictureBoxRollDown As PictureBox, _
                   ByVal ToolStripMenuItemRollUp As ToolStripMenuItem, _
                   ByVal ToolStripMenuItemRollDown As ToolStripMenuItem)

        Me.Control = Control
        Me.ControlloSensibile = ControlloSensibile
        Me.MinimaSizeRollDown = MinimaSizeRollDown
        Me.UltimaRollDownHeight = Control.Height
        Me.RolledUpSize = RolledUpSize
        Me.PictureBoxRollUp = PictureBoxRollUp
        Me.PictureBoxRollDown = PictureBoxRollDown
        Me.ToolStripMenuItemClose = ToolStripMenuItemRollUp
        Me.ToolStripMenuItemOpen = ToolStripMenuItemRollDown

        ' IsRolledUp is first set to the opposite state so the guard at the top of RollUp or
        ' RollDown does not exit, forcing size, button visibility and the event to be applied
        ' once.
        If InitiallyIsRolledUp Then
            IsRolledUp = False
            Me.RollUp()
        Else
            IsRolledUp = True
            Me.RollDown()
        End If

        AddHandler Me.PictureBoxRollDown.MouseEnter, AddressOf Me.MouseEnterBottone
        AddHandler Me.PictureBoxRollDown.MouseLeave, AddressOf Me.MouseLeaveBottone
        AddHandler Me.PictureBoxRollUp.MouseEnter, AddressOf Me.MouseEnterBottone
        AddHandler Me.PictureBoxRollUp.MouseLeave, AddressOf Me.MouseLeaveBottone

    End Sub


    ''' <summary>
    ''' Activates and focuses the form holding the control when the pointer enters a roll button,
    ''' unless that form is missing or disposed.
    ''' </summary>
    Public Sub MouseEnterBottone(ByVal sender As Object, ByVal e As EventArgs)

        Dim F As Form = Me.Control.FindForm
        If F IsNot Nothing Then

            If F.IsDisposed Then Exit Sub

            If Not F Is Form.ActiveForm Then F.Activate()
            If Not F.Focused Then F.Focus()

        End If

    End Sub

    Public Sub MouseLeaveBottone(ByVal sender As Object, ByVal e As EventArgs)

        ' On leaving a button, activation moves instead to the owner of the control's form, if it
        ' has one.
        Dim F As Form = Me.Control.FindForm().Owner
        If F IsNot Nothing Then

            If F.IsDisposed Then Exit Sub

            If Not F Is Form.ActiveForm Then F.Activate()
            If Not F.Focused Then F.Focus()

        End If

    End Sub

    Public Sub RollUp()

        If Me.IsRolledUp Then Exit Sub

        Me.UltimaRollDownHeight = Me.Control.Size.Height
        Me.Control.Size = New Size(Me.Control.Size.Width, Me.RolledUpSize)
        Me.PictureBoxRollUp.Visible = False
        Me.PictureBoxRollDown.Visible = True
        Me.IsRolledUp = True

        RaiseEvent RolledUp(Me, EventArgs.Empty)

    End Sub

    Public Sub RollDown()

        If Not Me.IsRolledUp Then Exit Sub

        ' Restored height is at least MinimaSizeRollDown and at least RolledUpSize + 50: with
        ' saved height 40, MinimaSizeRollDown 60 and RolledUpSize 20, max(40, max(60, 70)) gives
        ' 70.
        Me.UltimaRollDownHeight = Math.Max(Me.UltimaRollDownHeight, Math.Max(Me.MinimaSizeRollDown, Me.RolledUpSize + 50))
        ' When the height actually changes, SizeChanged fires and its handler updates IsRolledUp
        ' and the buttons before the lines below repeat it.
        Me.Control.Size = New Size(Me.Control.Size.Width, Me.UltimaRollDownHeight)
        Me.PictureBoxRollUp.Visible = True
        Me.PictureBoxRollDown.Visible = False
        Me.IsRolledUp = False

        RaiseEvent RolledDown(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Double-click toggling is not subject to the SR_Click guard.
    ''' </summary>
    Private Sub DBObjectListControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSensibile.DoubleClick

        If Me.IsRolledUp Then
            Me.RollDown()
        Else
            Me.RollUp()
        End If

    End Sub

    ''' <summary>
    ''' Derives the state from the actual height, so a control resized by other code to RolledUpSize
    ''' or less counts as rolled up; UltimaRollDownHeight is not touched here.
    ''' </summary>
    Private Sub DBObjectListControl_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Control.SizeChanged

        If Me.Control.Height <= Me.RolledUpSize Then
            Me.IsRolledUp = True
            Me.PictureBoxRollUp.Visible = False
            Me.PictureBoxRollDown.Visible = True
        Else
            Me.IsRolledUp = False
            Me.PictureBoxRollUp.Visible = True
            Me.PictureBoxRollDown.Visible = False
        End If

    End Sub

    Private Sub PictureBoxRollUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxRollUp.Click, ToolStripMenuItemClose.Click
        ' Also serves the menu item; ignored while the previous click's timer is still running.
        If Me.SR_Click Then Exit Sub
        Me.RollUp()
        Me.SR_Click = True
        ' Assigning to the WithEvents field hooks its Tick to NoRenterTimer_Tick.
        Me.NoRenterTimer = New Timer
        Me.NoRenterTimer.Interval = 300
        Me.NoRenterTimer.Start()
    End Sub

    Private Sub PictureBoxRollDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxRollDown.Click, ToolStripMenuItemOpen.Click
        If Me.SR_Click Then Exit Sub
        Me.RollDown()
        Me.SR_Click = True
        Me.NoRenterTimer = New Timer
        Me.NoRenterTimer.Interval = 300
        Me.NoRenterTimer.Start()
    End Sub

    ''' <summary>
    ''' Single-shot: stops and disposes the timer, then reopens the buttons and menu items to
    ''' clicks.
    ''' </summary>
    Private Sub NoRenterTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoRenterTimer.Tick
        Me.NoRenterTimer.Stop()
        Me.NoRenterTimer.Dispose()
        Me.NoRenterTimer = Nothing
        Me.SR_Click = False
    End Sub

End Class
