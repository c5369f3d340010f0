' A report object that shows a bitmap at a set size and, at layout, splits it into page portions.
' Crea_Porzioni_Partizioni_Appigli first cuts the box height into horizontal strips and its width
' into vertical strips. Each strip ends at a page margin, and the next one starts at the opposite
' margin. One portion is then made for each strip pair, holding the matching rectangle of the
' source image. Backup and Restore extend the base object with the transparency draw style. Move
' reads the strips, so it needs a layout pass done with an image and a positive size.
Imports System.Drawing
Imports AppBasics
<Serializable> Public Class ReportImageBox
  Inherits ObjectInReportDocument
  Public Image As Bitmap
  ''' <summary>
  ''' Size of the box in page units; the image is scaled to it on each axis separately, so it need
  ''' not keep the image's proportions.
  ''' </summary>
  Public SizeReportImageBox As Size
  Public QualityForWebOutput As Long = 90
  Public UseAlphaTransparency As Boolean
  Public AlphaTransparencyLevel As Single = 1
  Public UseColorTransparency As Boolean
  ''' <summary>
  ''' Its Forecolor is passed to PublishBitmap as the colour to make transparent when
  ''' UseColorTransparency is set; the constructor sets it to white.
  ''' </summary>
  Public DrawStyleTransparent As New DrawStyle

  ''' <summary>
  ''' Sums of the strip heights and widths from the last partition; they equal the box size whenever
  ''' that size is positive.
  ''' </summary>
  <NonSerialized()> Public TargetTotalWidth As Integer
  <NonSerialized()> Public TargetTotalHeight As Integer
  <NonSerialized()> Public ReportImageBoxEditorForm As ReportImageBoxEditorForm
  <NonSerialized()> Public StripVerticaliFigura As List(Of StripVerticaleFigura)
  <NonSerialized()> Public StripOrizzontaliFigura As List(Of StripOrizzontaleFigura)

  Public Sub New(ReportDocument As ReportDocument)
    MyBase.New(ReportDocument)
    With DrawStyleTransparent
      .Forecolor = Color.White
      .RecomputeFormatFlags_CreateBrushesAndPens()
    End With
  End Sub

  Public Overrides Sub Backup()
    MyBase.Backup()
    If DrawStyleTransparent IsNot Nothing Then DrawStyleTransparent.Backup_DrawStyle()
  End Sub
  Public Overrides Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object)
    ' RuntimeLinks must be a RuntimeLinks_ReportImageBox, the type RestoreLinksType returns, or
    ' DirectCast throws. The base object gets its own links built from the same document and tree
    ' nodes.
    With DirectCast(RuntimeLinks, RuntimeLinks_ReportImageBox)
      MyBase.Restore(MessagingSystem, New RuntimeLinks_ObjectInReportDocument(.ReportDocument, .TreeNodesAssociated_ObjectInReportDocument))
      If DrawStyleTransparent IsNot Nothing Then DrawStyleTransparent.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleTransparent))
    End With
    ' A stored quality of zero or less becomes 100, so web output never receives a non-positive
    ' quality.
    If QualityForWebOutput <= 0 Then QualityForWebOutput = 100
  End Sub
  Public Overrides Sub EditOggetto(OwnerForm As Form, ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
    OpenImageBoxProperties(OwnerForm, ObjectInReportDocument_RemoteNotificationStatusChanged)
  End Sub
  Public Sub OpenImageBoxProperties _
    (OwnerForm As Form,
     ObjectInReportDocumentReportImageBox_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
    ' One editor form per box is kept through this field: a disposed form is replaced, while an
    ' open one is only brought to the front.
    If ReportImageBoxEditorForm Is Nothing OrElse ReportImageBoxEditorForm.IsDisposed Then
      ReportImageBoxEditorForm = New ReportImageBoxEditorForm
      With ReportImageBoxEditorForm
        .ReportImageBox = Me
        .ObjectInReportDocumentReportImageBox_RemoteNotificationStatusChanged = ObjectInReportDocumentReportImageBox_RemoteNotificationStatusChanged
        .Owner = OwnerForm
        .Show()
      End With
    Else
      With ReportImageBoxEditorForm
        .Activate()
      End With
    End If
    Application.DoEvents()
  End Sub
  ''' <summary>
  ''' Punto is in image pixels, since SourceRectangle is. The first portion whose rectangle contains
  ''' it, in dictionary order, is returned, and Nothing means no portion does.
  ''' </summary>
  Public Function TrovaPorzioneDaPunto(Punto As Point) As PortionOfReportImageBox
    For Each item As PortionOfReportImageBox In PortionsOfTheObjectForReportPages.Values
      If item.SourceRectangle.Contains(Punto) Then
        Return item
      End If
    Next
    Return Nothing
  End Function
  Public Sub LoadImageInImageBox(MessagingSystem As MessagingSystem)
    Dim FileName As String = Procedures_Application.BrowseFileNameImage(MessagingSystem, False)
    ' Nothing from the file dialog ends the load with no change to the document.
    If FileName Is Nothing Then Exit Sub
    Dim LoadedImage As System.Drawing.Image = Nothing
    Try
      LoadedImage = System.Drawing.Image.FromFile(FileName)
      ' This is an implicit conversion, so an image that is not a Bitmap throws here; the catch
      ' then disposes it and shows the message.
      Dim BitmapImage As Bitmap = LoadedImage
      With ReportDocument
        .AddImageBoxesForFramesImage(MessagingSystem, BitmapImage, New Point(X, Y), New RowColCoordinate(PageRow, PageCol), Me)
        ' Cleared once the bitmap has been handed to the document, so a failure in the redraw or
        ' undo steps below no longer disposes it.
        LoadedImage = Nothing
        .ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        .ReportChanged_RegisterForUndoUpdateBackgroundEditors(MessagingSystem)
      End With
    Catch ex As Exception
      If LoadedImage IsNot Nothing Then LoadedImage.Dispose()
      MsgBox("Possible invalid image format" & vbCrLf & vbCrLf & Procedures_Application.ExpandException(ex), MsgBoxStyle.Information)
    End Try
  End Sub

  ''' <summary>
  ''' Cuts the box height into strips, one per page row: the first starts at Y and stops at
  ''' YMarginBottom, the others start at YMarginTop. Example: height 500, Y 700 and margins 50 and
  ''' 1000 give strips 300 (row 0, YTop 700) and 200 (row 1, YTop 50), with cumulated heights 0 and
  ''' 300. With UniquePartition the whole height is one strip.
  ''' </summary>
  Public Sub CalcoloPartizione_CoordinateRighe(Y As Integer, UniquePartition As Boolean)
    StripOrizzontaliFigura = New List(Of StripOrizzontaleFigura)
    Dim _Y As Integer = Y
    Dim Hrem As Integer = SizeReportImageBox.Height
    Dim Row As Integer = 0
    Dim AltezzaStripCumulata As Integer = 0
    Me.TargetTotalHeight = 0
    Do While Hrem > 0
      Dim StripOrizzontaleFigura As StripOrizzontaleFigura = New StripOrizzontaleFigura
      With StripOrizzontaleFigura
        .ReportImageBoxParent = Me
        If UniquePartition Then
          .AltezzaStrip = Hrem
        Else
          .AltezzaStrip = System.Math.Min(Hrem, ReportDocument.ReportPageSettings.YMarginBottom - _Y)
        End If
        Me.TargetTotalHeight += .AltezzaStrip
        .YTop = _Y
        .YBottom = .YTop + .AltezzaStrip
        .Row = Row
        Hrem -= .AltezzaStrip
        ' The strip's offset inside the box, equal to the height of all strips before it; the
        ' portions use it to choose the image rows they draw.
        .AltezzaStripCumulata = AltezzaStripCumulata
        AltezzaStripCumulata += .AltezzaStrip
      End With
      StripOrizzontaliFigura.Add(StripOrizzontaleFigura)
      _Y = ReportDocument.ReportPageSettings.YMarginTop
      Row += 1
    Loop
  End Sub
  ''' <summary>
  ''' Applies the same cut as the row partition along the width, between XMarginRight and
  ''' XMarginLeft, giving each strip's XLeft, XRight, Col and cumulated width.
  ''' </summary>
  Private Sub CalcoloPartizione_CoordinateColonne(X As Integer, UniquePartition As Boolean)
    StripVerticaliFigura = New List(Of StripVerticaleFigura)
    Dim _X As Integer = X
    Dim Wrem As Integer = SizeReportImageBox.Width
    Dim Col As Integer = 0
    Dim LarghezzaStripCumulata As Integer = 0
    Me.TargetTotalWidth = 0
    Do While Wrem > 0
      Dim StripVerticaleFigura As StripVerticaleFigura = New StripVerticaleFigura
      With StripVerticaleFigura
        .ReportImageBoxParent = Me
        If UniquePartition Then
          .LarghezzaStrip = Wrem
        Else
          .LarghezzaStrip = System.Math.Min(Wrem, ReportDocument.ReportPageSettings.XMarginRight - _X)
        End If
        Me.TargetTotalWidth += .LarghezzaStrip
        .XLeft = _X
        .XRight = .XLeft + .LarghezzaStrip
        .Col = Col
        Wrem -= .LarghezzaStrip
        .LarghezzaStripCumulata = LarghezzaStripCumulata
        LarghezzaStripCumulata += .LarghezzaStrip
      End With
      StripVerticaliFigura.Add(StripVerticaleFigura)
      _X = ReportDocument.ReportPageSettings.XMarginLeft
      Col += 1
    Loop
  End Sub
  ''' <summary>
  ''' One portion for each page row and page column the image spans (see the two partition
  ''' methods). SourceRectangle is the part of the image drawn in the portion: the image is scaled
  ''' to SizeReportImageBox, so RatioW and RatioH are image pixels per page unit. Without an image
  ''' there is no portion.
  ''' </summary>
  Public Overrides Sub Crea_Porzioni_Partizioni_Appigli(MessagingSystem As MessagingSystem, X As Integer, Y As Integer, UniquePartition As Boolean)
    Me.PortionsOfTheObjectForReportPages = New DictionaryX(Of RowColCoordinate, PortionOfReportObject)(IEC_RowColCoordinate)
    ' This exit leaves the new dictionary empty and the strip lists as they were.
    If Image Is Nothing OrElse SizeReportImageBox.Width <= 0 OrElse SizeReportImageBox.Height <= 0 Then Exit Sub
    CalcoloPartizione_CoordinateRighe(Y, UniquePartition)
    CalcoloPartizione_CoordinateColonne(X, UniquePartition)
    ' Image pixels per page unit on each axis. Example: an 800 px image in a box 400 wide gives
    ' RatioW 2.
    Dim RatioW As Double = Image.Width / SizeReportImageBox.Width
    Dim RatioH As Double = Image.Height / SizeReportImageBox.Height
    For Each StripOrizzontale As StripOrizzontaleFigura In StripOrizzontaliFigura
      For Each StripVerticale As StripVerticaleFigura In StripVerticaliFigura
        Dim p As New PortionOfReportImageBox(Me)
        With p
          .StripOrizzontaleFigura = StripOrizzontale
          .StripVerticaleFigura = StripVerticale
          ' Strip row and column are offsets from the box's own page, so a box on page (2, 0) that
          ' spans two strip rows has portions at (2, 0) and (3, 0).
          .RowColCoordinateOfThePortion = New RowColCoordinate(PageRow + StripOrizzontale.Row, PageCol + StripVerticale.Col)
          .RatioW = RatioW
          .RatioH = RatioH
          .ContainerRectangle = New Rectangle(StripVerticale.XLeft, StripOrizzontale.YTop, StripVerticale.LarghezzaStrip, StripOrizzontale.AltezzaStrip)
          ' With RatioW 2, a strip 100 wide after 300 of cumulated width reads image pixels 600 to
          ' 799. Max(1, ...) keeps a one-pixel source when the scaled size rounds down, for
          ' example 20 * 0.025 = 0.5, which CInt rounds to 0.
          .SourceRectangle = New Rectangle(CInt(StripVerticale.LarghezzaStripCumulata * RatioW), CInt(StripOrizzontale.AltezzaStripCumulata * RatioH), _
                                           Math.Max(1, CInt(StripVerticale.LarghezzaStrip * RatioW)), Math.Max(1, CInt(StripOrizzontale.AltezzaStrip * RatioH)))
        End With
        PortionsOfTheObjectForReportPages.Add(p.RowColCoordinateOfThePortion, p)
      Next
    Next
  End Sub
  ''' <summary>
  ''' The box grows by the drag, down to 10 x 10; with Proportional the height follows the width
  ''' in the proportions of the image.
  ''' </summary>
  Public Overrides Sub Resize(MessagingSystem As MessagingSystem, dX_Rescalato As Integer, dY_Rescalato As Integer, Proportional As Boolean)
    Dim NewWidth As Integer = Math.Max(10, SizeReportImageBox.Width + dX_Rescalato)
    Dim NewHeight As Integer = Math.Max(10, SizeReportImageBox.Height + dY_Rescalato)
    ' Example: a width of 200 dragged by 100 becomes 300, and a 600 x 400 image then gives a
    ' height of 300 * 400 / 600 = 200.
    If Proportional AndAlso Image IsNot Nothing AndAlso Image.Width > 0 Then NewHeight = Math.Max(10, CInt(NewWidth * Image.Height / Image.Width))
    SizeReportImageBox = New Size(NewWidth, NewHeight)
    Portions_Invalidate()
  End Sub
  Public Overrides Sub Move(MessagingSystem As MessagingSystem, dX_Rescalato As Integer, dY_Rescalato As Integer)
    ' Uses the first strip's width and height, the part of the box on its starting page, so the
    ' strip lists must already hold at least one strip each.
    Update_XY_PageRowCol(dX_Rescalato, dY_Rescalato, StripVerticaliFigura(0).LarghezzaStrip, StripOrizzontaliFigura(0).AltezzaStrip, False)
  End Sub

  Public Overrides Sub PublishObject_OnWeb(MessagingSystem As MessagingSystem, WebDocument As WebDocument, EnableDrillDownFunctionality As Boolean, X As Integer, Y As Integer)
    Dim keyName As String = KeyName_ObjectInReportDocument
    ' A MultiGauge that is set to skip web output writes nothing once all its attached cells have
    ' gone out of scope.
    If TypeOf Me Is MultiGauge Then
      With DirectCast(Me, MultiGauge)
        If .DoNotOutputToWebPageIfAllCellGoOutOfScope AndAlso .AllAttachedCellsHaveGoneOutOfScope Then
          Exit Sub
        End If
      End With
    End If
    ' The bitmap is placed at the X and Y arguments, not at the object's own position, and drawn
    ' at SizeReportImageBox.
    WebDocument.PublishBitmap _
      (Image, New Point(X, Y), SizeReportImageBox, keyName,
       UseColorTransparency, DrawStyleTransparent.Forecolor,
       UseAlphaTransparency, AlphaTransparencyLevel, QualityForWebOutput, UserName_ObjectInReportDocument)
  End Sub

  ''' <summary>
  ''' Tells callers which links type to build for Restore, which casts to it.
  ''' </summary>
  Public Overrides ReadOnly Property RestoreLinksType As Type
    Get
      Return GetType(RuntimeLinks_ReportImageBox)
    End Get
  End Property
End Class
#Region "Runtime Links"
''' <summary>
''' Links for restoring an image box: the base links plus the tree nodes for DrawStyleTransparent.
''' </summary>
Public Class RuntimeLinks_ReportImageBox
  Inherits RuntimeLinks_ObjectInReportDocument
  Public TreeNodesAssociated_DrawStyleTransparent As List(Of TreeNode)

  Public Sub New(ReportDocument As ReportDocument, TreeNodesAssociated_ObjectInReportDocument As List(Of TreeNode), TreeNodesAssociated_DrawStyleTransparent As List(Of TreeNode))
    MyBase.New(ReportDocument, TreeNodesAssociated_ObjectInReportDocument)
    Me.TreeNodesAssociated_DrawStyleTransparent = TreeNodesAssociated_DrawStyleTransparent
  End Sub
End Class
#End Region
''' <summary>
''' One vertical strip of an image box on one page column: XLeft and XRight are page positions, and
''' LarghezzaStripCumulata is the width of the strips before it.
''' </summary>
<Serializable> Public Class StripVerticaleFigura
  Public ReportImageBoxParent As ReportImageBox
  Public Col As Integer
  Public LarghezzaStrip As Integer
  Public LarghezzaStripCumulata As Integer
  Public XLeft As Integer
  Public XRight As Integer
End Class
''' <summary>
''' One horizontal strip of an image box on one page row: YTop and YBottom are page positions, and
''' AltezzaStripCumulata is the height of the strips before it.
''' </summary>
<Serializable> Public Class StripOrizzontaleFigura
  Public ReportImageBoxParent As ReportImageBox
  Public Row As Integer
  Public AltezzaStrip As Integer
  Public AltezzaStripCumulata As Integer
  Public YTop As Integer
  Public YBottom As Integer
End Class
