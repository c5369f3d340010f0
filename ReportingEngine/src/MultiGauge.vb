' Builds a report object that draws a needle or a linear gauge into a bitmap from a stack of
' layers, some of which are graduated scales that can be linked to grid cells. MultiGauge keeps
' both gauge objects and the layer list. TipoMultiGauge decides which gauge GaugeCorrente returns,
' and so which one Crea_Bitmap_DaVettoriale renders. On restore, each class level builds the
' runtime-links type its base class casts to. The layers and gauges are then restored and the
' scales are re-linked to their cells. Most other members scan the scale layers to report, draw or
' remove their cell links.
Imports AppBasics.ModuleGraphicsPaths
Imports AppBasics.PublicEnumerations
Imports System.ComponentModel
Imports AppBasics
Imports System.Math
Imports AppBasics.ModuleGraphicRoutines
Imports ReportingEngine.ModuleMultiGaugeGraphicRoutines
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

''' <summary>
''' Runtime link set for a chart tied to a grid, adding a list of tree nodes for the bounding-box
''' draw style on top of the base report-image-box links.
''' </summary>
Public Class RuntimeLinks_MultichartLinkedToGrid
    Inherits RuntimeLinks_ReportImageBox

    Public TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode)

    Public Sub New(ByVal ReportDocument As ReportDocument, ByVal TreeNodesAssociated_ObjectInReportDocument As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleTransparent As List(Of TreeNode))
        MyBase.New(ReportDocument, TreeNodesAssociated_ObjectInReportDocument, TreeNodesAssociated_DrawStyleTransparent)
        Me.TreeNodesAssociated_DrawStyleBoundingBox = Me.TreeNodesAssociated_DrawStyleBoundingBox
    End Sub

End Class
''' <summary>
''' Serializable holder for the key string of the grid visual a chart is linked to.
''' </summary>
<Serializable()> _
Public Class RuntimeRetrievalInfo_MultichartLinkedToGrid

    Public KeyReportGridVisual As String

End Class

<Serializable()> _
Partial Public Class MultiGauge
    Inherits MultipleChart

    ''' <summary>
    ''' Selects which of the two gauge objects is current. Both fields can be set at the same time,
    ''' and both are backed up and restored, but only the selected one is drawn.
    ''' </summary>
    Public TipoMultiGauge As PublicEnumerations.TipoMultiGauge = PublicEnumerations.TipoMultiGauge.NeedleGauge2D
    Public NeedleGauge2D As NeedleGauge2D
    Public LinearGauge2D As LinearGauge2D
    Public LinkLinesPersistent As Boolean = True
    ''' <summary>
    ''' Layers in drawing order. ScaleGraduata entries are the only layers that carry a
    ''' LinkedCellInfo, and most helpers below pick them out by type or by GaugeLayerType.
    ''' </summary>
    Public Layers As New List(Of LayerGauge)
    Public DoNotOutputToWebPageIfAllCellGoOutOfScope As Boolean

    ''' <summary>
    ''' Excluded from serialization, so a deserialized gauge starts with no editor form and
    ''' EditOggetto creates a new one.
    ''' </summary>
    <NonSerialized()> _
    Public MultigaugeEditorForm As MultiGaugeEditorForm

    Public Sub New(ByVal MessagingSystem As MessagingSystem, ByVal ReportDocument As ReportDocument)
        MyBase.new(ReportDocument)
        CreateDefaultGauge()
    End Sub

    ''' <summary>
    ''' Passes the backup call down to every layer and to both gauges, including the one that is not
    ''' currently selected.
    ''' </summary>
    Public Overrides Sub Backup()
        MyBase.Backup()
        If Layers IsNot Nothing Then
            For Each LayerGauge As LayerGauge In Layers
                LayerGauge.Backup()
            Next
        End If
        If NeedleGauge2D IsNot Nothing Then NeedleGauge2D.Backup()
        If LinearGauge2D IsNot Nothing Then LinearGauge2D.Backup()
    End Sub

    ''' <summary>
    ''' The incoming links must be a RuntimeLinks_MultiGauge. MultipleChart.Restore DirectCasts to
    ''' RuntimeLinks_Multichart, a sibling class, so passing these links on unchanged would throw
    ''' InvalidCastException. A new RuntimeLinks_Multichart is built from the same document and
    ''' tree-node lists instead.
    ''' </summary>
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        With DirectCast(RuntimeLinks, RuntimeLinks_MultiGauge)
            MyBase.Restore(MessagingSystem, New RuntimeLinks_Multichart(.ReportDocument, .TreeNodesAssociated_ObjectInReportDocument, .TreeNodesAssociated_DrawStyleTransparent))
        End With
        ' Each layer gets its own links, built from the tree view with this gauge as the
        ' container, before it is restored.
        If Layers IsNot Nothing Then
            For Each LayerGauge As LayerGauge In Layers
                Dim RuntimeLinks_LayerGauge As Object = LayerGauge.CreateRuntimeLinksForChilds_LayerGauge(ChildRuntimeLinksCreationMode.LinkAllContainerChildBasedOnTreeview, Me)
                LayerGauge.Restore(MessagingSystem, RuntimeLinks_LayerGauge)
            Next
        End If
        If NeedleGauge2D IsNot Nothing Then NeedleGauge2D.Restore(MessagingSystem, New RuntimeLinks_NeedleGauge2D(Me, Nothing, Nothing))
        If LinearGauge2D IsNot Nothing Then LinearGauge2D.Restore(MessagingSystem, New RuntimeLinks_LinearGauge2D(Me, Nothing, Nothing, Nothing))
        ' Runs last so that the scale layers it walks are already restored. The False argument is
        ' passed on to each scale's ManageLinkToGridCell as DoLinkedCellRestore.
        AllScalesCellRelinkIfPossible(MessagingSystem, False)
    End Sub

    ''' <summary>
    ''' Renders the current gauge into a new premultiplied 32-bit bitmap the size of its bounding
    ''' box. SizeReportImageBox then matches the bitmap's pixel size.
    ''' </summary>
    Public Overrides Sub Crea_Bitmap_DaVettoriale(ByVal MessagingSystem As MessagingSystem)
        With GaugeCorrente()
            ' Max(1, …) keeps each dimension at least one pixel. A bounding box of 0×40 gives a
            ' 1×40 bitmap instead of a zero-sized one, which the Bitmap constructor does not
            ' accept.
            Image = New Bitmap(Max(1, .BoundingBox.Size.Width), Max(1, .BoundingBox.Size.Height), Imaging.PixelFormat.Format32bppPArgb)
            Using GraphicContext As Graphics = Graphics.FromImage(Image)
                With GraphicContext
                    .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                    .TextRenderingHint = Text.TextRenderingHint.SystemDefault
                End With
                Dim rect As New Rectangle(Point.Empty, .BoundingBox.Size)
                ' The background is filled only when FillBoundingBox is set. Otherwise the bitmap
                ' keeps its initial transparent pixels behind the chart.
                If .FillBoundingBox Then GraphicContext.FillRectangle(.DrawStyleBoundingBox.Brush_BackColor, rect)
                .DrawChart(GraphicContext, rect)
            End Using
        End With
        SizeReportImageBox = Image.Size
    End Sub

    ''' <summary>
    ''' Keeps one editor window per gauge. A new form is created only when none exists or the old
    ''' one was closed and disposed; otherwise the open one is brought to the front.
    ''' </summary>
    Public Overrides Sub EditOggetto(ByVal OwnerForm As Form, ByVal ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
        If MultigaugeEditorForm Is Nothing OrElse MultigaugeEditorForm.IsDisposed Then
            MultigaugeEditorForm = New MultiGaugeEditorForm
            With MultigaugeEditorForm
                .MultiGauge = Me
                .MultiGauge_RemoteNotificationStatusChanged = ObjectInReportDocument_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            With MultigaugeEditorForm
                .Activate()
            End With
        End If
        ' Lets pending window messages run so the shown or activated editor can paint before
        ' control returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Any TipoMultiGauge value other than the two handled cases falls back to NeedleGauge2D. The
    ''' result can be Nothing if the selected gauge was never created.
    ''' </summary>
    Public Function GaugeCorrente() As GaugeChart
        Select Case TipoMultiGauge
            Case PublicEnumerations.TipoMultiGauge.NeedleGauge2D
                Return NeedleGauge2D
            Case PublicEnumerations.TipoMultiGauge.LinearGauge2D
                Return LinearGauge2D
        End Select
        Return NeedleGauge2D
    End Function

    ''' <summary>
    ''' Creates only the gauge matching TipoMultiGauge, and only when that field is still Nothing.
    ''' An existing gauge and its settings are kept.
    ''' </summary>
    Public Sub CreateChartOfCurrentTypeIfNecessary(ByVal MessagingSystem As MessagingSystem)
        Select Case TipoMultiGauge
            Case PublicEnumerations.TipoMultiGauge.NeedleGauge2D
                If NeedleGauge2D Is Nothing Then
                    If NeedleGauge2D Is Nothing Then NeedleGauge2D = New NeedleGauge2D(Me)
                End If
            Case PublicEnumerations.TipoMultiGauge.LinearGauge2D
                If LinearGauge2D Is Nothing AndAlso LinearGauge2D Is Nothing Then LinearGauge2D = New LinearGauge2D(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Returns a fresh layer owned by this gauge for the four layer types handled here, and Nothing
    ''' for any other GaugeLayerType. Callers have to check the result.
    ''' </summary>
    Public Function CreateDefaultLayerOfGivenType(ByVal GaugeLayerType As GaugeLayerType) As LayerGauge
        Select Case GaugeLayerType
            Case PublicEnumerations.GaugeLayerType.NumeratedScaleGauge
                Return New ScalaGraduata(Me)
            Case PublicEnumerations.GaugeLayerType.QuadrantGauge
                Return New Quadrant(Me)
            Case PublicEnumerations.GaugeLayerType.SphericGlazeGauge
                Return New SphericGlaze(Me)
            Case PublicEnumerations.GaugeLayerType.FreeTextGauge
                Return New TextLayer(Me)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps every layer name to False, comparing names without regard to case. Dictionary.Add
    ''' throws ArgumentException if two layers share a name, for example "Scale1" and "scale1". With
    ''' no layer list the result is empty.
    ''' </summary>
    Public Function NamesOfLayerInUse() As Dictionary(Of String, Boolean)
        Dim Table As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        If Layers IsNot Nothing Then
            For Each LayerGauge As LayerGauge In Layers
                Table.Add(LayerGauge.Name_Layer, False)
            Next
        End If
        Return Table
    End Function

    ''' <summary>
    ''' Same name table but skips the given layer, which is compared by reference. This lets a layer
    ''' being renamed keep its own current name.
    ''' </summary>
    Public Function NamesOfLayerInUseExceptThisLayer(ByVal ThisLayerGauge As LayerGauge) As DictionaryX(Of String, Boolean)
        Dim Table As New DictionaryX(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each LayerGauge As LayerGauge In Layers
            If LayerGauge IsNot ThisLayerGauge Then
                Table.Add(LayerGauge.Name_Layer, False)
            End If
        Next
        Return Table
    End Function

    ''' <summary>
    ''' True as soon as one scale layer's link points to the given grid object (by reference). False
    ''' when there are no layers or no scale is linked to it.
    ''' </summary>
    Public Function AlmenoUnaScalaUsaObjectInReportDocumentReportGridVisualLinkata(ByVal ObjectInReportDocumentReportGridVisual As ObjectInReportDocument) As Boolean
        If Layers IsNot Nothing Then
            For Each LayerX As LayerGauge In Layers
                If TypeOf LayerX Is ScalaGraduata Then
                    Dim ScalaGraduataX As ScalaGraduata = DirectCast(LayerX, ScalaGraduata)
                    With ScalaGraduataX
                        If .LinkedCellInfo IsNot Nothing AndAlso .LinkedCellInfo.ReportGridVisual Is ObjectInReportDocumentReportGridVisual Then Return True
                    End With
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Walks Layers from the end, so the list is in reverse drawing order. With layers [visible
    ''' scale A, quadrant B, visible scale C] the result is [C, A]. Hidden scales are left out.
    ''' </summary>
    Public Function ScaleGraduateVisibili_ListaInversa() As List(Of ScalaGraduata)
        Dim Lista As New List(Of ScalaGraduata)
        If Layers IsNot Nothing Then
            For N As Integer = Layers.Count - 1 To 0 Step -1
                Dim LayerGauge As LayerGauge = Layers(N)
                With LayerGauge
                    If .Visible AndAlso TypeOf LayerGauge Is ScalaGraduata Then Lista.Add(DirectCast(LayerGauge, ScalaGraduata))
                End With
            Next
        End If
        Return Lista
    End Function

    ''' <summary>
    ''' Scale layers are picked here by GaugeLayerType and then DirectCast. This relies on every
    ''' layer reporting NumeratedScaleGauge being a ScalaGraduata.
    ''' </summary>
    Public Function ScaleGraduateSenzaLinkedCellInfo() As List(Of ScalaGraduata)
        Dim Lista As New List(Of ScalaGraduata)
        If Layers IsNot Nothing Then
            For Each LayerGauge As LayerGauge In Layers
                If LayerGauge.GaugeLayerType = GaugeLayerType.NumeratedScaleGauge Then
                    Dim ScaleGraduata As ScalaGraduata = DirectCast(LayerGauge, ScalaGraduata)
                    If ScaleGraduata.LinkedCellInfo Is Nothing Then Lista.Add(ScaleGraduata)
                End If
            Next
        End If
        Return Lista
    End Function

    ''' <summary>
    ''' Replaces the layer list with the Tag of each top-level tree node, in node order. Reordering
    ''' the nodes therefore reorders the drawing. Any Tag that is not a LayerGauge makes DirectCast
    ''' throw, and the list has already been cleared at that point.
    ''' </summary>
    Public Sub RicreaLayersGauge(ByVal TreeViewLayers As TreeView)
        Layers.Clear()
        For Each TreeNode As TreeNode In TreeViewLayers.Nodes
            Layers.Add(DirectCast(TreeNode.Tag, LayerGauge))
        Next
    End Sub

    ''' <summary>
    ''' Adds Increment to the number-font size of both rulers on every scale layer, never letting
    ''' the size drop below 1. For example, size 2 with Increment −3 gives −1, which is raised to 1.
    ''' Family, style and unit are kept.
    ''' </summary>
    Public Sub ChangeCurrentFonts(ByVal MessagingSystem As MessagingSystem, ByVal Increment As Integer)
        With NeedleGauge2D
            For Each LayerX As LayerGauge In Layers
                If LayerX.GaugeLayerType = GaugeLayerType.NumeratedScaleGauge Then
                    Dim ScaleGraduata As ScalaGraduata = DirectCast(LayerX, ScalaGraduata)
                    With ScaleGraduata
                        With .ScaleRuler_Primary.DrawStyleNumbers
                            Dim NewSize As Single = .Font.Size + Increment
                            If NewSize < 1 Then NewSize = 1
                            .Font = New System.Drawing.Font(.Font.FontFamily, NewSize, .Font.Style, .Font.Unit)
                        End With
                        With .ScaleRuler_Secondary.DrawStyleNumbers
                            Dim NewSize As Single = .Font.Size + Increment
                            If NewSize < 1 Then NewSize = 1
                            .Font = New System.Drawing.Font(.Font.FontFamily, NewSize, .Font.Style, .Font.Unit)
                        End With
                        ' An open properties form for the scale is told to store and reload its
                        ' values, so it shows the new font sizes.
                        If .ScalaGraduataPropertiesForm IsNot Nothing AndAlso Not .ScalaGraduataPropertiesForm.IsDisposed Then
                            .ScalaGraduataPropertiesForm.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
                        End If
                    End With
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Draws a dotted blue line from each linked scale's representative point to the centre of its
    ''' linked cell, in report coordinates. A null filter draws lines for every linked scale;
    ''' otherwise only scales linked to that grid object get one.
    ''' </summary>
    Public Sub SegnalaCelleAssociateGauge(ByVal Graphics As Graphics, ByVal ObjectInReportDocumentGrid_Filtro As ObjectInReportDocument)
        If Layers IsNot Nothing Then
            For Each LayerX As LayerGauge In Layers
                If LayerX.GaugeLayerType = GaugeLayerType.NumeratedScaleGauge Then
                    Dim ScaleGraduata As ScalaGraduata = DirectCast(LayerX, ScalaGraduata)
                    With ScaleGraduata
                        If .LinkedCellInfo IsNot Nothing AndAlso .LinkedCellInfo.AssociatedCell IsNot Nothing Then
                            If ObjectInReportDocumentGrid_Filtro Is Nothing OrElse .LinkedCellInfo.ReportGridVisual Is ObjectInReportDocumentGrid_Filtro Then
                                Dim RepresentativePoint As System.Drawing.Point = ScaleGraduata.RepresentativePoint
                                ' Scales whose point lies in no portion of the image box, or whose
                                ' cell has no portion, are skipped without drawing.
                                Dim PortionOfReportImageBox As PortionOfReportImageBox = TrovaPorzioneDaPunto(RepresentativePoint)
                                If PortionOfReportImageBox Is Nothing Then Continue For
                                Dim ReportPageOfReportImageBox As ReportPage = PortionOfReportImageBox.ReportPageOfThePortion
                                ' Ratio of the displayed size to the bitmap size. Example: a
                                ' 400×200 bitmap shown at 200×100 gives 0.5 on each axis.
                                Dim Delta_X_Scala As Double = SizeReportImageBox.Width / Image.Width
                                Dim Delta_Y_Scala As Double = SizeReportImageBox.Height / Image.Height
                                Dim x_nello_schermo As Integer = RepresentativePoint.X - PortionOfReportImageBox.SourceRectangle.X
                                Dim y_nello_schermo As Integer = RepresentativePoint.Y - PortionOfReportImageBox.SourceRectangle.Y
                                ' Continuing the example: point X 150, source rectangle X 100 and
                                ' container X 10 give 10 + 50 × 0.5 = 35. With an on-screen scale
                                ' factor of 2 that is 70, plus a page X of 300, so the line ends
                                ' at 370.
                                Dim X_nel_Report As Integer = ReportPageOfReportImageBox.X + CInt((PortionOfReportImageBox.ContainerRectangle.X + x_nello_schermo * Delta_X_Scala) * ReportDocument.ScaleFactor_OnScreen)
                                Dim Y_nel_Report As Integer = ReportPageOfReportImageBox.Y + CInt((PortionOfReportImageBox.ContainerRectangle.Y + y_nello_schermo * Delta_Y_Scala) * ReportDocument.ScaleFactor_OnScreen)
                                If .LinkedCellInfo.AssociatedCell.Porzione Is Nothing Then Continue For
                                Dim ReportPageOfCell As ReportPage = .LinkedCellInfo.AssociatedCell.Porzione.ReportPageOfThePortion()
                                ' The destination is the cell rectangle's centre, scaled by the
                                ' same on-screen factor and offset by the cell's own page. The
                                ' cell's page can differ from the gauge's page.
                                Dim X_dest_nel_Report As Integer = ReportPageOfCell.X + CInt((.LinkedCellInfo.AssociatedCell.RettangoloCella.X + .LinkedCellInfo.AssociatedCell.RettangoloCella.Width / 2) * ReportDocument.ScaleFactor_OnScreen)
                                Dim Y_dest_nel_Report As Integer = ReportPageOfCell.Y + CInt((.LinkedCellInfo.AssociatedCell.RettangoloCella.Y + .LinkedCellInfo.AssociatedCell.RettangoloCella.Height / 2) * ReportDocument.ScaleFactor_OnScreen)
                                Using Pen As New Pen(Color.DodgerBlue, 0.1)
                                    Pen.DashStyle = Drawing2D.DashStyle.Dot
                                    Graphics.DrawLine(Pen, X_dest_nel_Report, Y_dest_nel_Report, X_nel_Report, Y_nel_Report)
                                End Using
                            End If
                        End If
                    End With
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Asks every scale layer to manage its own grid-cell link, passing the flag through unchanged.
    ''' Non-scale layers are ignored.
    ''' </summary>
    Public Sub AllScalesCellRelinkIfPossible(ByVal MessagingSystem As MessagingSystem, ByVal DoLinkedCellRestore As Boolean)
        If Layers IsNot Nothing Then
            For Each LayerX As LayerGauge In Layers
                If LayerX.GaugeLayerType = GaugeLayerType.NumeratedScaleGauge Then
                    Dim ScalaGraduata As ScalaGraduata = DirectCast(LayerX, ScalaGraduata)
                    ScalaGraduata.ManageLinkToGridCell(MessagingSystem, DoLinkedCellRestore)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' False as soon as any scale can still use its cell value. This is true when there are no
    ''' scale layers at all, because nothing is left to use.
    ''' </summary>
    Public Function AllAttachedCellsHaveGoneOutOfScope() As Boolean
        For Each LayerGauge As LayerGauge In Layers
            If LayerGauge.GaugeLayerType = GaugeLayerType.NumeratedScaleGauge Then
                Dim ScalaGraduata As ScalaGraduata = DirectCast(LayerGauge, ScalaGraduata)
                If ScalaGraduata.PossoUsareValoreCellaPerchePresenteENumerico Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Shows an OK/Cancel prompt only when some link exists. On OK, it clears every scale's link
    ''' and its MinMaxComputedOnce flag. It then regenerates the page surfaces with a redraw and
    ''' marks the report as changed. With no links it only shows a message.
    ''' </summary>
    Public Sub DetachAllScalesIfCellsAttached_AskUser()
        If AtLeastOneLinkedCellInfoExists Then
            If MsgBox("All links scales-cells will be removed. Confirm? ", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
            For Each LayerX As LayerGauge In Layers
                If LayerX.GaugeLayerType = GaugeLayerType.NumeratedScaleGauge Then
                    Dim ScalaGraduata As ScalaGraduata = DirectCast(LayerX, ScalaGraduata)
                    With ScalaGraduata
                        .LinkedCellInfo = Nothing
                        .MinMaxComputedOnce = False
                    End With
                End If
            Next
            ReportDocument.ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(ReportDocument.ReportDesignerForm.MessagingSystemForWinforms, False, False)
            ReportDocument.ReportChanged_StatusOnly()
        Else
            MsgBox("No cells are currently attached to the gauge", MsgBoxStyle.Information)
        End If
    End Sub

    Public Function AtLeastOneLinkedCellInfoExists() As Boolean
        If Layers IsNot Nothing Then
            For Each LayerX As LayerGauge In Layers
                If LayerX.GaugeLayerType = GaugeLayerType.NumeratedScaleGauge Then
                    Dim ScalaGraduata As ScalaGraduata = DirectCast(LayerX, ScalaGraduata)
                    If ScalaGraduata.LinkedCellInfo IsNot Nothing Then Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Compares each scale's associated cell to the given cell by reference, not by content.
    ''' </summary>
    Public Function GaugeUsaCella(ByVal Cell As Cell) As Boolean
        For Each LayerX As LayerGauge In Layers
            If TypeOf LayerX Is ScalaGraduata Then
                Dim ScalaGraduataX As ScalaGraduata = DirectCast(LayerX, ScalaGraduata)
                With ScalaGraduataX
                    If .LinkedCellInfo IsNot Nothing AndAlso .LinkedCellInfo.AssociatedCell IsNot Nothing Then
                        If .LinkedCellInfo.AssociatedCell Is Cell Then Return True
                    End If
                End With
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Tells callers to build RuntimeLinks_MultiGauge for this object, the type its Restore
    ''' override casts to.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_MultiGauge)
        End Get
    End Property

End Class

''' <summary>
''' Runtime links for MultiGauge. Restore converts them into RuntimeLinks_Multichart before calling
''' the base class.
''' </summary>
Public Class RuntimeLinks_MultiGauge
    Inherits RuntimeLinks_ReportImageBox

    Public Sub New(ByVal ReportDocument As ReportDocument, ByVal TreeNodesAssociated_ObjectInReportDocument As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleTransparent As List(Of TreeNode))
        MyBase.New(ReportDocument, TreeNodesAssociated_ObjectInReportDocument, TreeNodesAssociated_DrawStyleTransparent)
    End Sub

End Class

''' <summary>
''' Base for chart-like image boxes that are drawn from vector data into a bitmap on demand.
''' </summary>
<Serializable()> _
Public MustInherit Class MultipleChart
    Inherits ReportImageBoxVectorial

    Public Sub New(ByVal ReportDocument As ReportDocument)
        MyBase.New(ReportDocument)
    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub

    ''' <summary>
    ''' Converts the incoming RuntimeLinks_Multichart into the plain RuntimeLinks_ReportImageBox the
    ''' next base class expects, copying the document and both tree-node lists.
    ''' </summary>
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        With DirectCast(RuntimeLinks, RuntimeLinks_Multichart)
            MyBase.Restore(MessagingSystem, New RuntimeLinks_ReportImageBox(.ReportDocument, .TreeNodesAssociated_ObjectInReportDocument, .TreeNodesAssociated_DrawStyleTransparent))
        End With
    End Sub

    ''' <summary>
    ''' Renders the bitmap only when none exists yet and reports whether it did. An existing image
    ''' is left as it is even if the gauge settings have changed since it was drawn.
    ''' </summary>
    Public Function WasNecessaryToCreateOriginalImage(ByVal MessagingSystem As MessagingSystem) As Boolean
        If Image Is Nothing Then
            Crea_Bitmap_DaVettoriale(MessagingSystem)
            Return True
        End If
        Return False
    End Function

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_Multichart)
        End Get
    End Property

End Class

Public Class RuntimeLinks_Multichart
    Inherits RuntimeLinks_ReportImageBox

    Public TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode)

    Public Sub New(ByVal ReportDocument As ReportDocument, ByVal TreeNodesAssociated_ObjectInReportDocument As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleTransparent As List(Of TreeNode))
        MyBase.New(ReportDocument, TreeNodesAssociated_ObjectInReportDocument, TreeNodesAssociated_DrawStyleTransparent)
    End Sub

End Class
