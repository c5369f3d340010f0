' GraphicText is a report image box whose picture is drawn from a TextChart instead of being
' loaded. Backup and Restore first handle the base image box state and then pass on to the
' TextChart. Restore splits one RuntimeLinks_GraphicText into the three lists the base class takes
' and the three lists the chart takes. Crea_Bitmap_DaVettoriale turns the chart into a bitmap
' whose size becomes the box size.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports GDIRoutines
Imports System.Windows.Forms

<Serializable()> Public Class GraphicText
    Inherits ReportImageBoxVectorial


    Public TextChart As TextChart

    ''' <summary>
    ''' The editor form is a UI object, so it is kept out of serialization and is Nothing after
    ''' deserialization.
    ''' </summary>
    <NonSerialized()> Public GraphicTextEditorForm As GraphicTextEditorForm

    Sub New(ByVal ReportDocument As ReportDocument)
        MyBase.New(ReportDocument)
        TextChart = New ReportingEngine.TextChart
    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()

        If (TextChart IsNot Nothing) Then
            TextChart.Backup()
        End If
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)

        ' RuntimeLinks must be a RuntimeLinks_GraphicText, the type RestoreLinksType reports, or
        ' the cast throws.
        With CType(RuntimeLinks, RuntimeLinks_GraphicText)
            MyBase.Restore(MessagingSystem, New RuntimeLinks_ReportImageBox(.ReportDocument, .TreeNodesAssociated_ObjectInReportDocument, .TreeNodesAssociated_DrawStyleTransparent))

            If (TextChart IsNot Nothing) Then TextChart.Restore(MessagingSystem, New RuntimeLinks_TextChart(.TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox, .TreeNodesAssociated_DrawStyleTextChart))

        End With

        ' A deserialized object that carried no TextChart gets an empty one here, so later calls
        ' such as Crea_Bitmap_DaVettoriale have a chart to draw.
        If (TextChart Is Nothing) Then TextChart = New ReportingEngine.TextChart
    End Sub

    Public Overrides Sub EditOggetto(ByVal OwnerForm As System.Windows.Forms.Form, ByVal ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)

        OpenImageBoxProperties(OwnerForm, ObjectInReportDocument_RemoteNotificationStatusChanged)

    End Sub

    Public Overrides Sub Crea_Bitmap_DaVettoriale(ByVal MessagingSystem As MessagingSystem)

        With TextChart
            ' Each side is clamped to at least 1 because a Bitmap cannot have zero width or
            ' height; a 0x40 bounding box gives a 1x40 bitmap.
            Dim Rectangle As Rectangle = New Rectangle(Point.Empty, New Size(Math.Max(1, .BoundingBox.Size.Width), Math.Max(1, .BoundingBox.Size.Height)))

            Image = New System.Drawing.Bitmap(Rectangle.Width, Rectangle.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)

            Try
                Using Graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Image)
                    With Graphics
                        .TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
                    End With
                    ' The inner With on Graphics has closed, so .DrawChart binds to TextChart
                    ' again and draws into the whole bitmap rectangle.
                    .DrawChart(Graphics, Rectangle)
                End Using
            Catch EC As Exception
                ' A drawing failure is logged and not thrown, so the bitmap stays assigned,
                ' possibly blank or partly drawn.
                MessagingSystem.StoreMultiLineInfoText(Procedures_Application.ExpandException(EC))
            End Try
        End With

        ' The box size always follows the bitmap, including the 1-pixel minimum.
        SizeReportImageBox = Image.Size

    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_GraphicText)
        End Get
    End Property

End Class

Public Class RuntimeLinks_GraphicText
    Inherits RuntimeLinks_ReportImageBox

    Public TreeNodesAssociated_Chart As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleTextChart As List(Of TreeNode)

    ''' <summary>
    ''' The constructor takes the bounding box list before the chart list, which is not the order
    ''' the fields are declared in, so callers must match this parameter order.
    ''' </summary>
    Public Sub New(ByVal ReportDocument As ReportDocument, _
                    ByVal TreeNodesAssociated_ObjectInReportDocument As List(Of TreeNode), _
                    ByVal TreeNodesAssociated_DrawStyleTransparent As List(Of TreeNode), _
                    ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode), _
                    ByVal TreeNodesAssociated_Chart As List(Of TreeNode), _
                    ByVal TreeNodesAssociated_DrawStyleTextChart As List(Of TreeNode))
        MyBase.New(ReportDocument, TreeNodesAssociated_ObjectInReportDocument, TreeNodesAssociated_DrawStyleTransparent)

        Me.TreeNodesAssociated_Chart = TreeNodesAssociated_Chart
        Me.TreeNodesAssociated_DrawStyleBoundingBox = TreeNodesAssociated_DrawStyleBoundingBox
        Me.TreeNodesAssociated_DrawStyleTextChart = TreeNodesAssociated_DrawStyleTextChart
    End Sub
End Class
