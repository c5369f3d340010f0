' Builds the face list of a Solido3D from ordered sections, each a list of vertex indices into the
' solid's vertex matrix. Genera joins every pair of consecutive sections with four-vertex side
' faces. Unless told to omit them, it then closes the first and last sections with a bottom and a
' top face, either as one polygon each or as a triangle fan around element 0. The caller fills
' Sezioni and Solido3D and sets the flags before calling Genera, which replaces
' Solido3D.FacceDelSolido with the new list. Faces are numbered in creation order, so each face's
' sequential index equals its position in that list.
Imports Appbasics

Public Class GeneratoreFacceDelSolidoDiSolido3D
#Region "Proprieta'"
    ''' <summary>
    ''' Ordered sections, from bottom (first) to top (last). Side faces read the next section at the
    ''' same positions as the current one, so the sections are expected to have the same length.
    ''' Element 0 of each section is treated as its center and is skipped by side faces unless
    ''' IncludiCentroInGenerazioneFacce is set. An empty list makes Genera fail on its first read.
    ''' </summary>
    Public Sezioni As List(Of List(Of Integer))
    ''' <summary>
    ''' Set as the parent of every face, and it receives the finished list, so it must be assigned
    ''' before Genera reaches its last step.
    ''' </summary>
    Public Solido3D As ReportingEngine.Solido3D
    ''' <summary>
    ''' When set, Genera adds a side face that joins each section's last vertex back to its first
    ''' used vertex, closing the ring. In fan mode it also adds the matching closing triangles of
    ''' the bottom and the top.
    ''' </summary>
    Public InserisciFacciaChiusuraLaterale As Boolean
    ''' <summary>
    ''' When set, only side faces are generated and both caps are skipped.
    ''' </summary>
    Public OmettiFacceTopBottom As Boolean
    ''' <summary>
    ''' ridefinisce il concetto di inserimento faccia di chiusura
    ''' laterale. Questa proprieta' e' stata aggiunta in seguito per 
    ''' permettere di creare le facce di sezione nel caso dell'istrogramma
    ''' sfalsato. 
    ''' </summary>
    ''' <remarks></remarks>
    Public TracciaFacceEstremeConUnSoloPoligono As Boolean
    ''' <summary>
    ''' Il centro della mesh viene incluso nella generazione delle facce
    ''' laterali: vedasi ColumnStackedHistogram3D.
    ''' </summary>
    ''' <remarks></remarks>
    Public IncludiCentroInGenerazioneFacce As Boolean
#End Region
#Region "Costruttore"
    ''' <summary>
    ''' Starts with an empty section list; Solido3D stays Nothing and every flag stays False until
    ''' the caller assigns them.
    ''' </summary>
    Public Sub New()
        Me.Sezioni = New List(Of List(Of Integer))
    End Sub
#End Region
#Region "Metodi"
    ''' <summary>
    ''' La descrizione di questa Sub e' stata cancellata in quanto la 
    ''' sua automazione e' stata riscritta. Questa sub si occupa della
    ''' generazione automatica delle facce del solido3D utilizzando le
    ''' sezioni del solido.Non tutte le facce possono essere generate automatici.
    ''' </summary> 
    ''' <remarks></remarks>
    Public Sub Genera()
        Dim NuovaFaccia As Faccia
        Dim ElencoFacce As List(Of Faccia)
        ' Next sequential face index. It is incremented right after each face is added, which
        ' keeps it equal to ElencoFacce.Count.
        Dim PuntatoreFacce As Integer
        Dim IndiceInizialePoligono As Integer
        Dim IndiceSezione As Integer
        Dim RigaSuperiore As List(Of Integer)
        Dim RigaInferiore As List(Of Integer)
        Dim Riga1 As List(Of Integer)
        Dim Riga2 As List(Of Integer)
        Dim PuntatoreVerticeInferiore As Integer
        Dim PuntatoreVerticeSuperiore As Integer
        Dim DimensioneRiga As Integer
        '----------------------------------------------------------------------
        ' Inizializzazione ListaFacce
        '----------------------------------------------------------------------
        ElencoFacce = New List(Of Faccia)
        PuntatoreFacce = 0
        '---------------------------------------------------------------------------------------------------------------------
        ' GENERAZIONE FACCE LATERALI
        '---------------------------------------------------------------------------------------------------------------------
        If Me.IncludiCentroInGenerazioneFacce Then
            ' Position 0 of each section is the center. Starting at 1 leaves it out of side faces
            ' and single-polygon caps, though fan caps still use it as their apex.
            IndiceInizialePoligono = 0
        Else
            IndiceInizialePoligono = 1
        End If
        ' Caps are built from the first and last sections only; intermediate sections contribute
        ' just side faces.
        RigaInferiore = CType(Me.Sezioni(0), List(Of Integer))
        RigaSuperiore = CType(Me.Sezioni(Me.Sezioni.Count - 1), List(Of Integer))
        ' One band of side faces per pair of consecutive sections, so N sections give N-1 bands
        ' and a single section gives none.
        For IndiceSezione = 0 To Me.Sezioni.Count - 2
            Riga1 = CType(Me.Sezioni(IndiceSezione), List(Of Integer))
            Riga2 = CType(Me.Sezioni(IndiceSezione + 1), List(Of Integer))
            '-----------------------------------------------------------------------------------------------------------------
            ' Facce laterali sezioni
            '-----------------------------------------------------------------------------------------------------------------
            For IndiceVerticeInferiore As Integer = IndiceInizialePoligono To Riga1.Count - 2
                ' The quad for positions i and i+1 is upper i, upper i+1, lower i+1, lower i,
                ' which gives every side face the same winding. With sections [0,1,2,3,4] and
                ' [5,6,7,8,9] and start 1, positions 1 to 3 give (6,7,2,1), (7,8,3,2) and
                ' (8,9,4,3).
                NuovaFaccia = New Faccia
                With NuovaFaccia
                    .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                    .Solido3DParent = Me.Solido3D
                    .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaLaterale
                    .IndiceVerticiDellaFacciaInMatriceVertici.Clear()
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga2.Item(IndiceVerticeInferiore))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga2.Item(IndiceVerticeInferiore + 1))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga1.Item(IndiceVerticeInferiore + 1))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga1.Item(IndiceVerticeInferiore))
                    ElencoFacce.Add(NuovaFaccia)
                    PuntatoreFacce += 1
                End With
            Next
            ' Without the closing flag, the ring of this band stays open between its last vertex
            ' and its first used vertex.
            If Not Me.InserisciFacciaChiusuraLaterale Then Continue For
            '-----------------------------------------------------------------------------------------------------------------
            ' Facce chiusura laterale
            '-----------------------------------------------------------------------------------------------------------------
            NuovaFaccia = New Faccia
            ' Last position of the lower section. The closing quad follows the side-face pattern
            ' with i+1 wrapped back to the start position, so in the example above it is
            ' (9,6,1,4).
            DimensioneRiga = Riga1.Count - 1
            With NuovaFaccia
                .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                .Solido3DParent = Me.Solido3D
                .Solido3DParent = Me.Solido3D
                .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaLaterale
                .IndiceVerticiDellaFacciaInMatriceVertici.Clear()
                .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga2.Item(DimensioneRiga))
                .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga2.Item(IndiceInizialePoligono))
                .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga1.Item(IndiceInizialePoligono))
                .IndiceVerticiDellaFacciaInMatriceVertici.Add(Riga1.Item(DimensioneRiga))
                ElencoFacce.Add(NuovaFaccia)
                PuntatoreFacce += 1
            End With
        Next
        '---------------------------------------------------------------------------------------------------------------------
        ' GENERAZIONE FACCE ESTREME INFERIORE E SUPERIORE
        '---------------------------------------------------------------------------------------------------------------------
        If Me.OmettiFacceTopBottom Then GoTo CollegamentoAFacceDelSolido
        '--------------------------------------------------------------------------------------------------------------------
        ' Generazione faccia inferiore
        '--------------------------------------------------------------------------------------------------------------------
        If Me.TracciaFacceEstremeConUnSoloPoligono Then
            ' Single-polygon caps: the bottom lists the first section's vertices in ascending
            ' order from the start position, for example (1,2,3,4).
            NuovaFaccia = New Faccia
            With NuovaFaccia
                .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                .Solido3DParent = Me.Solido3D
                .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaInferiore
                ' This includes the last position, unlike the side loop, which stops one short
                ' because it pairs i with i+1.
                For IndiceVerticeInferiore As Integer = IndiceInizialePoligono To RigaInferiore.Count - 1
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaInferiore.Item(IndiceVerticeInferiore))
                Next
            End With
            ElencoFacce.Add(NuovaFaccia)
            PuntatoreFacce += 1
            '----------------------------------------------------------------------
            ' Generazione faccia superiore
            '----------------------------------------------------------------------
            NuovaFaccia = New Faccia
            With NuovaFaccia
                .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                .Solido3DParent = Me.Solido3D
                .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaSuperiore
                ' The top walks the last section in descending order, e.g. (9,8,7,6), so its
                ' winding is the reverse of the bottom's.
                For IndiceVerticeSuperiore As Integer = RigaSuperiore.Count - 1 To IndiceInizialePoligono Step -1
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaSuperiore.Item(IndiceVerticeSuperiore))
                Next
            End With
            ElencoFacce.Add(NuovaFaccia)
            PuntatoreFacce += 1
        Else
            '----------------------------------------------------------------------
            ' Traccia facce della faccia inferiore
            '----------------------------------------------------------------------
            For PuntatoreVerticeInferiore = IndiceInizialePoligono To RigaInferiore.Count - 2
                ' Fan mode: each triangle takes element 0 of the first section as apex plus two
                ' consecutive ring vertices. For [c,a,b,d] with start 1 this gives (c,a,b) and
                ' (c,b,d).
                NuovaFaccia = New Faccia
                With NuovaFaccia
                    .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                    .Solido3DParent = Me.Solido3D
                    .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaInferiore
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaInferiore.Item(0))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaInferiore.Item(PuntatoreVerticeInferiore))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaInferiore.Item(PuntatoreVerticeInferiore + 1))
                    ElencoFacce.Add(NuovaFaccia)
                    PuntatoreFacce += 1
                End With
            Next
            '-----------------------------------------------------------------------
            ' Faccia di chiusura inferiore
            '-----------------------------------------------------------------------
            If Me.InserisciFacciaChiusuraLaterale Then
                ' Closes the fan with the triangle from the last vertex back to the first used
                ' one, (c,d,a) in the example.
                NuovaFaccia = New Faccia
                With NuovaFaccia
                    .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                    .Solido3DParent = Me.Solido3D
                    .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaInferiore
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaInferiore.Item(0))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaInferiore.Item(RigaInferiore.Count - 1))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaInferiore.Item(IndiceInizialePoligono))
                End With
                ElencoFacce.Add(NuovaFaccia)
                PuntatoreFacce += 1
            End If
            '----------------------------------------------------------------------
            ' Traccia facce della faccia superiore
            '----------------------------------------------------------------------
            For PuntatoreVerticeSuperiore = IndiceInizialePoligono To RigaSuperiore.Count - 2
                ' Top fan triangles list their two ring vertices in reverse order, (c,b,a) instead
                ' of (c,a,b), mirroring the bottom's winding.
                NuovaFaccia = New Faccia
                With NuovaFaccia
                    .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                    .Solido3DParent = Me.Solido3D
                    .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaSuperiore
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaSuperiore.Item(0))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaSuperiore.Item(PuntatoreVerticeSuperiore + 1))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaSuperiore.Item(PuntatoreVerticeSuperiore))
                End With
                ElencoFacce.Add(NuovaFaccia)
                PuntatoreFacce += 1
            Next
            '-----------------------------------------------------------------------
            ' Faccia di chiusura superiore
            '-----------------------------------------------------------------------
            If Me.InserisciFacciaChiusuraLaterale Then
                ' Closing triangle of the top fan, with its ring vertices in reverse order like
                ' the other top triangles.
                NuovaFaccia = New Faccia
                With NuovaFaccia
                    .IndiceSequenzialeInOggetto3D = PuntatoreFacce
                    .Solido3DParent = Me.Solido3D
                    .TipoFaccia = PublicEnumerations.TipoFaccia.FacciaSuperiore
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaSuperiore.Item(0))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaSuperiore.Item(IndiceInizialePoligono))
                    .IndiceVerticiDellaFacciaInMatriceVertici.Add(RigaSuperiore.Item(RigaInferiore.Count - 1))
                End With
                ElencoFacce.Add(NuovaFaccia)
                PuntatoreFacce += 1
            End If
        End If
        '----------------------------------------------------------------------
        ' Collegamento fra la listafacce e il solido3D
        '----------------------------------------------------------------------
CollegamentoAFacceDelSolido:
        ' Also reached directly when caps are omitted; the new list replaces whatever faces the
        ' solid had before.
        Me.Solido3D.FacceDelSolido = ElencoFacce
        Exit Sub
    End Sub
#End Region
End Class
