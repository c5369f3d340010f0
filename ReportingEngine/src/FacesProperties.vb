''' <summary>
''' Serializable drawing options for the faces of a solid: a base color, switches for drawing faces,
''' edges and back faces, and three opacity values.
''' </summary>
<Serializable()> _
Public Class FacesProperties

#Region "Proprieta'"
    Public ColoreBaseFacce As Color
    Public DrawFaces As Boolean
    Public DrawEdges As Boolean
    Public EnableDrawBackFaces As Boolean
    Public BackFacesOpacity As Integer
    Public FacesOpacity As Integer
    Public EdgesOpacity As Integer
#End Region

#Region "Costruttore"
    Public Sub New()
        ColoreBaseFacce = Color.Orange
        DrawFaces = True
        DrawEdges = True
        EnableDrawBackFaces = False
        BackFacesOpacity = 204
        FacesOpacity = 255
        ' This copies the face value only at construction, so edges also start at 255.
        EdgesOpacity = FacesOpacity
    End Sub
#End Region

End Class
