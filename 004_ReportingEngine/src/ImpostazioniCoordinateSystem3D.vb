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

End Class
