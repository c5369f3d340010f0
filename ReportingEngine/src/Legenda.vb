' Lays out and paints a chart legend. DrawChart first calls CreaLegenda, then paints each cell's
' icon and label, and finally resizes the reference rectangle to the drawn extent. Layout results
' live in non-serialized fields, while the display options and DrawStyleComune are serialized.
' Backup and Restore handle DrawStyleComune's tree-node links alongside those of the base chart.
' OpenChartSpecificProperties opens a new editor form or reactivates the existing one.
Imports AppBasics

''' <summary>
''' Rappresenta la legenda condivisa dalle multibar e dalle multilinee
''' </summary>
<Serializable()> Partial Public Class Legenda
    Inherits LinkedChart2D
    Public DrawFlushBottom As Boolean = True
    Public DrawRowsFirst As Boolean
    Public SpaziaturaRighe As Integer = 3
    Public SpaziaturaColonne As Integer = 5
    Public SpaziaturaIconaLabel As Integer = 3
    Public DrawStyleComune As DrawStyle
    Public RappresentaRighe As Boolean = True 'orizzozale
    Public UseRoundIcons As Boolean
    Public ShowValues As Boolean
    <NonSerialized()> Private Righe As List(Of RigaLegenda)
    <NonSerialized()> Private Colonne As List(Of ColonnaLegenda)
    <NonSerialized()> Private CelleLegenda As DictionaryXSequential(Of Integer, LegendItem)
    <NonSerialized()> Private NumeroColonne As Integer
    <NonSerialized()> Private NumeroRighe As Integer
    <NonSerialized()> Private LarghezzaColonne As Integer
    <NonSerialized()> Private AltezzaRighe As Integer
    <NonSerialized()> Private DimensioneIcona As Integer
    <NonSerialized()> Public LegendEditorForm As LegendEditorForm
    ''' <summary>
    ''' Shared builder for CreaStringaLabelLegenda; each call resets its length instead of
    ''' allocating a new builder.
    ''' </summary>
    <NonSerialized()> Private sb As New System.Text.StringBuilder
    <NonSerialized()> Private MaxX, MaxY As Integer

    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid)
        AssignDefaults()
    End Sub

#Region " Backup - Restore "

    Public Overrides Sub Backup()
        MyBase.Backup()
        ' DrawStyleComune is optional, and a missing style is skipped in both Backup and Restore.
        If DrawStyleComune IsNot Nothing Then
            DrawStyleComune.Backup_DrawStyle()
        End If
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)
        Dim Dummy As RuntimeLinks_Legenda = RuntimeLinks
        With Dummy
            ' The base expects a RuntimeLinks_LinkedChart2D, so the legend links are repacked with
            ' only the chart and bounding-box nodes. The common style's nodes are restored in the
            ' next step.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart2D(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
            If DrawStyleComune IsNot Nothing Then
                DrawStyleComune.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleComune))
            End If
        End With
    End Sub

#End Region

    Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As System.Windows.Forms.Form, ByVal ChartChanged_RemoteNotificationStatusChanged As System.EventHandler)
        ' A missing or disposed editor form is recreated; a live one is only brought to the front.
        If Me.LegendEditorForm Is Nothing OrElse Me.LegendEditorForm.IsDisposed Then
            Me.LegendEditorForm = New LegendEditorForm
            With Me.LegendEditorForm
                ' The form is bound to the Legenda reached through MultichartLinkedToGrid, not to
                ' Me.
                .Legenda = Me.MultichartLinkedToGrid.Legenda
                .Legenda_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            Me.LegendEditorForm.Activate()
        End If
        ' Lets pending window messages run so the form paints before control returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the label's custom text followed by the cell values in parentheses, separated by
    ''' spaces; for example, values 3 and 7 give "Sales (3 7)". The closing parenthesis is added by
    ''' comparing each cell by reference with the last list element. An empty list leaves the text
    ''' ending in " (".
    ''' </summary>
    Public Function CreaStringaLabelLegenda(ByVal LabelChartInterna As LabelReplicata, ByVal NuovaSequenzaValori As List(Of Cell)) As String
        sb.Length = 0
        sb.Append(LabelChartInterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart & " (")
        Dim Cell As Cell
        For Each Cell In NuovaSequenzaValori
            If Cell Is NuovaSequenzaValori(NuovaSequenzaValori.Count - 1) Then
                sb.Append(Cell.Value.ToString & ")")
            Else
                sb.Append(Cell.Value.ToString & " ")
            End If
        Next
        Return sb.ToString
    End Function


    Public Overrides Sub DrawChart(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle)
        '*** disegno i valori
        CreaLegenda(Graphics, RettangoloRiferimento)

        MaxX = 0
        MaxY = 0
        Dim LegendItem As LegendItem
        For Each LegendItem In CelleLegenda.OrderedSequence
            Me.DisegnaSingolaCella(LegendItem, Graphics)
            ' Right edge of the cell's column plus the margin: XLeft 10, column width 50 and
            ' margin 4 give 63.
            MaxX = Math.Max(MaxX, LegendItem.Colonna.XLeft + LarghezzaColonne - 1 + BoundingBoxRightMargin)
            MaxY = Math.Max(MaxY, LegendItem.Riga.YTop + AltezzaRighe - 1 + BoundingBoxBottomMargin)
        Next LegendItem

        ' The rectangle is ByRef, so the caller learns the real extent. With X at 10 and MaxX at
        ' 63, the width becomes 54, covering pixels 10 through 63.
        RettangoloRiferimento.Size = New Size(MaxX - RettangoloRiferimento.X + 1, MaxY - RettangoloRiferimento.Y + 1)
    End Sub

    Private Sub DisegnaSingolaCella(ByVal LegendItem As LegendItem, ByVal Graphics As Graphics)
        With LegendItem
            ' The brush and pen are disposed by Using after each cell. The fill uses the item's
            ' own color and the outline uses the common forecolor.
            Using BrushIcona As New SolidBrush(.ColoreIcona), PenIcona As New Pen(DrawStyleComune.Forecolor)
                If UseRoundIcons = False Then
                    Graphics.FillRectangle(BrushIcona, .RettangoloIcona)
                    Graphics.DrawRectangle(PenIcona, .RettangoloIcona)
                Else
                    Graphics.FillEllipse(BrushIcona, .RettangoloIcona)
                    Graphics.DrawEllipse(PenIcona, .RettangoloIcona)
                End If
            End Using

            ' The label sits SpaziaturaIconaLabel to the right of the icon and shares its top. An
            ' icon ending at 20 with a spacing of 3 puts the label at 23.
            Dim PosizioneStringa As New Point(.RettangoloIcona.Right + SpaziaturaIconaLabel, .RettangoloIcona.Top)
            Dim RettangoloLabel As New RectangleF(PosizioneStringa.X, PosizioneStringa.Y, .sizeLabel.Width, .sizeLabel.Height)
            ' The background covers only the measured label area, and is painted only when the
            ' style asks for it.
            If DrawStyleComune.ShowBackColor Then
                Graphics.FillRectangle(DrawStyleComune.Brush_BackColor, RettangoloLabel)
            End If
            Graphics.DrawString(.StringaItem, DrawStyleComune.Font, DrawStyleComune.Brush_Forecolor, RettangoloLabel, DrawStyleComune.StringFormat)
        End With
    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_Legenda)
        End Get
    End Property

End Class

Public Class RuntimeLinks_Legenda
    Inherits RuntimeLinks_LinkedChart
    Public TreeNodesAssociated_DrawStyleComune As List(Of TreeNode)
    ''' <summary>
    ''' This constructor takes the common style's nodes before the bounding-box nodes, an order that
    ''' differs from the base constructor.
    ''' </summary>
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleComune As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(MultichartLinkedToGrid, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
        Me.TreeNodesAssociated_DrawStyleComune = TreeNodesAssociated_DrawStyleComune
    End Sub
End Class
