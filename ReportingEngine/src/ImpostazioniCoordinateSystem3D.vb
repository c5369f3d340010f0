Imports AppBasics

''' <summary>
''' Settings of the coordinate planes of a CoordinateSystem3D: colour, alpha and visibility of each
''' plane, its thickness, and the size of the XY plane, which CreaCoordinateSystem3DPrivato sets
''' from the extent of the solids laid on it.
''' </summary>
<Serializable()> _
Public Class ImpostazioniCoordinateSystem3D

    Public ImpostazioniColoreAlphaVisibilePianoXY As New ImpostazioniColoreAlphaVisibile
    Public ImpostazioniColoreAlphaVisibilePianoXZ As New ImpostazioniColoreAlphaVisibile
    Public ImpostazioniColoreAlphaVisibilePianoYZ As New ImpostazioniColoreAlphaVisibile

    Public SpessorePianoXY As Integer = 2
    Public SpessorePianoXZ As Integer = 2
    Public SpessorePianoYZ As Integer = 2

    Public SizePianoXY As Size

    ''' <summary>
    ''' The floor and the two walls start in three light greys, opaque and shown.
    ''' </summary>
    Public Sub New()
        ImpostaColore(ImpostazioniColoreAlphaVisibilePianoXY, Color.LightGray)
        ImpostaColore(ImpostazioniColoreAlphaVisibilePianoXZ, Color.Gainsboro)
        ImpostaColore(ImpostazioniColoreAlphaVisibilePianoYZ, Color.Silver)
    End Sub

    Private Shared Sub ImpostaColore(ByVal ImpostazioniColoreAlphaVisibile As ImpostazioniColoreAlphaVisibile, ByVal Colore As Color)
        With ImpostazioniColoreAlphaVisibile.DrawStyle
            .Forecolor = Colore
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

End Class
