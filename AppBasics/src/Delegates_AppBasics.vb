''' <summary>
''' Delegate types shared by the parts of the program (handlers, callbacks and notifications).
''' </summary>
Public Module Delegates_AppBasics

    Public Delegate Sub GenericSub()
    Public Delegate Sub GenericArgSub(ByVal Arg As Object)
    ''' <summary>
    ''' Tells an owner that an interactive object it shows was changed by an editor.
    ''' </summary>
    Public Delegate Sub HandlerRealTimeInteraction(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
    Public Delegate Sub ClosingSub(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    Public Delegate Sub TreeViewSub(ByVal sender As Object, ByVal e As TreeViewEventArgs)
    Public Delegate Sub HandlerScroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
    Public Delegate Sub HandlerMouse(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub HandlerKey(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Delegate Sub HandlerDrag(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Delegate Sub HandlerCancel(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    Public Delegate Sub ExecuteEvent(ByVal ScheduledEvent As ScheduledEvent)
    Public Delegate Function ControlFunction() As Control
    Public Delegate Sub HandlerProject(ByVal MessagingSystem As MessagingSystem, ByVal UserObject As Object)
    Public Delegate Sub MessengerSub(ByVal MessagingSystem As MessagingSystem)
    Public Delegate Sub ToolStripMenuItemSub(ByVal Item As ToolStripMenuItem)
    Public Delegate Sub ContextMenuStripSub(ByVal ContextMenuStrip As ContextMenuStrip)
    Public Delegate Sub MenuStripSub(ByVal MenuStrip As MenuStrip)

End Module
