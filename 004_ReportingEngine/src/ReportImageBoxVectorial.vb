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
  ''' Does nothing here; subclasses override it to build the bitmap.
  ''' </summary>
  Overridable Sub Crea_Bitmap_DaVettoriale(MessagingSystem As MessagingSystem)
  End Sub
End Class
