''' <summary>
''' The message windows of MessagingSystemForWinforms: one window for each kind, titled, that the
''' next message reuses.
''' </summary>
Public Class MessagesTests

    Private Shared Function FinestreDi(ByVal Proprietario As Form) As List(Of StoredLogTextForm)
        Return Application.OpenForms.OfType(Of StoredLogTextForm)().Where(Function(F) F.Owner Is Proprietario).ToList()
    End Function

    Private Shared Sub Messaggio(ByVal Ms As MessagingSystemForWinforms, ByVal Testo As String, ByVal Errore As Boolean)
        Ms.StartMessagingLoop()
        If Errore Then Ms.StoreMultilineErrorText(Testo) Else Ms.StoreMultiLineInfoText(Testo)
        Ms.CloseMessagingLoop()
    End Sub

    <Fact>
    Public Sub ASecondMessage_ReusesTheFirstWindow_AndReplacesItsText()
        Using Proprietario As New Form
            Dim Ms As New MessagingSystemForWinforms(Proprietario, Nothing, Nothing, Nothing, Nothing)
            Try
                Messaggio(Ms, "first message", False)
                Dim Finestra As StoredLogTextForm = Assert.Single(FinestreDi(Proprietario))
                Assert.Equal("General information", Finestra.Text)

                Messaggio(Ms, "second message", False)
                Assert.Same(Finestra, Assert.Single(FinestreDi(Proprietario)))
                Assert.Contains("second message", Finestra.StringaEDrawStyle.Stringa)
                Assert.DoesNotContain("first message", Finestra.StringaEDrawStyle.Stringa)

                ' Errors have a window of their own, reused in the same way.
                Messaggio(Ms, "first error", True)
                Messaggio(Ms, "second error", True)
                Dim Errori As StoredLogTextForm = Assert.Single(FinestreDi(Proprietario), Function(F) F IsNot Finestra)
                Assert.Equal("Error information", Errori.Text)
                Assert.DoesNotContain("first error", Errori.StringaEDrawStyle.Stringa)
            Finally
                For Each F As StoredLogTextForm In FinestreDi(Proprietario)
                    F.Dispose()
                Next
            End Try
        End Using
    End Sub

End Class
