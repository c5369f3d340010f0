''' <summary>
''' A small browser window around a WebBrowser control. The back and forward picture boxes step
''' through its history, and Enter in the address box navigates to the typed text. OpenURL lets
''' other code start the same navigation. After each navigation the address box is rewritten with
''' the URL actually reached.
''' </summary>
Public Class InternalBrowser

    Private Sub InternalBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With WebBrowser1
        End With
    End Sub

    Private Sub PictureBoxIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxBack.Click
        WebBrowser1.GoBack()
    End Sub

    Private Sub PictureBoxAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxForward.Click
        WebBrowser1.GoForward()
    End Sub

    Private Sub WebBrowser1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        ' This also runs after back, forward and OpenURL navigations, so the box always shows the
        ' current page.
        TextBoxURL.Text = WebBrowser1.Url.ToString
    End Sub

    Private Sub TextBoxURL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxURL.KeyDown
        ' Only Enter triggers navigation, and the text is passed on exactly as typed.
        If e.KeyCode = Keys.Enter Then WebBrowser1.Navigate(TextBoxURL.Text)
    End Sub

    Public Sub OpenURL(ByVal URL As String)
        WebBrowser1.Navigate(URL)
    End Sub

End Class
