' Builds the vertices of a prism-like solid: an elliptical outline, or an arc of one, drawn around
' a point offset from Centro and repeated at evenly spaced heights from Quotabase to
' Quotabase+Altezza. The public fields must be set before CalcolaListeVerticiFaccePoliedro runs.
' That method fills MatriceVerticiInCoordinateOmogeneeOriginale, groups its column indices into
' one list per height level, and hands the lists to GeneratoreFacceDelSolidoDiSolido3D before
' calling Genera.
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices

<Serializable()> _
Public Class Poliedro
    Inherits Solido3D

    Public Centro As Point
    Public SizeSezione As Size
    Public AngoloRadiantiStartSezione As Double
    Public AngoloRadiantiSweepSezione As Double
    Public NumeroFacceLateraliPoliedri As Integer
    Public DistanzaDaCentro As Integer
    Public Quotabase As Double
    Public Altezza As Double

    ''' <summary>
    ''' Number of height steps, so the vertices form this many plus one rings; for example, 2 gives
    ''' rings at Quotabase, Quotabase+Altezza/2 and Quotabase+Altezza.
    ''' </summary>
    Public NumeroSuddivisioniVerticali As Integer
    Public IncludiCentroInGenerazioneFacce As Boolean

    Public Sub New(LinkedChart3D As LinkedChart3D)
        MyBase.New(LinkedChart3D)
    End Sub

    Public Sub CalcolaListeVerticiFaccePoliedro(TracciaFacceEstremeConUnSoloPoligono As Boolean)

        Dim IndiciVertice As New List(Of Integer)
        Dim IndiciVerticeSuperiore As New List(Of Integer)

        MatriceVerticiInCoordinateOmogeneeOriginale = New Matrice(3, (NumeroFacceLateraliPoliedri + 1) * (NumeroSuddivisioniVerticali + 1) - 1)

        Dim VettoreCoordinateOmogeneeCorrente As Double()
        Dim ElencoOutline As New List(Of Double())

        ' Sweeps larger than a full turn are clamped to 2π, so they still give a closed ring
        ' instead of overlapping points.
        AngoloRadiantiSweepSezione = Math.Min(AngoloRadiantiSweepSezione, Math.PI * 2)

        ' Only a sweep equal to 2π counts as closed, and then the end angle is dropped because it
        ' would repeat the start point. For example, 4 faces give 0, π/2, π, 3π/2, while a sweep
        ' of π gives 0, π/4, π/2, 3π/4, π.
        Dim CloseOutline As Boolean = (Math.Abs(AngoloRadiantiSweepSezione - 2 * Math.PI) < Double.Epsilon)
        Dim VettoreValoriAngoliCorrentiRadianti As Double() = Procedures_3D.ValoriDaStartAStartPiuSpan(AngoloRadiantiStartSezione, AngoloRadiantiSweepSezione, NumeroFacceLateraliPoliedri, CloseOutline)
        Dim VettoreValoriY As Double() = Procedures_3D.ValoriDaStartAStartPiuSpan(Quotabase, Altezza, NumeroSuddivisioniVerticali, False)

        Dim AngoloRadiantiCorrenteSezione As Double
        Dim XCorrenteOutline As Double
        Dim YCorrenteOutline As Double
        ' The outline centre sits DistanzaDaCentro away from Centro along the bisector of the
        ' swept arc; Point holds integers, so these coordinates are rounded.
        Dim CentroFacciaPoliedro As Point = New Point(Centro.X + DistanzaDaCentro * Math.Cos(AngoloRadiantiStartSezione + AngoloRadiantiSweepSezione / 2), _
                                                      Centro.Y + DistanzaDaCentro * Math.Sin(AngoloRadiantiStartSezione + AngoloRadiantiSweepSezione / 2))

        ' Entry 0 is that centre, so every ring's index list starts with the centre and is
        ' followed by the ellipse points.
        ElencoOutline.Add(New Double() {CentroFacciaPoliedro.X, CentroFacciaPoliedro.Y, 0, 1})

        For Each AngoloRadiantiCorrenteSezione In VettoreValoriAngoliCorrentiRadianti
            XCorrenteOutline = CentroFacciaPoliedro.X + SizeSezione.Width / 2 * Math.Cos(AngoloRadiantiCorrenteSezione)
            YCorrenteOutline = CentroFacciaPoliedro.Y + SizeSezione.Height / 2 * Math.Sin(AngoloRadiantiCorrenteSezione)

            VettoreCoordinateOmogeneeCorrente = New Double() {XCorrenteOutline, YCorrenteOutline, Quotabase, 1}
            ElencoOutline.Add(VettoreCoordinateOmogeneeCorrente)
        Next

        ' One column per outline entry per level. For example, 4 closed faces and 2 vertical
        ' subdivisions give 5 entries × 3 levels = 15 columns, and level k uses columns 5k to
        ' 5k+4.
        MatriceVerticiInCoordinateOmogeneeOriginale = New Matrice(3, ElencoOutline.Count * VettoreValoriY.Length - 1)
        Dim IndiceCoordinateOmogeneeCorrente As Integer = 0
        Dim IndiciAssoluti As New List(Of List(Of Integer))
        Dim CoordinateOmogeneeCorrentiTraslate As Double()
        For Each YCorrente In VettoreValoriY
            Dim ElencoIndiciRelativi As New List(Of Integer)
            For IndiceCorrenteSezione As Integer = 0 To ElencoOutline.Count - 1
                Dim CoordinateOmogeneeCorrentiOriginali As Double() = ElencoOutline(IndiceCorrenteSezione)
                Dim XCorrenteTraslato As Double = CoordinateOmogeneeCorrentiOriginali(0)
                Dim YCorrenteTraslato As Double = CoordinateOmogeneeCorrentiOriginali(1)
                Dim ZCorrenteTraslato As Double = CoordinateOmogeneeCorrentiOriginali(2)

                ' The z coordinate comes from the current height level and replaces the Quotabase
                ' value stored in the outline entry.
                CoordinateOmogeneeCorrentiTraslate = New Double() {XCorrenteTraslato, YCorrenteTraslato, YCorrente, 1}

                MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceCoordinateOmogeneeCorrente) = CoordinateOmogeneeCorrentiTraslate(0)
                MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceCoordinateOmogeneeCorrente) = CoordinateOmogeneeCorrentiTraslate(1)
                MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceCoordinateOmogeneeCorrente) = CoordinateOmogeneeCorrentiTraslate(2)
                MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceCoordinateOmogeneeCorrente) = CoordinateOmogeneeCorrentiTraslate(3)

                ElencoIndiciRelativi.Add(IndiceCoordinateOmogeneeCorrente)

                IndiceCoordinateOmogeneeCorrente += 1
            Next
            IndiciAssoluti.Add(ElencoIndiciRelativi)
        Next

        Dim FD As New GeneratoreFacceDelSolidoDiSolido3D

        ' All options are assigned before Genera. The rings arrive through Sezioni in ascending
        ' height, and top and bottom faces are always requested here.
        With FD
            .Sezioni = IndiciAssoluti
            .Solido3D = Me
            .OmettiFacceTopBottom = False
            .InserisciFacciaChiusuraLaterale = True
            .IncludiCentroInGenerazioneFacce = IncludiCentroInGenerazioneFacce
            .TracciaFacceEstremeConUnSoloPoligono = TracciaFacceEstremeConUnSoloPoligono
            .Genera()
        End With

    End Sub
End Class
