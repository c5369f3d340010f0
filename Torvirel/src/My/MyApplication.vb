' Copies the startup command-line arguments, in order, into a shared global list so that other
' code can read them later.
Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' A new list replaces any earlier one, so stale arguments are dropped.
            AppBasics.VariabiliGlobali.G_CommandLine = New Generic.List(Of String)
            For Each cmd As String In e.CommandLine
                AppBasics.VariabiliGlobali.G_CommandLine.Add(cmd)
            Next
        End Sub

    End Class


End Namespace
