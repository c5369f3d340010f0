''' <summary>
''' Builds one band of a 3D band chart as a ridged strip: each cell yields three points across the
''' band, two edges at the scaled value and a centre ridge CentralElevation higher. The points form
''' three sections, one per line along the band, each led by its own vertex at (1, 0, 0), and
''' GeneratoreFacceDelSolidoDiSolido3D builds this solid's faces from them. The list and spacing
''' fields must be set before CreaBanda3D.
''' </summary>
<Serializable()> _
Public Class Banda
    Inherits Solido3D

    ''' <summary>
    ''' Cells in band order; each value goes through CDbl, so a value it cannot convert throws
    ''' mid-build.
    ''' </summary>
    Public SequenzaValoriDaRappresentare As List(Of Cell)
    ''' <summary>
    ''' Each step of SequenzialeBanda moves the band across by LarghezzaBanda + DistanzaTraBande.
    ''' </summary>
    Public SequenzialeBanda, LarghezzaBanda, DistanzaTraBande As Integer
    Public FattoreRidimensionamento As Double
	''' <summary>
	''' Spacing of successive cells along the band: the row one is read when MapSuX is True, the
	''' column one otherwise.
	''' </summary>
	Public DistanzaPuntiDimensioneRigaYZ As Integer, DistanzaPuntiDimensioneColonnaXZ As Integer
	Public MargineEsternoDimensioneRigaYZ As Integer, MargineEsternoDimensioneColonnaXZ As Integer
	Public CentralElevation As Integer = 10
	

    Public Sub New(ByVal LinkedChart3D As LinkedChart3D)
        MyBase.New(LinkedChart3D)
    End Sub

    Public Sub CreaBanda3D(ByVal MapSuX As Boolean)
        ' Rows 0 to 3 hold X, Y, Z, W; columns hold three start vertices plus three per cell, so
        ' an empty list leaves only the start vertices.
        MatriceVerticiInCoordinateOmogeneeOriginale = New Matrice(3, 3 * SequenzaValoriDaRappresentare.Count + 3 - 1)
		Dim FacciaBottomX, FacciaMidX, FacciaTopX As New List(Of Integer)
		Dim IndiceVertice As Integer = 0
		MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = 1 : MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = 0 : MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = 0 : MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
		FacciaBottomX.Add(IndiceVertice)
		IndiceVertice += 1
		MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = 1 : MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = 0 : MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = 0 : MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
		FacciaMidX.Add(IndiceVertice)
		IndiceVertice += 1
		MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = 1 : MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = 0 : MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = 0 : MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
		FacciaTopX.Add(IndiceVertice)
		IndiceVertice += 1

		Dim SequenzialeCella As Integer = 0
		For Each CellaDaRappresentare As Cell In SequenzaValoriDaRappresentare
			Dim MidX, MidY, BottomX, BottomY, CellX, CellY As Double
			' Example with MapSuX: margins 10, width 20, gap 5, band 2, row spacing 30, third
			' cell: X runs 60, 70, 80 across the band and Y is 70.
			If MapSuX Then
				CellX = MargineEsternoDimensioneColonnaXZ + (LarghezzaBanda + DistanzaTraBande) * SequenzialeBanda
				CellY = MargineEsternoDimensioneRigaYZ + DistanzaPuntiDimensioneRigaYZ * SequenzialeCella
				MidX = CellX + LarghezzaBanda / 2
				MidY = CellY
				BottomX = CellX + LarghezzaBanda
				BottomY = CellY
			Else
				' Here the band's width spans Y from BottomY to CellY and the cells step along X.
				BottomY = MargineEsternoDimensioneRigaYZ + (LarghezzaBanda + DistanzaTraBande) * SequenzialeBanda
				BottomX = MargineEsternoDimensioneColonnaXZ + DistanzaPuntiDimensioneColonnaXZ * SequenzialeCella
				MidY = BottomY + LarghezzaBanda / 2
				MidX = BottomX
				CellY = BottomY + LarghezzaBanda
				CellX = BottomX
			End If
			Dim CellZ As Double = CDbl(CellaDaRappresentare.Value) * FattoreRidimensionamento
			SequenzialeCella += 1
			MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = CellX : MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = CellY : MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = CellZ : MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
			FacciaBottomX.Add(IndiceVertice)
			IndiceVertice += 1
			MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = MidX : MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = MidY : MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = CellZ + CentralElevation : MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
			FacciaMidX.Add(IndiceVertice)
			IndiceVertice += 1
			MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = BottomX : MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = BottomY : MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = CellZ : MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
			FacciaTopX.Add(IndiceVertice)
			IndiceVertice += 1
		Next
		' FacciaBottomX holds the CellX/CellY edge and FacciaTopX the BottomX/BottomY edge, passed
		' in the order Top, Mid, Bottom.
		Dim Sezioni As New List(Of List(Of Integer))
		Sezioni.Add(FacciaTopX)
		Sezioni.Add(FacciaMidX)
		Sezioni.Add(FacciaBottomX)
        Dim GeneratoreFacceDelSolido As New GeneratoreFacceDelSolidoDiSolido3D
		With GeneratoreFacceDelSolido
			.Sezioni = Sezioni
			.Solido3D = Me
			.OmettiFacceTopBottom = True
			.InserisciFacciaChiusuraLaterale = False
			.Genera()
		End With
	End Sub

End Class
