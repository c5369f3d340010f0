' Draws one formatted string inside a bordered rectangle as a chart, with default text, colours
' and font. Backup and Restore call the base Chart first and then the text's style object. Restore
' expects a RuntimeLinks_TextChart and splits its tree-node lists: the base receives a plain
' RuntimeLinks_Chart, while the text style gets its own list. RestoreLinksType tells callers which
' links type to build.
Imports System
Imports System.Drawing
Imports AppBasics

<Serializable()> Public Class TextChart
    Inherits Chart

    Public StringaEDrawStyle As StringaEDrawStyle
    ''' <summary>
    ''' Excluded from serialization, so it is Nothing after a serialize round trip, and nothing in
    ''' this class assigns it.
    ''' </summary>
    <NonSerialized()> Public StringFormat As StringFormat
    Public Sub New()
        Call AssignDefaults()
    End Sub
    Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
        StringaEDrawStyle = New StringaEDrawStyle
        With StringaEDrawStyle
            .Stringa = "Graphic Text"
            .DrawStyle = New DrawStyle

            With .DrawStyle
                .Forecolor = Color.Green
                .BackColor = Color.Yellow
                .ShowBackColor = False
                .Font = New Font(FontFamily.GenericSansSerif, 40, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Pixel)
                .BorderColor = Color.RoyalBlue
                ' Called after the font and colours are set, so the derived format flags, brushes
                ' and pens are built from these values rather than earlier ones.
                .RecomputeFormatFlags_CreateBrushesAndPens()

            End With
        End With
    End Sub
    Public Overrides Sub Backup()
        MyBase.Backup()
        If StringaEDrawStyle Is Nothing = False Then StringaEDrawStyle.Backup_StringaEDrawStyle()
    End Sub
    Public Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)
        ' CType throws InvalidCastException for any other links type, so callers must build the
        ' type named by RestoreLinksType.
        Dim MyRuntimeLinks As RuntimeLinks_TextChart = CType(RuntimeLinks, RuntimeLinks_TextChart)

        With MyRuntimeLinks
            MyBase.Restore(MessagingSystem, New RuntimeLinks_Chart(.TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
            If StringaEDrawStyle Is Nothing = False Then StringaEDrawStyle.Restore_StringaEDrawStyle(MessagingSystem, New RuntimeLinks_StringaEDrawStyle(.TreeNodesAssociated_DrawStyleTextChart))
        End With
    End Sub
    Public Overrides Sub DrawChart(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As Rectangle)
        Call AppBasics.Procedures_Graphics.DrawTextIntoBordedRectangle(Graphics, StringaEDrawStyle, RettangoloRiferimento)
    End Sub
    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_TextChart)
        End Get
    End Property
End Class
Public Class RuntimeLinks_TextChart
    Inherits RuntimeLinks_Chart
    Public TreeNodesAssociated_DrawStyleTextChart As List(Of System.Windows.Forms.TreeNode)
    Public Sub New(ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleTextChart As List(Of System.Windows.Forms.TreeNode))
        MyBase.New(TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
        Me.TreeNodesAssociated_DrawStyleTextChart = TreeNodesAssociated_DrawStyleTextChart
    End Sub
End Class
