' Shared 3D math for the chart solids. Procedures_3D builds 4×4 homogeneous transformation
' matrices, evenly spaced value series used to lay out vertices, face normals from vertex
' coordinates, an in-place screen projection, and depth comparers that order solids and faces by
' z. Procedures_Vettori supplies the plain array-based vector operations these routines use.
' Matrices act on column vectors, with translation in the fourth column. The viewer sits on the +Z
' axis, so a larger z is nearer the observer. Apart from the fixed viewing vector, the helpers
' keep no state.
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Public Module Procedures_3D
    ''' <summary>
    ''' Only its direction matters, because it is normalised into G_VettoreVisuale, giving (0,0,1).
    ''' It must stay declared above that field: module fields initialise in textual order, and
    ''' Normalizza would otherwise receive Nothing.
    ''' </summary>
    Private PuntoOsservazione As Double() = New Double() {0, 0, 100000}
    ''' <summary>
    ''' Unit vector from the scene towards the observer (the projection looks along -Z), so a
    ''' face whose normal has a positive cosine with it faces the viewer.
    ''' </summary>
    Public ReadOnly G_VettoreVisuale As Double() = Procedures_Vettori.Normalizza(PuntoOsservazione)

    ''' <summary>
    ''' Returns one unit normal per face, in column i for face i, built from the face's first three
    ''' vertices as (v2−v3 edge)×(v1−v2 edge), that is (v3−v2)×(v2−v1). For example, v1=(0,0,0),
    ''' v2=(1,0,0), v3=(1,1,0) give (0,0,−1). Faces with fewer than three vertices are skipped and
    ''' keep whatever the new matrix holds; only rows 0 to 2 are written.
    ''' </summary>
    Public Function CalcolaOrtonormaliDaCoordinate3D(ByRef MatriceVerticiInCoordinate3D As Matrice, FacceDelSolido As List(Of Faccia)) As Matrice
        CalcolaOrtonormaliDaCoordinate3D = New Matrice(3, FacceDelSolido.Count - 1, 1)
        Dim FacciaCorrente As Faccia
        For IndiceFacciaCorrente As Integer = 0 To FacceDelSolido.Count - 1
            FacciaCorrente = FacceDelSolido(IndiceFacciaCorrente)
            With FacciaCorrente
                If (.IndiceVerticiDellaFacciaInMatriceVertici.Count > 2) Then
                    Dim VettoreCoordinateVertice1 As Double() = MatriceVerticiInCoordinate3D.Colonna(.IndiceVerticiDellaFacciaInMatriceVertici(0))
                    Dim VettoreCoordinateVertice2 As Double() = MatriceVerticiInCoordinate3D.Colonna(.IndiceVerticiDellaFacciaInMatriceVertici(1))
                    Dim VettoreCoordinateVertice3 As Double() = MatriceVerticiInCoordinate3D.Colonna(.IndiceVerticiDellaFacciaInMatriceVertici(2))
                    Dim Vettore12 As Double() = Procedures_Vettori.DifferenzaVettori(VettoreCoordinateVertice2, VettoreCoordinateVertice1)
                    Dim Vettore23 As Double() = Procedures_Vettori.DifferenzaVettori(VettoreCoordinateVertice3, VettoreCoordinateVertice2)
                    ' Collinear first vertices give a zero cross product, and normalising it
                    ' yields NaN components; CosenoOrtonormaleOmogeneaVettore maps such a NaN
                    ' result to 0.
                    Dim VettoreOrtonormale As Double() = Procedures_Vettori.Normalizza(Procedures_Vettori.ProdottoVettoriale3D(Vettore23, Vettore12))
                    CalcolaOrtonormaliDaCoordinate3D.item(0, IndiceFacciaCorrente) = VettoreOrtonormale(0)
                    CalcolaOrtonormaliDaCoordinate3D.item(1, IndiceFacciaCorrente) = VettoreOrtonormale(1)
                    CalcolaOrtonormaliDaCoordinate3D.item(2, IndiceFacciaCorrente) = VettoreOrtonormale(2)
                End If
            End With
        Next
    End Function

    ''' <summary>
    ''' Converts transformed vertices to screen coordinates in place. x and y are scaled by
    ''' IngrandimentoProiezione and shifted by the offsets, while z and w stay unchanged, so the
    ''' projection is orthographic. For example, x=2 with zoom 50 and XOffset 100 becomes 200.
    ''' </summary>
    Public Sub Project3D(ByRef MatriceVerticiInCoordinateOmogeneeTrasformata As Matrice, XOffset As Integer, YOffset As Integer, IngrandimentoProiezione As Double)
        For IndiceElementoCorrente As Integer = 0 To MatriceVerticiInCoordinateOmogeneeTrasformata.ColBound
            MatriceVerticiInCoordinateOmogeneeTrasformata.item(0, IndiceElementoCorrente) = XOffset + MatriceVerticiInCoordinateOmogeneeTrasformata.item(0, IndiceElementoCorrente) * IngrandimentoProiezione
            MatriceVerticiInCoordinateOmogeneeTrasformata.item(1, IndiceElementoCorrente) = YOffset + MatriceVerticiInCoordinateOmogeneeTrasformata.item(1, IndiceElementoCorrente) * IngrandimentoProiezione
        Next
    End Sub

    ''' <summary>
    ''' Builds a 4×4 homogeneous matrix that multiplies a column vector (x,y,z,1). Rotations read
    ''' one angle from ParametriTrasformazione(0) through the AppBasics sine and cosine helpers;
    ''' translation and scaling read three values, and shears read two. An enum value not handled
    ''' here leaves the result Nothing.
    ''' </summary>
    Public Function Operatore3D(ParametriTrasformazione As Double(), TipoTrasformazione3D As AppBasics.PublicEnumerations.TipoTrasformazione3D) As Matrice
        Dim TmpArray As Double(,)
        Dim Assex, Assey, Assez As Double
        Select Case TipoTrasformazione3D

            ' Rotation about x keeps x: y' = c·y − s·z and z' = s·y + c·z.
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.RotazioneIntornoAssex
                Assex = ParametriTrasformazione(0)
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = 1
                TmpArray(0, 1) = 0
                TmpArray(0, 2) = 0
                TmpArray(0, 3) = 0
                TmpArray(1, 0) = 0
                TmpArray(1, 1) = AppBasics.VariabiliGlobali.G_CosenoAngoloInGradi(Assex)
                TmpArray(1, 2) = -AppBasics.VariabiliGlobali.G_SenoAngoloInGradi(Assex)
                TmpArray(1, 3) = 0
                TmpArray(2, 0) = 0
                TmpArray(2, 1) = AppBasics.VariabiliGlobali.G_SenoAngoloInGradi(ParametriTrasformazione(0))
                TmpArray(2, 2) = AppBasics.VariabiliGlobali.G_CosenoAngoloInGradi(Assex)
                TmpArray(2, 3) = 0
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

            ' Rotation about y keeps y: x' = c·x + s·z and z' = −s·x + c·z.
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.RotazioneIntornoAssey
                Assey = ParametriTrasformazione(0)
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = AppBasics.VariabiliGlobali.G_CosenoAngoloInGradi(ParametriTrasformazione(0))
                TmpArray(0, 1) = 0
                TmpArray(0, 2) = AppBasics.VariabiliGlobali.G_SenoAngoloInGradi(Assey)
                TmpArray(0, 3) = 0
                TmpArray(1, 0) = 0
                TmpArray(1, 1) = 1
                TmpArray(1, 2) = 0
                TmpArray(1, 3) = 0
                TmpArray(2, 0) = -AppBasics.VariabiliGlobali.G_SenoAngoloInGradi(ParametriTrasformazione(0))
                TmpArray(2, 1) = 0
                TmpArray(2, 2) = AppBasics.VariabiliGlobali.G_CosenoAngoloInGradi(Assey)
                TmpArray(2, 3) = 0
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

            ' Rotation about z keeps z: x' = c·x − s·y and y' = s·x + c·y, so a positive angle
            ' turns x towards y.
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.RotazioneIntornoAssez
                Assez = ParametriTrasformazione(0)
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = AppBasics.VariabiliGlobali.G_CosenoAngoloInGradi(ParametriTrasformazione(0))
                TmpArray(0, 1) = -AppBasics.VariabiliGlobali.G_SenoAngoloInGradi(Assez)
                TmpArray(0, 2) = 0
                TmpArray(0, 3) = 0
                TmpArray(1, 0) = AppBasics.VariabiliGlobali.G_SenoAngoloInGradi(ParametriTrasformazione(0))
                TmpArray(1, 1) = AppBasics.VariabiliGlobali.G_CosenoAngoloInGradi(Assez)
                TmpArray(1, 2) = 0
                TmpArray(1, 3) = 0
                TmpArray(2, 0) = 0
                TmpArray(2, 1) = 0
                TmpArray(2, 2) = 1
                TmpArray(2, 3) = 0
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

            ' Offsets sit in the fourth column, so with w=1 the point (1,2,3) translated by
            ' (5,0,0) becomes (6,2,3).
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.Traslazione3D
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = 1
                TmpArray(0, 1) = 0
                TmpArray(0, 2) = 0
                TmpArray(0, 3) = ParametriTrasformazione(0)
                TmpArray(1, 0) = 0
                TmpArray(1, 1) = 1
                TmpArray(1, 2) = 0
                TmpArray(1, 3) = ParametriTrasformazione(1)
                TmpArray(2, 0) = 0
                TmpArray(2, 1) = 0
                TmpArray(2, 2) = 1
                TmpArray(2, 3) = ParametriTrasformazione(2)
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

            ' Diagonal factors scale x, y and z independently, and w stays 1.
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.Scalamento3D
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = ParametriTrasformazione(0)
                TmpArray(0, 1) = 0
                TmpArray(0, 2) = 0
                TmpArray(0, 3) = 0
                TmpArray(1, 0) = 0
                TmpArray(1, 1) = ParametriTrasformazione(1)
                TmpArray(1, 2) = 0
                TmpArray(1, 3) = 0
                TmpArray(2, 0) = 0
                TmpArray(2, 1) = 0
                TmpArray(2, 2) = ParametriTrasformazione(2)
                TmpArray(2, 3) = 0
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

            ' Shear driven by x: y' = y + p0·x and z' = z + p1·x.
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.TaglioX3D
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = 1
                TmpArray(0, 1) = 0
                TmpArray(0, 2) = 0
                TmpArray(0, 3) = 0
                TmpArray(1, 0) = ParametriTrasformazione(0)
                TmpArray(1, 1) = 1
                TmpArray(1, 2) = 0
                TmpArray(1, 3) = 0
                TmpArray(2, 0) = ParametriTrasformazione(1)
                TmpArray(2, 1) = 0
                TmpArray(2, 2) = 1
                TmpArray(2, 3) = 0
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

            ' Shear driven by y: x' = x + p0·y and z' = z + p1·y.
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.TaglioY3D
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = 1
                TmpArray(0, 1) = ParametriTrasformazione(0)
                TmpArray(0, 2) = 0
                TmpArray(0, 3) = 0
                TmpArray(1, 0) = 0
                TmpArray(1, 1) = 1
                TmpArray(1, 2) = 0
                TmpArray(1, 3) = 0
                TmpArray(2, 0) = 0
                TmpArray(2, 1) = ParametriTrasformazione(1)
                TmpArray(2, 2) = 1
                TmpArray(2, 3) = 0
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

            ' Shear driven by z: x' = x + p0·z and y' = y + p1·z.
            Case AppBasics.PublicEnumerations.TipoTrasformazione3D.TaglioZ3D
                TmpArray = New Double(3, 3) {}
                TmpArray(0, 0) = 1
                TmpArray(0, 1) = 0
                TmpArray(0, 2) = ParametriTrasformazione(0)
                TmpArray(0, 3) = 0
                TmpArray(1, 0) = 0
                TmpArray(1, 1) = 1
                TmpArray(1, 2) = ParametriTrasformazione(1)
                TmpArray(1, 3) = 0
                TmpArray(2, 0) = 0
                TmpArray(2, 1) = 0
                TmpArray(2, 2) = 1
                TmpArray(2, 3) = 0
                TmpArray(3, 0) = 0
                TmpArray(3, 1) = 0
                TmpArray(3, 2) = 0
                TmpArray(3, 3) = 1
                Operatore3D = New Matrice(TmpArray)
                Exit Select

        End Select

    End Function

    ''' <summary>
    ''' Returns evenly spaced values starting at ValoreStart with step
    ''' ValoreSpan/NumeroSuddivisioni. With SkipUltimoValore the endpoint is omitted, giving N
    ''' values suited to closed loops; otherwise there are N+1 values. For example, start 0, span
    ''' 10, N 4 gives 0, 2.5, 5, 7.5, with 10 added when the endpoint is kept.
    ''' </summary>
    Public Function ValoriDaStartAStartPiuSpan(ValoreStart As Double, ValoreSpan As Double, NumeroSuddivisioni As Integer, SkipUltimoValore As Boolean) As Double()
        Dim IncrementoFisso As Double
        Dim Valori As Double()
        If SkipUltimoValore Then
            Valori = New Double(NumeroSuddivisioni - 1) {}
        Else
            Valori = New Double(NumeroSuddivisioni) {}
        End If
        IncrementoFisso = ValoreSpan / NumeroSuddivisioni
        ' With SkipUltimoValore and NumeroSuddivisioni 0 the array is empty, and this assignment
        ' throws IndexOutOfRangeException.
        Valori(0) = ValoreStart
        For IndiceSuddivisione As Integer = 1 To NumeroSuddivisioni - 1
            Valori(IndiceSuddivisione) = Valori(IndiceSuddivisione - 1) + IncrementoFisso
        Next
        ' The endpoint is set directly rather than accumulated, so rounding in the repeated
        ' additions cannot shift it. With NumeroSuddivisioni 0, the single-element array ends up
        ' holding start+span.
        If Not SkipUltimoValore Then Valori(NumeroSuddivisioni) = ValoreStart + ValoreSpan
        ValoriDaStartAStartPiuSpan = Valori

    End Function

    ''' <summary>
    ''' Midpoint using only x, y and z; any fourth component is ignored, and the result has three
    ''' elements.
    ''' </summary>
    Public Function MediaVettori3D(Punto1 As Double(), Punto2 As Double()) As Double()
        Dim Media As Double() = New Double(2) {}

        Media(0) = (Punto1(0) + Punto2(0)) / 2
        Media(1) = (Punto1(1) + Punto2(1)) / 2
        Media(2) = (Punto1(2) + Punto2(2)) / 2
        MediaVettori3D = Media
    End Function

    ''' <summary>
    ''' Centroid of three points over x, y and z only.
    ''' </summary>
    Public Function MediaVettori3D(Punto1 As Double(), Punto2 As Double(), Punto3 As Double()) As Double()
        Dim Media As Double() = New Double(2) {}

        Media(0) = (Punto1(0) + Punto2(0) + Punto3(0)) / 3
        Media(1) = (Punto1(1) + Punto2(1) + Punto3(1)) / 3
        Media(2) = (Punto1(2) + Punto2(2) + Punto3(2)) / 3
        MediaVettori3D = Media
    End Function


    ''' <summary>
    ''' Sorts solids by ascending z of vertex column 0, so with the viewer on +Z the farthest solid
    ''' comes first. For Poliedro and Toro, column 0 is the outline centre of the first ring.
    ''' </summary>
    Public Class OrdinamentoSolidiSecondoDistanzaDelCentroDallaVisuale
        Implements IComparer(Of Solido3D)

        Public Function Compare(x As Solido3D, y As Solido3D) As Integer Implements IComparer(Of Solido3D).Compare
            Compare = Comparer(Of Double).Default.Compare(x.MatriceVerticiInCoordinate3D.Colonna(0)(2), y.MatriceVerticiInCoordinate3D.Colonna(0)(2))
        End Function
    End Class

    ''' <summary>
    ''' Sorts faces by ascending depth. For a Doughnut3D with 3 faces per section, each face's
    ''' largest vertex z decides, and centre z only breaks ties; all other faces compare by centre z
    ''' alone.
    ''' </summary>
    Public Class OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale
        Implements IComparer(Of Faccia)

        Public Function Compare(x As Faccia, y As Faccia) As Integer Implements IComparer(Of Faccia).Compare
            If TypeOf x.Solido3DParent.LinkedChart3D Is Doughnut3D AndAlso DirectCast(x.Solido3DParent.LinkedChart3D, Doughnut3D).NumeroFacceSuSezione = 3 Then
                Dim r As Integer
                ' Starts at Double.MinValue, so a face without vertices keeps that value and sorts
                ' before every other face.
                Dim zEstremoSelX As Double = Double.MinValue
                For K As Integer = 0 To x.IndiceVerticiDellaFacciaInMatriceVertici.Count - 1
                    If zEstremoSelX < x.Solido3DParent.MatriceVerticiInCoordinate3D.Colonna(x.IndiceVerticiDellaFacciaInMatriceVertici(K))(2) Then
                        zEstremoSelX = x.Solido3DParent.MatriceVerticiInCoordinate3D.Colonna(x.IndiceVerticiDellaFacciaInMatriceVertici(K))(2)
                    End If
                Next
                Dim zEstremoSelY As Double = Double.MinValue
                For K As Integer = 0 To y.IndiceVerticiDellaFacciaInMatriceVertici.Count - 1
                    If zEstremoSelY < y.Solido3DParent.MatriceVerticiInCoordinate3D.Colonna(y.IndiceVerticiDellaFacciaInMatriceVertici(K))(2) Then
                        zEstremoSelY = y.Solido3DParent.MatriceVerticiInCoordinate3D.Colonna(y.IndiceVerticiDellaFacciaInMatriceVertici(K))(2)
                    End If
                Next
                r = Comparer(Of Double).Default.Compare(zEstremoSelX, zEstremoSelY)
                If r <> 0 Then Return r
                Return Comparer(Of Double).Default.Compare(x.CentroFacciaCoordinate3D()(2), y.CentroFacciaCoordinate3D()(2))
            Else
                Return Comparer(Of Double).Default.Compare(x.CentroFacciaCoordinate3D()(2), y.CentroFacciaCoordinate3D()(2))
            End If
        End Function
    End Class

End Module

''' <summary>
''' Array-based vector helpers. Most take their length from the first argument, so the second must
''' be at least as long. The module has no access modifier, so it is Friend.
''' </summary>
Module Procedures_Vettori
    Public Function max3(V1 As Double, V2 As Double, V3 As Double) As Double
        Return Math.Max(V3, Math.Max(V1, V2))
    End Function

    ''' <summary>
    ''' Divides x, y and z by w; for example, (2,4,6,2) gives (1,2,3,0). The result keeps the
    ''' input's length, but elements past index 2 stay 0. A w of 0 gives infinite or NaN
    ''' coordinates.
    ''' </summary>
    Public Function Coordinate3DDaOmogenee(VettoreCoordinateOmogenee As Double()) As Double()
        Dim Indice As Integer = VettoreCoordinateOmogenee.GetUpperBound(0)
        Dim Divisore As Double
        Dim VettoreCoordinate3D As Double() = New Double(Indice) {}
        Divisore = 1 / VettoreCoordinateOmogenee(3)
        VettoreCoordinate3D(0) = VettoreCoordinateOmogenee(0) * Divisore
        VettoreCoordinate3D(1) = VettoreCoordinateOmogenee(1) * Divisore
        VettoreCoordinate3D(2) = VettoreCoordinateOmogenee(2) * Divisore

        Return VettoreCoordinate3D
    End Function

    Public Function DifferenzaVettori(x As Double(), y As Double()) As Double()
        Dim Indice As Integer = x.GetUpperBound(0)
        Dim Differenza As Double() = New Double(Indice) {}

        For IndiceElementoCorrente As Integer = 0 To Indice
            Differenza(IndiceElementoCorrente) = x(IndiceElementoCorrente) - y(IndiceElementoCorrente)
        Next

        Return Differenza
    End Function

    ''' <summary>
    ''' Divides every element, w included if present, by the Euclidean length of the whole array.
    ''' For example, (3,4) gives (0.6,0.8); a zero vector gives NaN elements.
    ''' </summary>
    Public Function Normalizza(x As Double()) As Double()
        Dim Indice As Integer = x.GetUpperBound(0)
        Dim VettoreNormalizzato As Double() = New Double(Indice) {}
        Dim TotaleCorrente As Double = 0
        For IndiceElementoCorrente As Integer = 0 To Indice
            TotaleCorrente += x(IndiceElementoCorrente) * x(IndiceElementoCorrente)
        Next
        For IndiceElementoCorrente As Integer = 0 To Indice
            VettoreNormalizzato(IndiceElementoCorrente) = x(IndiceElementoCorrente) / Math.Sqrt(TotaleCorrente)
        Next
        Normalizza = VettoreNormalizzato
    End Function

    ''' <summary>
    ''' Cross product x×y over the first three components; for example, (1,0,0)×(0,1,0) = (0,0,1).
    ''' Only component 0 is checked: if it is infinite or NaN, a zero vector is returned instead.
    ''' </summary>
    Public Function ProdottoVettoriale3D(x As Double(), y As Double()) As Double()
        Dim Prodotto As Double()
        Dim ProdottoVettoriale As Double() = New Double(2) {}
        ProdottoVettoriale(0) = x(1) * y(2) - y(1) * x(2)
        ProdottoVettoriale(1) = x(2) * y(0) - y(2) * x(0)
        ProdottoVettoriale(2) = x(0) * y(1) - y(0) * x(1)

        Prodotto = ProdottoVettoriale

        If Double.IsInfinity(Prodotto(0)) Then
            ProdottoVettoriale = New Double(2) {}
            ProdottoVettoriale(0) = 0
            ProdottoVettoriale(1) = 0
            ProdottoVettoriale(2) = 0
            Return ProdottoVettoriale
        End If

        If Double.IsNaN(Prodotto(0)) Then
            ProdottoVettoriale = New Double(2) {}
            ProdottoVettoriale(0) = 0
            ProdottoVettoriale(1) = 0
            ProdottoVettoriale(2) = 0
            Return ProdottoVettoriale
        End If
        Return Prodotto
    End Function

    Public Function ProdottoScalare(x As Double(), y As Double()) As Double
        Dim TotaleCorrente As Double = 0
        Dim Indice As Integer = x.GetUpperBound(0)

        For IndiceElementoCorrente As Integer = 0 To Indice
            TotaleCorrente += x(IndiceElementoCorrente) * y(IndiceElementoCorrente)
        Next
        ProdottoScalare = TotaleCorrente
    End Function

    ''' <summary>
    ''' Dot product of the first three components divided by the normal's fourth component. A NaN or
    ''' infinite quotient, from a zero fourth component or a NaN normal, returns 0. For unit vectors
    ''' with a fourth component of 1, this is the cosine between them.
    ''' </summary>
    Public Function CosenoOrtonormaleOmogeneaVettore(Ortonormale As Double(), Vettore As Double()) As Double
        Dim Prodotto As Double = 0
        For Indice As Integer = 0 To 2
            Prodotto += Ortonormale(Indice) * Vettore(Indice)
        Next
        If Double.IsNaN(Prodotto / Ortonormale(3)) Then Return 0
        If Double.IsInfinity(Prodotto / Ortonormale(3)) Then Return 0
        Return Prodotto / Ortonormale(3)
    End Function
End Module
