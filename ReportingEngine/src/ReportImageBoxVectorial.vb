Imports AppBasics
<Serializable> Public Class ReportImageBoxVectorial
  Inherits ReportImageBox
  <NonSerialized> Public Bitmap_NeedsRecreation As Boolean

  Public Sub New(ReportDocument As ReportDocument)
    MyBase.New(ReportDocument)
  End Sub
  Public Sub Bitmap_Invalidate()
    Bitmap_NeedsRecreation = True
    Me.Portions_Invalidate()
  End Sub
  ''' <summary>
  ''' The bitmap is drawn again from the vector data when it is missing or invalidated, before
  ''' the image box splits it over the pages.
  ''' </summary>
  Public Overrides Sub Crea_Porzioni_Partizioni_Appigli(MessagingSystem As MessagingSystem, X As Integer, Y As Integer, UniquePartition As Boolean)
    If Image Is Nothing OrElse Bitmap_NeedsRecreation Then
      Crea_Bitmap_DaVettoriale(MessagingSystem)
      Bitmap_NeedsRecreation = False
    End If
    MyBase.Crea_Porzioni_Partizioni_Appigli(MessagingSystem, X, Y, UniquePartition)
  End Sub
  ''' <summary>
  ''' Does nothing here; subclasses override it to build the bitmap.
  ''' </summary>
  Overridable Sub Crea_Bitmap_DaVettoriale(MessagingSystem As MessagingSystem)
  End Sub
End Class
