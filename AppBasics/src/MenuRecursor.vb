' Walks a form's menus and passes each one to optional callbacks. RecurseMenuStrip finds MenuStrip
' controls in the control tree, and RecurseContextMenuStrip finds ContextMenuStrip components.
' Both pass their items to RecurseToolStripItems, which visits every item and descends into the
' drop-down of each ToolStripMenuItem. A callback left as Nothing is skipped.
Imports System.Reflection
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class MenuRecursor
    Public ToolStripMenuItemSub As ToolStripMenuItemSub
    Public ContextMenuStripSub As ContextMenuStripSub
    Public MenuStripSub As MenuStripSub

    Public Sub RecurseMenuStrip(ByVal Control As Control)
        For Each ctrl As Control In Control.Controls
            ' Once a MenuStrip is found, its own child controls are not searched further.
            If TypeOf ctrl Is MenuStrip Then
                Dim menu As MenuStrip = DirectCast(ctrl, MenuStrip)
                If Not MenuStripSub Is Nothing Then MenuStripSub.Invoke(menu)
                RecurseToolStripItems(menu.Items)
            Else
                RecurseMenuStrip(ctrl)
            End If
        Next
    End Sub

    Public Sub RecurseContextMenuStrip(ByVal FormOrControl As Control)
        ' Context menus are read through reflection from the non-public instance field named
        ' components, which is looked up on the runtime type only, because GetField does not
        ' return private fields declared on base types. Child controls are searched below whether
        ' or not that field exists.
        Dim piComponents As FieldInfo = FormOrControl.GetType.GetField("components", BindingFlags.Instance Or BindingFlags.NonPublic)
        If piComponents IsNot Nothing Then
            Dim components As IContainer = CType(piComponents.GetValue(FormOrControl), IContainer)
            If components IsNot Nothing Then
                For Each item As Object In components.Components
                    If TypeOf item Is ContextMenuStrip Then
                        Dim menu As ContextMenuStrip = CType(item, ContextMenuStrip)
                        If Not ContextMenuStripSub Is Nothing Then ContextMenuStripSub.Invoke(menu)
                        RecurseToolStripItems(menu.Items)
                    ElseIf TypeOf item Is Control Then
                        RecurseContextMenuStrip(DirectCast(item, Control))
                    End If
                Next
            End If
        End If
        For Each ctl As Control In FormOrControl.Controls
            RecurseContextMenuStrip(ctl)
        Next
    End Sub

    Public Sub RecurseToolStripItems(ByVal ToolStripItemCollection As ToolStripItemCollection)
        For Each item As ToolStripItem In ToolStripItemCollection
            ' Every item goes to the callback, separators and other non-menu items included.
            If Not ToolStripMenuItemSub Is Nothing Then
                ToolStripMenuItemSub.Invoke(item)
            End If
            If TypeOf item Is ToolStripMenuItem Then
                Dim menu As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
                RecurseToolStripItems(menu.DropDownItems)
            End If
        Next
    End Sub
End Class
