Imports AppBasics

Partial Public Class Cell

    ''' <summary>
    ''' Places the alarm image inside the cell contents and returns in RettangoloW the area left
    ''' for the meter and the text, with the same side rules the web output uses: Hsx puts the
    ''' image on the left, Hdx on the right (each vertically centred), Up on top and Down at the
    ''' bottom (each horizontally centred); OverMetro centres it over the whole contents, which it
    ''' replaces. With no alarm image the whole contents are left to meter and text.
    ''' </summary>
    Public Sub ComputeAlarmAndContentPositions(ByVal ContentsContainer As Rectangle, ByRef XAllarme As Integer, ByRef YAllarme As Integer, ByRef RettangoloW As Rectangle)
        RettangoloW = ContentsContainer
        If AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None Then Exit Sub
        Dim SizeAllarme As Size = AlarmInReportGridAttivo.WorkImgPossibyResampled.Size
        Dim XCentrato As Integer = ContentsContainer.X + (ContentsContainer.Width - SizeAllarme.Width) \ 2
        Dim YCentrato As Integer = ContentsContainer.Y + (ContentsContainer.Height - SizeAllarme.Height) \ 2
        Select Case AlertImageLayout
            Case PublicEnumerations.AlertImageLayout.OverMetro
                XAllarme = XCentrato
                YAllarme = YCentrato
            Case PublicEnumerations.AlertImageLayout.Hsx
                XAllarme = ContentsContainer.X
                YAllarme = YCentrato
                RettangoloW = New Rectangle(ContentsContainer.X + SizeAllarme.Width, ContentsContainer.Y, Math.Max(0, ContentsContainer.Width - SizeAllarme.Width), ContentsContainer.Height)
            Case PublicEnumerations.AlertImageLayout.Hdx
                XAllarme = ContentsContainer.Right - SizeAllarme.Width
                YAllarme = YCentrato
                RettangoloW = New Rectangle(ContentsContainer.X, ContentsContainer.Y, Math.Max(0, ContentsContainer.Width - SizeAllarme.Width), ContentsContainer.Height)
            Case PublicEnumerations.AlertImageLayout.Up
                XAllarme = XCentrato
                YAllarme = ContentsContainer.Y
                RettangoloW = New Rectangle(ContentsContainer.X, ContentsContainer.Y + SizeAllarme.Height, ContentsContainer.Width, Math.Max(0, ContentsContainer.Height - SizeAllarme.Height))
            Case PublicEnumerations.AlertImageLayout.Down
                XAllarme = XCentrato
                YAllarme = ContentsContainer.Bottom - SizeAllarme.Height
                RettangoloW = New Rectangle(ContentsContainer.X, ContentsContainer.Y, ContentsContainer.Width, Math.Max(0, ContentsContainer.Height - SizeAllarme.Height))
            Case Else
                XAllarme = XCentrato
                YAllarme = YCentrato
        End Select
    End Sub

    ''' <summary>
    ''' Places the meter image (XIC, YIC) and the text rectangle RettangoloT inside RettangoloW:
    ''' VSx puts the meter on the left of the text, VDx on the right (each vertically centred), Up
    ''' above and Down below the text (each horizontally centred). Metro centres the meter alone;
    ''' with no meter the text takes the whole area.
    ''' </summary>
    Public Sub ComputeMeterAndTextPositions(ByVal MessagingSystem As MessagingSystem, ByVal RettangoloW As Rectangle, ByRef XIC As Integer, ByRef YIC As Integer, ByRef RettangoloT As Rectangle)
        RettangoloT = RettangoloW
        XIC = RettangoloW.X
        YIC = RettangoloW.Y
        If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None OrElse MeterImg Is Nothing Then Exit Sub
        Dim XCentrato As Integer = RettangoloW.X + (RettangoloW.Width - MeterImg.Width) \ 2
        Dim YCentrato As Integer = RettangoloW.Y + (RettangoloW.Height - MeterImg.Height) \ 2
        Select Case MeterLayout
            Case PublicEnumerations.MeterLayout.MeterLayout_Metro
                XIC = XCentrato
                YIC = YCentrato
            Case PublicEnumerations.MeterLayout.MeterLayout_VSx
                XIC = RettangoloW.X
                YIC = YCentrato
                RettangoloT = New Rectangle(RettangoloW.X + MeterImg.Width, RettangoloW.Y, Math.Max(0, RettangoloW.Width - MeterImg.Width), RettangoloW.Height)
            Case PublicEnumerations.MeterLayout.MeterLayout_VDx
                XIC = RettangoloW.Right - MeterImg.Width
                YIC = YCentrato
                RettangoloT = New Rectangle(RettangoloW.X, RettangoloW.Y, Math.Max(0, RettangoloW.Width - MeterImg.Width), RettangoloW.Height)
            Case PublicEnumerations.MeterLayout.MeterLayout_Up
                XIC = XCentrato
                YIC = RettangoloW.Y
                RettangoloT = New Rectangle(RettangoloW.X, RettangoloW.Y + MeterImg.Height, RettangoloW.Width, Math.Max(0, RettangoloW.Height - MeterImg.Height))
            Case PublicEnumerations.MeterLayout.MeterLayout_Down
                XIC = XCentrato
                YIC = RettangoloW.Bottom - MeterImg.Height
                RettangoloT = New Rectangle(RettangoloW.X, RettangoloW.Y, RettangoloW.Width, Math.Max(0, RettangoloW.Height - MeterImg.Height))
        End Select
    End Sub

End Class
