''' <summary>
''' The scope of the main window's set-up in Form1.Load (Using ImpostazioneFinestraPrincipale.It):
''' the wait cursor shows from It until Dispose, which puts back the cursor found at the start.
''' </summary>
Public Class ImpostazioneFinestraPrincipale
    Implements IDisposable

    Private CursorePrecedente As Cursor

    Private Sub New()
        CursorePrecedente = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
    End Sub

    ''' <summary>
    ''' Opens the scope; the caller ends it with Dispose (the end of its Using block).
    ''' </summary>
    Public Shared Function It() As IDisposable
        Return New ImpostazioneFinestraPrincipale
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Cursor.Current = CursorePrecedente
    End Sub

End Class
