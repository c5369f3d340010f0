' Builds a torus-like solid by revolving an ellipse, drawn in the XY plane, about the X axis. Each
' revolution step gives a ring containing the ellipse centre followed by its outline points. The
' rings' column indices are passed to GeneratoreFacceDelSolidoDiSolido3D, which then runs Genera
' on this solid.
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices

<Serializable()> _
Public Class Toro
    Inherits Solido3D

    Public CentroEllisseGeneratrice As PointF
    Public SizeEllisseGeneratrice As SizeF
    Public NumeroFacceLateraliPoliedri As Integer
    Public AmpiezzaPreferitaSuddivisioneInRadianti As Double
    Public AngoloRadiantiStartRivoluzione As Double
    Public AngoloRadiantiSweepRivoluzione As Double
    Public OmettiFacceTopBottom As Boolean

    Public Sub New(LinkedChart3D As LinkedChart3D)
        MyBase.New(LinkedChart3D)
    End Sub

    Public Sub CalcolaListeVerticiFacceToro()
        Dim VettoreAngoliFacceInSezioneToroPerOgniAngoloDiRivoluzione As Double()
        Dim VettoreValoriAngoliCorrentiRadianti As Double()
        Dim ElencoVertici As New List(Of Double())
        Dim NumeroSuddivisioniRivoluzione As Integer
        Dim XMaxValue As Double

        'Calcolo il numero di lati del poligono relativo alle suddivisioni sul toro
        XMaxValue = AngoloRadiantiSweepRivoluzione / AmpiezzaPreferitaSuddivisioneInRadianti
        ' CInt rounds to the nearest integer, with halves to even, and at least one step is kept;
        ' for example, a sweep of π with a step of π/6 gives 6. A zero step makes the quotient
        ' infinite or NaN, and the count then falls back to the sweep itself, rounded, so 2π gives
        ' 6.
        If Not Double.IsInfinity(XMaxValue) AndAlso Not Double.IsNaN(XMaxValue) Then
            NumeroSuddivisioniRivoluzione = Math.Max(1, CInt(XMaxValue))
        Else
            NumeroSuddivisioniRivoluzione = Math.Max(1, CInt(AngoloRadiantiSweepRivoluzione))
        End If
        'Questo è il vettore degli angoli che dovrebbero facce sul disegno da chiudersi solo sul primo
        VettoreAngoliFacceInSezioneToroPerOgniAngoloDiRivoluzione = Procedures_3D.ValoriDaStartAStartPiuSpan(0, Math.PI * 2, NumeroFacceLateraliPoliedri, True)

        'Questo è il vettore degli angoli sulla rivoluzione intorno all'asse X
        VettoreValoriAngoliCorrentiRadianti = Procedures_3D.ValoriDaStartAStartPiuSpan(AngoloRadiantiStartRivoluzione, AngoloRadiantiSweepRivoluzione, NumeroSuddivisioniRivoluzione, False)
        ' Columns are (section points + centre) × rings; for example, 8 points and 6 steps give 9
        ' × 7 = 63.
        MatriceVerticiInCoordinateOmogeneeOriginale = New Matrice(3, (VettoreAngoliFacceInSezioneToroPerOgniAngoloDiRivoluzione.Length + 1) * VettoreValoriAngoliCorrentiRadianti.Length - 1)

        Dim AngoloRadiantiCorrenteSezione As Double
        Dim XCorrenteOutline As Double
        Dim YCorrenteOutline As Double
        Dim VettoreCoordinateOmogeneeCorrente As Double() = New Double(3) {}

        VettoreCoordinateOmogeneeCorrente(0) = CentroEllisseGeneratrice.X
        VettoreCoordinateOmogeneeCorrente(1) = CentroEllisseGeneratrice.Y
        VettoreCoordinateOmogeneeCorrente(2) = 0
        VettoreCoordinateOmogeneeCorrente(3) = 1
        ElencoVertici.Add(VettoreCoordinateOmogeneeCorrente)
        For Each AngoloRadiantiCorrenteSezione In VettoreAngoliFacceInSezioneToroPerOgniAngoloDiRivoluzione
            XCorrenteOutline = CentroEllisseGeneratrice.X + SizeEllisseGeneratrice.Width / 2 * Math.Cos(AngoloRadiantiCorrenteSezione)
            YCorrenteOutline = CentroEllisseGeneratrice.Y + SizeEllisseGeneratrice.Height / 2 * Math.Sin(AngoloRadiantiCorrenteSezione)

            ' Each point needs a fresh array because the list stores references; reusing one array
            ' would make every entry the last point.
            VettoreCoordinateOmogeneeCorrente = New Double(3) {}
            VettoreCoordinateOmogeneeCorrente(0) = XCorrenteOutline
            VettoreCoordinateOmogeneeCorrente(1) = YCorrenteOutline
            VettoreCoordinateOmogeneeCorrente(2) = 0
            VettoreCoordinateOmogeneeCorrente(3) = 1
            ElencoVertici.Add(VettoreCoordinateOmogeneeCorrente)
        Next
        Dim IndiceCoordinateOmogeneeCorrente As Integer = 0
        Dim IndiciAssoluti As New List(Of List(Of Integer))

        For Each Angolo In VettoreValoriAngoliCorrentiRadianti
            Dim ElencoIndiciRelativi As New List(Of Integer)
            For Each CoordinateOmogeneeCorrentiOriginali As Double() In ElencoVertici
                Dim XCorrente As Double = CoordinateOmogeneeCorrentiOriginali(0)
                Dim YCorrente As Double = CoordinateOmogeneeCorrentiOriginali(1)
                Dim ZCorrente As Double = CoordinateOmogeneeCorrentiOriginali(2)
                ' All source points have z = 0, so this reduces to y' = cos·y and z' = sin·y, and
                ' the y distance from the axis becomes the ring radius. For example, y=100 at π/2
                ' moves to (x, 0, 100).
                Dim XCorrenteRuotato As Double = XCorrente
                Dim YCorrenteRuotato As Double = Math.Cos(Angolo) * YCorrente - Math.Sin(Angolo) * ZCorrente
                Dim ZCorrenteRuotato As Double = Math.Sin(Angolo) * YCorrente + Math.Cos(Angolo) * ZCorrente
                MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceCoordinateOmogeneeCorrente) = XCorrenteRuotato
                MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceCoordinateOmogeneeCorrente) = YCorrenteRuotato
                MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceCoordinateOmogeneeCorrente) = ZCorrenteRuotato
                MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceCoordinateOmogeneeCorrente) = 1

                ElencoIndiciRelativi.Add(IndiceCoordinateOmogeneeCorrente)

                IndiceCoordinateOmogeneeCorrente += 1
            Next
            IndiciAssoluti.Add(ElencoIndiciRelativi)
        Next

        Dim FD As New GeneratoreFacceDelSolidoDiSolido3D

        ' Options are set before Genera. End faces are always single polygons here, and top and
        ' bottom faces follow OmettiFacceTopBottom.
        With FD
            .Sezioni = IndiciAssoluti
            .Solido3D = Me
            .OmettiFacceTopBottom = OmettiFacceTopBottom
            .InserisciFacciaChiusuraLaterale = True
            .TracciaFacceEstremeConUnSoloPoligono = True
            .Genera()
        End With

    End Sub

End Class
