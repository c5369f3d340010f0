''' <summary>
''' Maps a point onto two numeric controls, with left holding X and top holding Y, and relays a text
''' change in either one as a single ValoreModificato event.
''' </summary>
Public Class PositionControl
    Public Event ValoreModificato(ByVal sender As Object, ByVal e As System.EventArgs)

    Private _PosizioneCorrente As System.Drawing.Point

#Region "PosizioneCorrente"
    Public Property PosizioneCorrente() As System.Drawing.Point
        Get
            Dim P As System.Drawing.Point
            ' Convert.ToInt32 rounds a decimal to the nearest even integer, so 2.5 gives 2 and 3.5
            ' gives 4.
            P = New System.Drawing.Point(Convert.ToInt32(MyNumeric_UpDownLeft.Value), Convert.ToInt32(MyNumeric_UpDownTop.Value))
            Return P
        End Get
        Set(ByVal value As System.Drawing.Point)
            MyNumeric_UpDownLeft.Value = CDec(value.X)
            MyNumeric_UpDownTop.Value = CDec(value.Y)
        End Set
    End Property
#End Region

    Private Sub MyNumeric_UpDowns_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyNumeric_UpDownTop.ValoreChanged_TextChanged, MyNumeric_UpDownLeft.ValoreChanged_TextChanged
        ' This control becomes the sender, so handlers cannot tell which axis changed.
        RaiseEvent ValoreModificato(Me, e)
    End Sub

End Class
