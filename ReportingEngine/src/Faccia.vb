Imports AppBasics
Public Class Faccia

    Public Solido3DParent As Solido3D
    Public IndiceSequenzialeInOggetto3D As Integer
	Public IndiceVerticiDellaFacciaInMatriceVertici As New List(Of Integer)
	Public TipoFaccia As PublicEnumerations.TipoFaccia
	Public Punti2DFaccia() As PointF

	''' <summary>
	''' Midpoint of the first vertex and the one halfway through the list; with 4 vertices that is
	''' indices 0 and 2. Needs MatriceVerticiInCoordinate3D already computed.
	''' </summary>
	Public Function CentroFacciaCoordinate3D() As Double()
		Dim VectorA() As Double = Solido3DParent.MatriceVerticiInCoordinate3D.Colonna(IndiceVerticiDellaFacciaInMatriceVertici(0))
		Dim VectorB() As Double = Solido3DParent.MatriceVerticiInCoordinate3D.Colonna(IndiceVerticiDellaFacciaInMatriceVertici(IndiceVerticiDellaFacciaInMatriceVertici.Count \ 2))
		Return Procedures_3D.MediaVettori3D(VectorA, VectorB)
	End Function

	''' <summary>
	''' Fills Punti2DFaccia with the projected X and Y of the face vertices, in vertex order. Needs
	''' MatriceVerticiInCoordinate3D of the parent already computed by the projection.
	''' </summary>
	Public Sub CreaVettorePunti2DFaccia()
		Punti2DFaccia = New PointF(IndiceVerticiDellaFacciaInMatriceVertici.Count - 1) {}
		For K As Integer = 0 To IndiceVerticiDellaFacciaInMatriceVertici.Count - 1
			Dim Vertice() As Double = Solido3DParent.MatriceVerticiInCoordinate3D.Colonna(IndiceVerticiDellaFacciaInMatriceVertici(K))
			Punti2DFaccia(K) = New PointF(CSng(Vertice(0)), CSng(Vertice(1)))
		Next
	End Sub

End Class
