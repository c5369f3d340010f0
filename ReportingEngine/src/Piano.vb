' Box-shaped Solido3D defined by a rectangle in the X-Y plane, a bottom height and a thickness.
' CalcolaListeVerticiPiano writes ten homogeneous vertices: the center and four corners at the
' bottom height, and the same five at the top height. It groups them into two sections and lets
' GeneratoreFacceDelSolidoDiSolido3D replace the solid's faces with four side faces (indices 0 to
' 3), a bottom (4) and a top (5). RettangoloDelimiter, QuotaSuperficieInferiore and Altezza must
' be set before that call. The three Ortonormale functions return columns of the inherited
' MatriceOrtonormaliFacce.
Option Explicit On
Option Strict On
Imports AppBasics
Imports GDIRoutines
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

<Serializable()> _
Public Class Piano
    Inherits Solido3D
#Region "Costruttore"
    ''' <summary>
    ''' Passes the chart to Solido3D; no vertices or faces exist until CalcolaListeVerticiPiano
    ''' runs.
    ''' </summary>
    Public Sub New(ByVal LinkedChart3D As LinkedChart3D)
        MyBase.New(LinkedChart3D)
    End Sub
#End Region
#Region "Metodi"
    ''' <summary>
    ''' Column 0, the sequential index Genera gives the first side face.
    ''' </summary>
    Public Function OrtonormaleFacciaLateraleX() As Double()
        Return MatriceOrtonormaliFacce.Colonna(0)
    End Function
    ''' <summary>
    ''' Column 1, the index of the second side face.
    ''' </summary>
    Public Function OrtonormaleFacciaLateraleY() As Double()
        Return MatriceOrtonormaliFacce.Colonna(1)
    End Function
    ''' <summary>
    ''' Column 5, the index of the top face, since the four side faces and the bottom take indices 0
    ''' to 4.
    ''' </summary>
    Public Function OrtonormaleFacciaLateraleZ() As Double()
        Return MatriceOrtonormaliFacce.Colonna(5)
    End Function
    ''' <summary>
    ''' Riga collects the bottom section's indices 0 to 4 and Colonna the top section's indices 5 to
    ''' 9. In each, the first entry is the center and the rest go around the rectangle.
    ''' </summary>
    Public Sub CalcolaListeVerticiPiano()
        Dim Riga As List(Of Integer)
        Dim Colonna As List(Of Integer)
        Dim IndiceVertice As Integer
        Dim QuotaSuperioreVertice As Double
        Dim GeneratoreFacce As GeneratoreFacceDelSolidoDiSolido3D

        Riga = New List(Of Integer)
        Colonna = New List(Of Integer)

        '------------------------------------------------------------------------------------------------------------
        ' Riga inferiore
        '------------------------------------------------------------------------------------------------------------
        IndiceVertice = 0
        ' The top height is the bottom height plus Altezza.
        QuotaSuperioreVertice = QuotaSuperficieInferiore + Altezza
        ' Four rows (x, y, z, w) by ten vertex columns; this replaces any earlier vertex matrix.
        ' Row 3 is 1 for every point written here.
        MatriceVerticiInCoordinateOmogeneeOriginale = New Matrice(3, 9)
        ' Center of the rectangle. Rectangle.Right and Bottom lie one past the last pixel, so the
        ' midpoint uses Right-1 and Bottom-1. For Rectangle(10,20,100,50) the center is (59.5,
        ' 44.5).
        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = CDbl(RettangoloDelimiter.Left + RettangoloDelimiter.Right - 1) / 2
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = CDbl(RettangoloDelimiter.Top + RettangoloDelimiter.Bottom - 1) / 2
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperficieInferiore
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Riga.Add(IndiceVertice)
        IndiceVertice += 1

        ' Corners go around the rectangle: (Right-1,Top), (Right-1,Bottom-1), (Left,Bottom-1),
        ' (Left,Top). In the example these are (109,20), (109,69), (10,69) and (10,20).
        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Right - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Top
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperficieInferiore
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Riga.Add(IndiceVertice)
        IndiceVertice += 1

        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Right - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Bottom - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperficieInferiore
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Riga.Add(IndiceVertice)
        IndiceVertice += 1

        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Left
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Bottom - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperficieInferiore
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Riga.Add(IndiceVertice)
        IndiceVertice += 1

        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Left
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Top
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperficieInferiore
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Riga.Add(IndiceVertice)
        IndiceVertice += 1


        '------------------------------------------------------------------------------------------------------------
        ' Riga superiore
        '------------------------------------------------------------------------------------------------------------
        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = CDbl(RettangoloDelimiter.Left + RettangoloDelimiter.Right - 1) / 2
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = CDbl(RettangoloDelimiter.Top + RettangoloDelimiter.Bottom - 1) / 2
        ' The top vertices repeat the bottom's x and y in the same order at the top height, so
        ' index k of the top section sits directly above index k of the bottom.
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperioreVertice
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Colonna.Add(IndiceVertice)
        IndiceVertice += 1

        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Right - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Top
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperioreVertice
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Colonna.Add(IndiceVertice)
        IndiceVertice += 1

        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Right - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Bottom - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperioreVertice
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Colonna.Add(IndiceVertice)
        IndiceVertice += 1

        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Left
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Bottom - 1
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperioreVertice
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Colonna.Add(IndiceVertice)
        IndiceVertice += 1

        MatriceVerticiInCoordinateOmogeneeOriginale.item(0, IndiceVertice) = RettangoloDelimiter.Left
        MatriceVerticiInCoordinateOmogeneeOriginale.item(1, IndiceVertice) = RettangoloDelimiter.Top
        MatriceVerticiInCoordinateOmogeneeOriginale.item(2, IndiceVertice) = QuotaSuperioreVertice
        MatriceVerticiInCoordinateOmogeneeOriginale.item(3, IndiceVertice) = 1
        Colonna.Add(IndiceVertice)
        IndiceVertice += 1

        ' The bottom section comes first and the top section last, because Genera builds the
        ' bottom cap from the first and the top cap from the last.
        Dim Sezioni As New List(Of List(Of Integer))
        With Sezioni
            .Add(Riga)
            .Add(Colonna)
        End With

        ' Centers are left out of every face because IncludiCentroInGenerazioneFacce is False. The
        ' closing flag adds a fourth side face from corner 4 back to corner 1. Each cap is one
        ' polygon: bottom (1,2,3,4) and top (9,8,7,6).
        GeneratoreFacce = New GeneratoreFacceDelSolidoDiSolido3D
        With GeneratoreFacce
            .Sezioni = Sezioni
            .Solido3D = Me
            .OmettiFacceTopBottom = False
            .InserisciFacciaChiusuraLaterale = True
            .IncludiCentroInGenerazioneFacce = False
            .TracciaFacceEstremeConUnSoloPoligono = True
            .Genera()
        End With
    End Sub
#End Region
#Region "Proprieta'"
    ''' <summary>
    ''' Inputs read by CalcolaListeVerticiPiano: the rectangle gives x and y,
    ''' QuotaSuperficieInferiore gives the bottom z, and Altezza gives the distance up to the top z.
    ''' </summary>
    Public RettangoloDelimiter As Rectangle
    Public QuotaSuperficieInferiore As Double
    Public Altezza As Double
#End Region
End Class
