''' <summary>
''' Base class for the 3D solids. It holds the owning chart, the face properties, and the vertex,
''' normal and face matrices that subclasses fill. Every field except FacesProperties is
''' NonSerialized, so after deserialization those fields are Nothing.
''' </summary>
<Serializable()> _
Public Class Solido3D

    <NonSerialized()> _
    Public LinkedChart3D As LinkedChart3D

    Public FacesProperties As FacesProperties

    <NonSerialized()> _
    Public MatriceVerticiInCoordinateOmogeneeOriginale As Matrice

    <NonSerialized()> _
    Public MatriceVerticiInCoordinateOmogeneeTrasformata As Matrice

    <NonSerialized()> _
    Public MatriceVerticiInCoordinate3D As Matrice

    <NonSerialized()> _
    Public MatriceOrtonormaliFacce As Matrice

    <NonSerialized()> _
    Public MatriceFacce As Matrice

    <NonSerialized()> _
    Public FacceDelSolido As List(Of Faccia)

    Public Sub New(LinkedChart3D As LinkedChart3D)
        Me.LinkedChart3D = LinkedChart3D
    End Sub

End Class
