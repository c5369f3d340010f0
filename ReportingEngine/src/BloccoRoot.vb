''' <summary>
''' Report block that also holds a data source and a handler for remote-notification status changes.
''' </summary>
Public Class BloccoRoot
    Inherits BloccoReport
    Public DBDataSource As DBDataSource
    Public DBDataSource_RemoteNotificationStatusChanged As System.EventHandler
End Class
