' Holds one shared colour generator, G_GeneratoreCircolareColori, which hands out solid colours
' from a fixed list in turn and starts again from the first after the last. The module field is
' shared across the program, so every caller advances the same position.
Imports System.Drawing

Public Module Variabili_Interface
    Public G_GeneratoreCircolareColori As New GeneratoreCircolareColori

#Region "Defaults objects"
    Public Class GeneratoreCircolareColori
        ''' <summary>
        ''' Colours are handed out in the order they are added. The list has 39 entries with Pink
        ''' twice, so Pink can come back before a cycle ends.
        ''' </summary>
        Public G_ListaColoriPieni As New System.Collections.Generic.List(Of System.Drawing.Color)
        Sub New()
            With G_ListaColoriPieni
                .Add(Color.Orange)
                .Add(Color.DodgerBlue)
                .Add(Color.Red)
                .Add(Color.Yellow)
                .Add(Color.Pink)
                .Add(Color.Cyan)
                .Add(Color.Lavender)
                .Add(Color.LimeGreen)
                .Add(Color.RoyalBlue)
                .Add(Color.Goldenrod)
                .Add(Color.LemonChiffon)
                .Add(Color.LightCyan)
                .Add(Color.LightGreen)
                .Add(Color.Gold)
                .Add(Color.LightSkyBlue)
                .Add(Color.Lime)
                .Add(Color.Peru)
                .Add(Color.Turquoise)
                .Add(Color.MediumSeaGreen)
                .Add(Color.DeepPink)
                .Add(Color.Thistle)
                .Add(Color.MediumSpringGreen)
                .Add(Color.MediumTurquoise)
                .Add(Color.LightSeaGreen)
                .Add(Color.MistyRose)
                .Add(Color.LightSteelBlue)
                .Add(Color.Moccasin)
                .Add(Color.Olive)
                .Add(Color.PeachPuff)
                .Add(Color.PaleGoldenrod)
                .Add(Color.PaleGreen)
                .Add(Color.Pink)
                .Add(Color.SeaGreen)
                .Add(Color.Purple)
                .Add(Color.Silver)
                .Add(Color.SpringGreen)
                .Add(Color.SteelBlue)
                .Add(Color.YellowGreen)
                .Add(Color.SkyBlue)
            End With
        End Sub

        Private IndiceColore As Integer
        Public Function RilasciaColorePieno() As Color
            ' The index is taken modulo the list count, so with 39 colours the 40th call (index
            ' 39) returns Orange again. IndiceColore only ever grows, and Mod keeps it in range.
            RilasciaColorePieno = G_ListaColoriPieni(IndiceColore Mod G_ListaColoriPieni.Count)
            IndiceColore += 1
        End Function
    End Class
#End Region

End Module
