' A report object that draws a string with a draw style inside a box of Size, always on a single
' page. At layout it makes one portion at its PageRow and PageCol. On web output it either
' rasterizes the text into a bitmap or writes an absolutely placed HTML table cell. Backup and
' Restore extend the base object with the text's draw style, and one editor form per box is reused
' while it stays open.
Imports AppBasics
<Serializable> Public Class ReportTextBox
  Inherits ObjectInReportDocument

  Public StringaEDrawStyle As StringaEDrawStyle
  Public Size As Size
  Public RenderAsImageOnWebPages As Boolean
  Public QualityForWebOutput As Long = 90

  <NonSerialized()> Public StringFormat As StringFormat
  <NonSerialized()> Public ReportTextBoxEditorForm As ReportTextBoxEditorForm

  Public Sub New(ReportDocument As ReportDocument)
    MyBase.New(ReportDocument)
  End Sub

  Public Overrides Sub Backup()
    MyBase.Backup()
    ' When StringaEDrawStyle is Nothing only the base backup runs.
    If Me.StringaEDrawStyle IsNot Nothing Then StringaEDrawStyle.DrawStyle.Backup_DrawStyle()
  End Sub
  Public Overrides Sub EditOggetto(OwnerForm As Form, ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
    OpenTextBoxProperties(OwnerForm, ObjectInReportDocument_RemoteNotificationStatusChanged)
  End Sub
  Public Overrides Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object)
    ' RuntimeLinks must be a RuntimeLinks_ReportTextBox, the type RestoreLinksType returns, or
    ' DirectCast throws. A quality of zero or less again becomes 100.
    With DirectCast(RuntimeLinks, RuntimeLinks_ReportTextBox)
      MyBase.Restore(MessagingSystem, New RuntimeLinks_ObjectInReportDocument(.ReportDocument, .TreeNodesAssociated_ObjectInReportDocument))
      If Me.StringaEDrawStyle IsNot Nothing Then StringaEDrawStyle.DrawStyle.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyle))
    End With
    If QualityForWebOutput <= 0 Then QualityForWebOutput = 100
  End Sub
  ''' <summary>
  ''' Keeps X and Y inside the page margins; in web mode there is no upper limit, only XMarginLeft
  ''' and YMarginTop. The lower bound is applied last, so it wins if the margins cross. Example: X
  ''' 10 with XMarginLeft 40 becomes 40.
  ''' </summary>
  Private Sub LimitaPosizionamentoSuAreaLavoro()
    Dim RPS As ReportPageSettings = ReportDocument.ReportPageSettings
    Dim XLimite As Integer = If(ReportDocument.WebMode, Integer.MaxValue, ReportDocument.ReportPageSettings.XMarginRight)
    Dim YLimite As Integer = If(ReportDocument.WebMode, Integer.MaxValue, ReportDocument.ReportPageSettings.YMarginBottom)
    If X > XLimite Then X = XLimite
    If X < RPS.XMarginLeft Then X = RPS.XMarginLeft
    If Y > YLimite Then Y = YLimite
    If Y < RPS.YMarginTop Then Y = RPS.YMarginTop
  End Sub

  Public Overrides Sub PublishObject_OnWeb(MessagingSystem As MessagingSystem, WebDocument As WebDocument, EnableDrillDownFunctionality As Boolean, X As Integer, Y As Integer)
    ' AndAlso binds tighter than OrElse, so the text is rasterized when asked to be, or when the
    ' style is rounded with a non-empty arc size.
    If Me.RenderAsImageOnWebPages OrElse Me.StringaEDrawStyle.DrawStyle.Rounded AndAlso Not Me.StringaEDrawStyle.DrawStyle.ArcSize.IsEmpty Then
      Dim keyName As String = KeyName_ObjectInReportDocument
      ' The new bitmap is owned here and disposed once it has been published.
      Dim BitmapTesto As Bitmap = CreaImageRasterizzandoTesto()
      If BitmapTesto Is Nothing Then Exit Sub
      WebDocument.PublishBitmap(BitmapTesto, New Point(X, Y), Me.Size, keyName, False, Nothing, False, Nothing, QualityForWebOutput, UserName_ObjectInReportDocument)
      BitmapTesto.Dispose()
    Else
      ' This branch places the table from the X and Y arguments, as the bitmap branch does.
      Me.ContentsContainer = Me.StringaEDrawStyle.DrawStyle.ContentsContainerDaContainerWithBorders(New Rectangle(New Point(X, Y), Me.Size))
      ' The table cell's position and size come from the contents container derived from the
      ' bordered rectangle at X, Y.
      Dim r As Rectangle = Me.StringaEDrawStyle.DrawStyle.RettangoloTD_DaContentsContainer(Me.ContentsContainer)
      With WebDocument.sbCodeWebDocument
        .Append(vbCrLf & vbCrLf & "<table class=""" & Me.StringaEDrawStyle.DrawStyle.NameStyleComplete & """ style=""position:absolute;top:" & r.Top & "px;left:" & r.Left & "px"">")
        .Append(vbCrLf & "<tr><td style=""" & "width:" & r.Width & "px;height:" & r.Height & "px"">" & Procedures_HTML.FixStringForWEB(Me.StringaEDrawStyle.Stringa) & "</td></tr></table>")
      End With
      ' LastRectangleWritten is replaced only by a rectangle that reaches lower on the page.
      If WebDocument.LastRectangleWritten.Bottom < r.Bottom Then
        WebDocument.LastRectangleWritten = r
      End If
    End If
  End Sub

  ''' <summary>
  ''' Draws the text with its borders into a new premultiplied ARGB bitmap of the box size; the
  ''' caller must dispose it.
  ''' </summary>
  Function CreaImageRasterizzandoTesto() As Bitmap
    ' Nothing for Integer is 0, so the drawing starts at (0, 0).
    Dim Origine As New Point(Nothing, Nothing)
    ' Width and height are at least 1, because a Bitmap cannot be created with a zero size.
    Dim Size As New Size(System.Math.Max(1, Me.Size.Width), System.Math.Max(1, Me.Size.Height))
    Dim rectangleAllineato As Rectangle = New Rectangle(Origine, Size)
    Dim ImageTesto As New Bitmap(rectangleAllineato.Width, rectangleAllineato.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)
    Using g As Graphics = Drawing.Graphics.FromImage(ImageTesto)
      With g : .TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault : End With
      Procedures_Graphics.DrawTextIntoBordedRectangle(g, Me.StringaEDrawStyle, rectangleAllineato)
    End Using
    Return ImageTesto
  End Function
  Public Overrides Sub Move(MessagingSystem As MessagingSystem, dX_Rescalato As Integer, dY_Rescalato As Integer)
    ' The whole Size is passed, since a text box is never split across pages.
    Me.Update_XY_PageRowCol(dX_Rescalato, dY_Rescalato, Size.Width, Size.Height, True)
  End Sub
  ''' <summary>
  ''' The box grows by the drag, down to 10 x 10; with Proportional it keeps its proportions.
  ''' </summary>
  Public Overrides Sub Resize(MessagingSystem As MessagingSystem, dX_Rescalato As Integer, dY_Rescalato As Integer, Proportional As Boolean)
    Dim NewWidth As Integer = Math.Max(10, Size.Width + dX_Rescalato)
    Dim NewHeight As Integer = Math.Max(10, Size.Height + dY_Rescalato)
    ' Example: a 100 x 50 box dragged to a width of 200 gets a height of 200 * 50 / 100 = 100.
    If Proportional AndAlso Size.Width > 0 Then NewHeight = Math.Max(10, CInt(NewWidth * Size.Height / Size.Width))
    Size = New Size(NewWidth, NewHeight)
    Portions_Invalidate()
  End Sub
  Public Sub OpenTextBoxProperties _
    (OwnerForm As Form,
     ObjectInReportDocumentReportTextBox_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
    If ReportTextBoxEditorForm Is Nothing OrElse ReportTextBoxEditorForm.IsDisposed Then
      Me.ReportTextBoxEditorForm = New ReportTextBoxEditorForm
      With Me.ReportTextBoxEditorForm
        .ReportTextBox = Me
        .ObjectInReportDocumentReportTextBox_RemoteNotificationStatusChanged = ObjectInReportDocumentReportTextBox_RemoteNotificationStatusChanged
        .Owner = OwnerForm
        .Show()
      End With
    Else
      With Me.ReportTextBoxEditorForm
        ' The open form is pointed at this box again before it is brought to the front.
        .ReportTextBox = Me
        .Activate()
      End With
    End If
    Application.DoEvents()
  End Sub
  ''' <summary>
  ''' Always one portion at the box's own page; the X, Y and UniquePartition arguments are not read
  ''' by this body.
  ''' </summary>
  Public Overrides Sub Crea_Porzioni_Partizioni_Appigli(MessagingSystem As MessagingSystem, X As Integer, Y As Integer, UniquePartition As Boolean)
    Me.PortionsOfTheObjectForReportPages = New DictionaryX(Of RowColCoordinate, PortionOfReportObject)(IEC_RowColCoordinate)
    Dim p As New PortionOfReportTextBox(Me)
    With p
      .RowColCoordinateOfThePortion = New RowColCoordinate(Me.PageRow, PageCol)
      PortionsOfTheObjectForReportPages.Add(p.RowColCoordinateOfThePortion, p)
      .ComputeContainerRectangle()
    End With
  End Sub

  ''' <summary>
  ''' Tells callers which links type to build for Restore, which casts to it.
  ''' </summary>
  Public Overrides ReadOnly Property RestoreLinksType As Type
    Get
      Return GetType(RuntimeLinks_ReportTextBox)
    End Get
  End Property
End Class

#Region "Runtime Links"
''' <summary>
''' Links for restoring a text box: the base links plus the tree nodes for the text's draw style.
''' </summary>
Public Class RuntimeLinks_ReportTextBox
  Inherits RuntimeLinks_ObjectInReportDocument
  Public TreeNodesAssociated_DrawStyle As List(Of TreeNode)
  Public Sub New(ReportDocument As ReportDocument, TreeNodesAssociated_ObjectInReportDocument As List(Of TreeNode), TreeNodesAssociated_DrawStyle As List(Of TreeNode))
    MyBase.New(ReportDocument, TreeNodesAssociated_ObjectInReportDocument)
    Me.TreeNodesAssociated_DrawStyle = TreeNodesAssociated_DrawStyle
  End Sub
End Class
#End Region
