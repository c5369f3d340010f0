' Serializable integer layout settings with defaults: a maximum height of 500, spacings and outer
' margins of 50 in two dimensions, and a reference height of 75.
Imports AppBasics

<Serializable()> _
Public Class ImpostazioniLinkedChart3DConCoordinateSystem

#Region "Proprieta'"
    Public MaxAbsoluteHeight As Integer = 500
    Public DistanzaPoliedriDimensioneRigaYZ As Integer = 50
    Public DistanzaPoliedriDimensioneColonnaXZ As Integer = 50
    Public MargineEsternoDimensioneRigaYZ As Integer = 50
    Public MargineEsternoDimensioneColonnaXZ As Integer = 50
    Public AltezzaRiferimentoCartesianoRispettoMaxAbsoluteHeight As Integer = 75
#End Region

End Class
