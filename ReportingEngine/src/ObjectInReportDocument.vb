' Base class for every object placed on a report document, keeping its position in two
' synchronized forms: a continuous web-mode X/Y and a print-mode X/Y inside a page addressed by
' PageRow and PageCol. The X, Y, PageRow and PageCol properties read and write whichever form
' ReportDocument.WebMode selects, and each setter recomputes the other form through
' Sincronizza_XY_PageRowCol and marks the drawing portions for rebuild. Restore must reattach
' ReportDocument after deserialization before any of these run, since every conversion reads its
' page settings. Stacking order changes one neighbour swap at a time, and RimuoviOggetto disposes
' type-specific editor forms before dropping the object from the document's list.
Imports System.Windows.Forms

Imports AppBasics

Imports ReportingEngine.ReportPageSettings

<Serializable()> _
Public MustInherit Class ObjectInReportDocument
    Implements IoggettoInteractive, IObjectWithAssociatedTreeNodes

#Region "Stato dell'oggetto"
    ''' <summary>
    ''' Not serialized, so every deserialized object starts with no pending change.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    ''' <summary>
    ''' Serialized and starts True; nothing in this class sets it to False.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True

    Public Property StatusChanged() As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Public Property ItsFirstTimeEdit() As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
#End Region

#Region "Proprietà direttamente ereditate dalle versioni di AppBasics"
    ''' <summary>
    ''' Not serialized; it is set by the constructor or by Restore, and every position property and
    ''' conversion below reads it, so it must be set before any of them runs.
    ''' </summary>
    <NonSerialized()> Public ReportDocument As ReportingEngine.ReportDocument
    Public KeyName_ObjectInReportDocument As String
    Public UserName_ObjectInReportDocument As String
    Public Hidden As Boolean
    ''' <summary>
    ''' Read only by Restore, which moves a non-empty value into the print and web coordinates and
    ''' then clears it.
    ''' </summary>
    Public Posizione As Point
    ''' <summary>
    ''' Read only by Restore, which copies a non-zero row or column into the page indices and then
    ''' sets this field to Nothing.
    ''' </summary>
    Public RowColCoordinateAncoraggio As RowColCoordinate
#End Region

#Region "Elementi relativi alla grafica"

    <NonSerialized()> Public ListViewItem As ListViewItem

    ' Ancoraggio in MM
    <NonSerialized()> Public PortionsOfTheObjectForReportPages As DictionaryX(Of RowColCoordinate, PortionOfReportObject)

    ' Contiene orientativamente l'area disponibile per marginare internamente il contenuto ivi contenuto
    <NonSerialized()> Public ContentsContainer As Rectangle

    ' Variabili che hanno validità per l'intero catalogo congiuntamente
    '     Sono necessarie sia per il modo WebMode che per il modo PageMode
    '     Indicano il rettangolo nel quale è contenuta la proprieta per la disposizione in modalità print preview
    Public X_WebMode As Integer
    ''' <summary>
    ''' The web-mode coordinates run continuously across all pages and map to the print fields as
    ''' X_WebMode = PageCol_PrintMode * page width between margins + X_PrintMode - MarginLeft, and
    ''' in the same way for Y with rows, page height and MarginTop.
    ''' </summary>
    Public Y_WebMode As Integer

    ' Sono le proprieta che recano la posizione ed eventualmente l'ancoraggio alla pagina
    Public X_PrintMode As Integer
    Public Y_PrintMode As Integer
    ''' <summary>
    ''' Zero-based page indices; the conversions from web coordinates clamp negative results to 0.
    ''' </summary>
    Public PageRow_PrintMode As Integer
    Public PageCol_PrintMode As Integer

    ' Indica lo stato di validità delle porzioni
    <NonSerialized()> Public Portions_NeedRecreation As Boolean

    ''' <summary>
    ''' Does nothing in this class; the base implementation builds no portions.
    ''' </summary>
    Public Overridable Sub Crea_Porzioni_Partizioni_Appigli(ByVal MessagingSystem As MessagingSystem, ByVal X As Integer, ByVal Y As Integer, ByVal UniquePartition As Boolean)
        ' Va ridefinito nella classe derivata
    End Sub

#End Region

    ''' <summary>
    ''' Marks portions for rebuild so the first use after construction does not rely on portions
    ''' that were never built.
    ''' </summary>
    Public Sub New(ByVal ReportDocument As ReportingEngine.ReportDocument)
        Me.ReportDocument = ReportDocument
        Portions_Invalidate()
    End Sub

#Region "Procedure standard IOggettoWithBackupRestore"
    Public Overridable Sub Backup() Implements IoggettoInteractive.Backup
    End Sub

    ''' <summary>
    ''' Reattaches the runtime links and then converts any values still held in Posizione or
    ''' RowColCoordinateAncoraggio into the page-based fields. The links must be a
    ''' RuntimeLinks_ObjectInReportDocument unless a derived class overrides RestoreLinksType.
    ''' </summary>
    Public Overridable Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoInteractive.Restore
        Dim RuntimeLinks_ObjectInReportDocument As RuntimeLinks_ObjectInReportDocument = CType(RuntimeLinks, RuntimeLinks_ObjectInReportDocument)
        With RuntimeLinks_ObjectInReportDocument
            ReportDocument = .ReportDocument
            TreeNodesAssociated = .TreeNodesAssociated_ObjectInReportDocument
        End With
        ' A zero row or column leaves the matching page index unchanged; the field is cleared
        ' afterwards, so this conversion happens at most once.
        If RowColCoordinateAncoraggio IsNot Nothing Then
            If Not RowColCoordinateAncoraggio.Row = 0 Then
                Me.PageRow_PrintMode = RowColCoordinateAncoraggio.Row
            End If
            If Not RowColCoordinateAncoraggio.Col = 0 Then
                Me.PageCol_PrintMode = RowColCoordinateAncoraggio.Col
            End If
            RowColCoordinateAncoraggio = Nothing
        End If
        ' The page indices are set above before this runs because SetX_WebMode_FromX_PrintMode and
        ' SetY_WebMode_FromY_PrintMode read them; resetting Posizione to Point.Empty keeps the
        ' conversion from running again.
        If Me.Posizione <> Point.Empty Then
            ' Converte i dati voluti dalla nuova struttura
            Me.X_PrintMode = Me.Posizione.X
            Me.SetX_WebMode_FromX_PrintMode()
            Me.Y_PrintMode = Me.Posizione.Y
            Me.SetY_WebMode_FromY_PrintMode()
            Me.Posizione = Point.Empty
        End If
    End Sub

    Public Overridable Sub EditOggetto(ByVal OwnerForm As System.Windows.Forms.Form _
                             , ByVal ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction _
                             )
    End Sub

    ''' <summary>
    ''' Tells the caller which links type to build for Restore; derived classes can override it to
    ''' ask for a richer links object.
    ''' </summary>
    Public Overridable ReadOnly Property RestoreLinksType() As Type Implements IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ObjectInReportDocument)
        End Get
    End Property


#End Region

#Region "Proprietà relativa al TreeView"
    <NonSerialized()> Private _TreeNodesAssociated As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode)

    Public Property TreeNodesAssociated() As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
#End Region

    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Me.UserName_ObjectInReportDocument, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_ObjectInReportDocument, TreeView)
    End Sub
    ''' <summary>
    ''' Leaves the node's children untouched; this base type has no member objects to show below its
    ''' node.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_ObjectInReportDocument As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode_ObjectInReportDocument
            ' Nessun membro con funzione nodale da rappresentare su albero per GridVisual
        End With
    End Sub
    Public Function Icon_ObjectInReportDocument() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.ReportVisual
    End Function

#Region "Proprietà duplicate per semplificare la tastura rispetto a Web o Print Preview"

    ''' <summary>
    ''' Reads or writes the coordinate for the active mode only; the setter then derives the other
    ''' mode's coordinate from it, so the two never need to be set separately.
    ''' </summary>
    Public Property X() As Integer
        Get
            If ReportDocument.WebMode Then
                Return X_WebMode
            Else
                Return X_PrintMode
            End If
        End Get
        Set(ByVal value As Integer)
            If ReportDocument.WebMode Then
                X_WebMode = value
            Else
                X_PrintMode = value
            End If
            Sincronizza_XY_PageRowCol()
        End Set
    End Property

    Public Property Y() As Integer
        Get
            If ReportDocument.WebMode Then
                Return Y_WebMode
            Else
                Return Y_PrintMode
            End If
        End Get
        Set(ByVal value As Integer)
            If ReportDocument.WebMode Then
                Y_WebMode = value
            Else
                Y_PrintMode = value
            End If
            Sincronizza_XY_PageRowCol()
        End Set
    End Property

    ''' <summary>
    ''' In web mode this reads 0 and a write is dropped, but the setter still synchronizes, which in
    ''' web mode recomputes the page index from the web coordinate anyway.
    ''' </summary>
    Public Property PageRow() As Integer
        Get
            If ReportDocument.WebMode Then
                Return 0
            Else
                Return PageRow_PrintMode
            End If
        End Get
        Set(ByVal value As Integer)
            If ReportDocument.WebMode Then
            Else
                PageRow_PrintMode = value
            End If
            Sincronizza_XY_PageRowCol()
        End Set
    End Property

    Public Property PageCol() As Integer
        Get
            If ReportDocument.WebMode Then
                Return 0
            Else
                Return PageCol_PrintMode
            End If
        End Get
        Set(ByVal value As Integer)
            If ReportDocument.WebMode Then
            Else
                PageCol_PrintMode = value
            End If
            Sincronizza_XY_PageRowCol()
        End Set
    End Property

    ''' <summary>
    ''' Only raises the flag; no portion is rebuilt here.
    ''' </summary>
    Public Sub Portions_Invalidate()
        Portions_NeedRecreation = True
    End Sub

    ''' <summary>
    ''' The active mode is the source: in web mode the print coordinates and page indices are
    ''' derived from the web values, otherwise the web values are derived from the print ones.
    ''' </summary>
    Public Sub Sincronizza_XY_PageRowCol()
        Portions_Invalidate()
        If ReportDocument.WebMode Then
            SetX_PageColPrintMode_FromX_WebMode()
            SetY_PageRowPrintMode_FromY_WebMode()
        Else
            SetX_WebMode_FromX_PrintMode()
            SetY_WebMode_FromY_PrintMode()
        End If
    End Sub
    ''' <summary>
    ''' Mod binds tighter than +, so with a width of 700, MarginLeft 50 and X_WebMode 1500 this
    ''' gives X_PrintMode = 100 + 50 = 150 and PageCol_PrintMode = Floor(1500 / 700) = 2.
    ''' </summary>
    Public Sub SetX_PageColPrintMode_FromX_WebMode()
        With ReportDocument.ReportPageSettings
            Me.X_PrintMode = Me.X_WebMode Mod .SizeAreaTraMargini.Width + .MarginLeft
            ' Floor makes a negative web coordinate give a negative column, for example -100 / 700
            ' gives -1, which the next line clamps to 0.
            Me.PageCol_PrintMode = Math.Floor(Me.X_WebMode / (.SizeAreaTraMargini.Width))
            If Me.PageCol_PrintMode < 0 Then Me.PageCol_PrintMode = 0
        End With
    End Sub
    Public Sub SetY_PageRowPrintMode_FromY_WebMode()
        With ReportDocument.ReportPageSettings
            Me.Y_PrintMode = Me.Y_WebMode Mod .SizeAreaTraMargini.Height + .MarginTop
            Me.PageRow_PrintMode = Math.Floor(Me.Y_WebMode / (.SizeAreaTraMargini.Height))
            If Me.PageRow_PrintMode < 0 Then Me.PageRow_PrintMode = 0
        End With
    End Sub
    ''' <summary>
    ''' Inverse of SetX_PageColPrintMode_FromX_WebMode: with PageCol 2, width 700, X_PrintMode 150
    ''' and MarginLeft 50 it gives 2 * 700 + 150 - 50 = 1500, the same web value as before.
    ''' </summary>
    Public Sub SetX_WebMode_FromX_PrintMode()
        With ReportDocument.ReportPageSettings
            Me.X_WebMode = Me.PageCol_PrintMode * .SizeAreaTraMargini.Width + Me.X_PrintMode _
            - .MarginLeft
        End With

    End Sub
    Public Sub SetY_WebMode_FromY_PrintMode()
        With ReportDocument.ReportPageSettings
            Me.Y_WebMode = Me.PageRow_PrintMode * .SizeAreaTraMargini.Height + Me.Y_PrintMode _
            - .MarginTop
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Applies a move delta through the web coordinates in either mode, then derives print
    ''' coordinates and page indices from them. In print mode the result is also snapped to the page
    ''' margins and, on request, pulled inside them, and the web values are then recomputed so that
    ''' both forms agree again.
    ''' </summary>
    Public Sub Update_XY_PageRowCol(ByVal dX_Rescalato As Integer, ByVal dY_Rescalato As Integer _
                                    , ByVal LarghezzaPrimaPorzione As Integer, ByVal AltezzaPrimaPorzione As Integer _
                                    , ByVal ControlloPrimaPorzioneEntroMargini As Boolean _
                                    )
        ' Imposta la proprietà
        If ReportDocument.WebMode Then
            Me.X_WebMode += dX_Rescalato
            Me.Y_WebMode += dY_Rescalato
            Me.SetX_PageColPrintMode_FromX_WebMode()
            Me.SetY_PageRowPrintMode_FromY_WebMode()
        Else
            ' Pone il limite minimo all'indice di pagina
            Dim PageRowOld As Integer = Me.PageRow_PrintMode
            Dim PageColOld As Integer = Me.PageCol_PrintMode
            ' The delta goes into the web coordinates even in print mode, which relies on them
            ' being in step with the print values through earlier synchronization.
            Me.X_WebMode += dX_Rescalato
            Me.Y_WebMode += dY_Rescalato
            Me.SetX_PageColPrintMode_FromX_WebMode()
            Me.SetY_PageRowPrintMode_FromY_WebMode()
            If Me.PageRow_PrintMode < 0 Then Me.PageRow_PrintMode = 0
            If Me.PageCol_PrintMode < 0 Then Me.PageCol_PrintMode = 0
            ' Verifica se le coordinate di pagina calcolate rendono l'oggetto full contenuto , appiglio in alto a sx all'interno dei margini
            With ReportDocument.ReportPageSettings
                ' Se è entro 5 pixel dai margini sinistro e superiore resetta la coord all'inizio della pagina
                If Math.Abs(Me.X_PrintMode - .XMarginLeft) < 5 Then Me.X_PrintMode = .XMarginLeft + 1
                ' A position within 5 pixels of the left or top margin snaps to margin + 1; with
                ' XMarginLeft 50, an X_PrintMode of 53 becomes 51.
                If Math.Abs(Me.Y_PrintMode - .YMarginTop) < 5 Then Me.Y_PrintMode = .YMarginTop + 1
                ' Keeps the first portion inside the margins; with XMarginRight 750, a width of
                ' 200 and X_PrintMode 600, 800 overflows, so X becomes Max(550, XMarginLeft + 1) =
                ' 550, and it never goes left of XMarginLeft + 1.
                If ControlloPrimaPorzioneEntroMargini Then
                    If Me.X_PrintMode < .XMarginLeft Then Me.X_PrintMode = .XMarginLeft + 1
                    If Me.Y_PrintMode < .YMarginTop Then Me.Y_PrintMode = .YMarginTop + 1
                    If Me.X_PrintMode + LarghezzaPrimaPorzione > .XMarginRight Then Me.X_PrintMode = Math.Max(.XMarginRight - LarghezzaPrimaPorzione, .XMarginLeft + 1)
                    If Me.Y_PrintMode + AltezzaPrimaPorzione > .YMarginBottom Then Me.Y_PrintMode = Math.Max(.YMarginBottom - AltezzaPrimaPorzione, .YMarginTop + 1)
                End If
            End With
            ' Recomputed from the adjusted print values so that the snapping and clamping above
            ' also reach the web coordinates.
            Me.SetX_WebMode_FromX_PrintMode()
            Me.SetY_WebMode_FromY_PrintMode()
        End If
    End Sub

    ''' <summary>
    ''' Disposes whichever editor form belongs to the concrete type, then removes the object from
    ''' the document's list by key. An unexpected type is logged through MessagingSystem, but the
    ''' removal still goes ahead.
    ''' </summary>
    Public Sub RimuoviOggetto(ByVal MessagingSystem As MessagingSystem)
        ' Per ogni tipo è prevista l'eventuale rimozione degli elementi associati al tipo
        If TypeOf Me Is ReportGridVisual Then
            With CType(Me, ReportGridVisual)
                ' Rimuove i riferimenti automatizzati presenti negli oggetti derivati dal grid visual (ora tipicamente grafici multichart)
                .DistruggiMultichartLinkedToGridsAssociati(MessagingSystem)
                ' Rimuove i riferimenti impostati negli oggetti derivati dalle grandezze Multi Gauge che riportano al grid
                .DetachMultigaugeAfferenti(MessagingSystem)
                ' Elimina la form della fdc se esiste nel modello
                If .SliceAndDiceForm IsNot Nothing AndAlso Not .SliceAndDiceForm.IsDisposed Then .SliceAndDiceForm.Dispose()
            End With
        ElseIf TypeOf Me Is ReportImageBox Then
            With CType(Me, ReportImageBox)
                ' The derived kinds are tested before the plain ReportImageBox branch, because
                ' TypeOf also matches derived types and a base check placed first would catch them
                ' all.
                If TypeOf CType(Me, ReportImageBox) Is MultichartLinkedToGrid Then
                    With CType(Me, MultichartLinkedToGrid)
                        If .MultichartLinkedToGridEditorForm IsNot Nothing AndAlso Not .MultichartLinkedToGridEditorForm.IsDisposed Then .MultichartLinkedToGridEditorForm.Dispose()
                    End With
                ElseIf TypeOf CType(Me, ReportImageBox) Is MultiGauge Then
                    With CType(Me, MultiGauge)
                        If .MultigaugeEditorForm IsNot Nothing AndAlso Not .MultigaugeEditorForm.IsDisposed Then .MultigaugeEditorForm.Dispose()
                    End With
                ElseIf TypeOf CType(Me, ReportImageBox) Is GraphicText Then
                    With CType(Me, GraphicText)
                        If .GraphicTextEditorForm IsNot Nothing AndAlso Not .GraphicTextEditorForm.IsDisposed Then .GraphicTextEditorForm.Dispose()
                    End With
                ElseIf TypeOf CType(Me, ReportImageBox) Is ReportImageBox Then
                    With CType(Me, ReportImageBox)
                        If .ReportImageBoxEditorForm IsNot Nothing AndAlso Not .ReportImageBoxEditorForm.IsDisposed Then .ReportImageBoxEditorForm.Dispose()
                    End With
                Else
                    MessagingSystem.StoreMultilineErrorText("Unexpected type of ReportImageBox")
                End If
            End With
        ElseIf TypeOf Me Is ReportTextBox Then
            With CType(Me, ReportTextBox)
                If .ReportTextBoxEditorForm IsNot Nothing AndAlso Not .ReportTextBoxEditorForm.IsDisposed Then .ReportTextBoxEditorForm.Dispose()
            End With
        Else
            MessagingSystem.StoreMultilineErrorText("Unexpected type of ObjectInReportDocument")
        End If
        With ReportDocument
            ' An object whose key is not in the list is tolerated and nothing is removed.
            If .ListOfObjectInReportDocument.ListaKey_Oggetti.ContainsKey(Me.KeyName_ObjectInReportDocument) Then
                .ListOfObjectInReportDocument.Remove(Me.KeyName_ObjectInReportDocument)
            End If
        End With
    End Sub

#Region "Gestione dell'ordine di sovrapposizione degli oggetti nel report"

    ''' <summary>
    ''' Repeats one-step moves down until ArretraLivello reports no swap, so an object at level 3
    ''' takes three swaps to reach level 0.
    ''' </summary>
    Public Sub SendToBackOggetto()
        Dim Livello As Integer = ReportDocument.ListOfObjectInReportDocument.ListaKey_Ordinali.Item(Me.KeyName_ObjectInReportDocument)
        If Livello = 0 Then Exit Sub
        Do
        Loop While Me.ArretraLivello()
        ' Invalidazione portions
        Portions_Invalidate()
    End Sub

    ''' <summary>
    ''' Mirror of SendToBackOggetto, stepping up with AvanzaLivello until the object holds the last
    ''' ordinal, OrderedSequence.Count() - 1.
    ''' </summary>
    Public Sub BringToFrontOggetto()
        With ReportDocument
            Dim NumeroOggetti As Integer = .ListOfObjectInReportDocument.OrderedSequence.Count()
            Dim Livello As Integer = .ListOfObjectInReportDocument.ListaKey_Ordinali.Item(Me.KeyName_ObjectInReportDocument)
            If Livello = NumeroOggetti - 1 Then Exit Sub
            Do
            Loop While Me.AvanzaLivello()
        End With
    End Sub

    ''' <summary>
    ''' Swaps the object with its neighbour one level below and returns True only when a swap took
    ''' place, which is what ends the loop in SendToBackOggetto. Portions are invalidated whenever
    ''' the level is above 0, even if no swap happens.
    ''' </summary>
    Public Function ArretraLivello() As Boolean
        Dim RitornoSpostato As Boolean
        With ReportDocument
            Dim Livello As Integer = .ListOfObjectInReportDocument.ListaKey_Ordinali.Item(Me.KeyName_ObjectInReportDocument)
            If Livello > 0 Then
                Dim Reportgrid2 As ObjectInReportDocument = .ListOfObjectInReportDocument.OrderedSequence.Item(Livello - 1)
                ' Guards against swapping the object with itself, which would keep the caller's
                ' loop from ever reporting a finished move.
                If Reportgrid2.KeyName_ObjectInReportDocument <> Me.KeyName_ObjectInReportDocument Then
                    .ListOfObjectInReportDocument.ScambiaOrdinale(Reportgrid2.KeyName_ObjectInReportDocument, Me.KeyName_ObjectInReportDocument)
                    RitornoSpostato = True
                End If
                ' Invalidazione portions
                Portions_Invalidate()
            End If
        End With
        Return RitornoSpostato
    End Function

    ''' <summary>
    ''' Same as ArretraLivello but toward the top: it swaps with the object at Livello + 1 and
    ''' returns False at the last level or when no swap takes place.
    ''' </summary>
    Public Function AvanzaLivello() As Boolean
        Dim RitornoSpostato As Boolean
        With ReportDocument
            Dim Livello As Integer = .ListOfObjectInReportDocument.ListaKey_Ordinali.Item(Me.KeyName_ObjectInReportDocument)
            If Livello < .ListOfObjectInReportDocument.OrderedSequence.Count() - 1 Then
                Dim Reportgrid2 As ObjectInReportDocument = .ListOfObjectInReportDocument.OrderedSequence.Item(Livello + 1)
                If Me.KeyName_ObjectInReportDocument <> Reportgrid2.KeyName_ObjectInReportDocument Then
                    .ListOfObjectInReportDocument.ScambiaOrdinale(Me.KeyName_ObjectInReportDocument, Reportgrid2.KeyName_ObjectInReportDocument)
                    RitornoSpostato = True
                End If
                ' Invalidazione portions
                Portions_Invalidate()
            End If
        End With
        Return RitornoSpostato
    End Function

#End Region

#Region "Gestione grafica"
    ''' <summary>
    ''' Does nothing in this class; each derived type supplies its own web output.
    ''' </summary>
    Public Overridable Sub PublishObject_OnWeb(ByVal MessagingSystem As MessagingSystem _
                                             , ByVal WebDocument As WebDocument _
                                             , ByVal EnableDrillDownFunctionality As Boolean _
                                             , ByVal X As Integer _
                                             , ByVal Y As Integer _
                                             )
        ' Va riscritto per ogni dichiarazione di tipo
        ' Ogni ridefinizione va qui sotto in tipi specializzati
    End Sub

    ''' <summary>
    ''' Draws only the first portion; DisegnaPorzione places it using the portion's own coordinates,
    ''' so X and Y are not applied here.
    ''' </summary>
    Public Overridable Sub PublishObject_OnScreen(ByVal MessagingSystem As MessagingSystem _
                                                     , ByVal g As Graphics _
                                                     , ByVal X As Integer, ByVal Y As Integer _
                                                     , ByRef LastX As Integer, ByRef LastY As Integer _
                                                     )
        ' Va riscritto per ogni dichiarazione di tipo
        ' Ogni ridefinizione va qui sotto in tipi specializzati
        Dim PortionOfThisReportObjectForScreen As PortionOfReportObject
        PortionOfThisReportObjectForScreen = Me.PortionsOfTheObjectForReportPages.EstraiPrimoValue
        ' With no portions nothing is drawn and LastX and LastY keep the values passed in.
        If Me.PortionsOfTheObjectForReportPages.Count = 0 Then Exit Sub
        ' Disegna la prima porzione di ogni immagine a partire da X=0 e Y=0
        PortionOfThisReportObjectForScreen.DisegnaPorzione(MessagingSystem, g, False) ' NB: Disegna già al giusto punto , visto che il parametro contiene una definizione dei parametri X e Y appena configurati davanti
        ' In quanto sempre uno scarto a 0 viene sempre ridefinito in quanto supportato dai parametri Y e X
        LastX = Math.Max(LastX, PortionOfThisReportObjectForScreen.ContainerRectangle.Right)
        ' LastX and LastY only grow, because each call keeps the larger of the incoming value and
        ' this portion's right or bottom edge; a LastX of 300 with a right edge of 450 becomes
        ' 450, so a caller can carry them through several objects to find the extent used.
        LastY = Math.Max(LastY, PortionOfThisReportObjectForScreen.ContainerRectangle.Bottom)
    End Sub
#End Region

    ''' <summary>
    ''' Sets the active-mode coordinates to the origin, where each setter synchronizes the other
    ''' mode, and then moves the object to the top of the stacking order.
    ''' </summary>
    Public Overridable Sub ButtonMoveAt00(ByVal MessagingSystem As MessagingSystem)
        Me.X = 0
        Me.Y = 0
        Me.BringToFrontOggetto()
    End Sub

#Region "Proprietà di default"

    ''' <summary>
    ''' Does nothing in this class; derived types that can be moved override it.
    ''' </summary>
    Public Overridable Sub Move(ByVal MessagingSystem As MessagingSystem, ByVal dX_Rescalato As Integer, ByVal dY_Rescalato As Integer)
    End Sub

    ''' <summary>
    ''' Does nothing in this class; derived types that can be resized override it.
    ''' </summary>
    Public Overridable Sub Resize(ByVal MessagingSystem As MessagingSystem, ByVal dX_Rescalato As Integer, ByVal dY_Rescalato As Integer _
                                  , ByVal Proportional As Boolean)
    End Sub

#End Region

End Class
