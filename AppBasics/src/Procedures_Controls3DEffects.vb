Imports System.Drawing
Imports System.Windows.Forms

Public Module Procedures_Controls3DEffects

    Public Sub Draw3DRectRidge(ByVal Graphics As Graphics, _
                        ByVal Rectangle As Rectangle, _
                        ByVal BorderSize As Integer, _
                        ByVal BorderColor As Color)

        If BorderSize = 1 Then
            DrawRect3DUp(Graphics, Rectangle, BorderSize)
        Else
            Dim Lato As Integer = BorderSize \ 2

            ControlPaint.DrawBorder(Graphics, Rectangle, BorderColor, Lato, ButtonBorderStyle.Inset, BorderColor, Lato, ButtonBorderStyle.Inset, _
                            BorderColor, Lato, ButtonBorderStyle.Inset, BorderColor, Lato, ButtonBorderStyle.Inset)

            Rectangle.Inflate(Lato, Lato)

            ControlPaint.DrawBorder(Graphics, Rectangle, BorderColor, Lato, ButtonBorderStyle.Outset, BorderColor, Lato, ButtonBorderStyle.Outset, _
                            BorderColor, Lato, ButtonBorderStyle.Outset, BorderColor, Lato, ButtonBorderStyle.Outset)
        End If

    End Sub


    Public Sub Draw3DRectGroove(ByVal g As Graphics, _
                                ByRef Rectangle As Rectangle, _
                                ByVal BorderSize As Integer, _
                                ByVal BorderColor As System.Drawing.Color)

        If BorderSize = 1 Then
            DrawRect3DDown(g, Rectangle, BorderSize)
        Else
            Dim Lato As Integer = BorderSize \ 2

            ControlPaint.DrawBorder(g, Rectangle, BorderColor, Lato, ButtonBorderStyle.Outset, BorderColor, Lato, ButtonBorderStyle.Outset, _
                            BorderColor, Lato, ButtonBorderStyle.Outset, BorderColor, Lato, ButtonBorderStyle.Outset)

            Rectangle.Inflate(Lato, Lato)

            ControlPaint.DrawBorder(g, Rectangle, BorderColor, Lato, ButtonBorderStyle.Inset, BorderColor, Lato, ButtonBorderStyle.Inset, _
                            BorderColor, Lato, ButtonBorderStyle.Inset, BorderColor, Lato, ButtonBorderStyle.Inset)

            Rectangle.Inflate(-Lato, -Lato)
        End If

    End Sub


    Public Sub DrawRect3DDown(ByVal g As Graphics, _
                              ByRef Rectangle As Rectangle, _
                              ByVal Spessore As Integer)

        Using DarkPen As New Pen(SystemColors.ControlDark, Spessore), LightPen As New Pen(SystemColors.ControlLight, Spessore)
        With g
            .DrawLine(DarkPen, _
                                     Rectangle.Left, Rectangle.Top, _
                                     Rectangle.Right - 1, Rectangle.Top)
            .DrawLine(DarkPen, _
                                     Rectangle.Left, Rectangle.Top, _
                                     Rectangle.Left, Rectangle.Bottom - 1)
            .DrawLine(LightPen, _
                                     Rectangle.Left, Rectangle.Bottom - 1, _
                                     Rectangle.Right - 1, Rectangle.Bottom - 1)
            .DrawLine(LightPen, _
                                     Rectangle.Right - 1, Rectangle.Top, _
                                     Rectangle.Right - 1, Rectangle.Bottom - 1)
        End With
        End Using

    End Sub


    Public Sub DrawRect3DUp(ByVal g As Graphics, _
                            ByRef Rectangle As Rectangle, _
                            ByVal Spessore As Integer)

        Using LightPen As New Pen(SystemColors.ControlLight, Spessore), DarkPen As New Pen(SystemColors.ControlDark, Spessore)
        With g
            .DrawLine(LightPen, _
                             Rectangle.Left, Rectangle.Top, _
                             Rectangle.Right, Rectangle.Top)
            .DrawLine(LightPen, _
                             Rectangle.Left, Rectangle.Top, _
                             Rectangle.Left, Rectangle.Bottom)
            .DrawLine(DarkPen, _
                             Rectangle.Left, Rectangle.Bottom, _
                             Rectangle.Right, Rectangle.Bottom)
            .DrawLine(DarkPen, _
                             Rectangle.Right, Rectangle.Top, _
                             Rectangle.Right, Rectangle.Bottom)
        End With
        End Using

    End Sub


End Module
