' Draws a single line of text as a gauge layer, centered on the target rectangle and moved by
' percentage shifts. DrawStyleText supplies the font, brushes and string format, and can add a
' filled background. The needle path converts the rectangle through the needle gauge, then
' measures with SizeStringa and paints with DrawAt. The linear path refreshes the style's brushes
' and repeats the same measure, position and paint steps inline. Backup and Restore add the text
' style to the base layer's handling. Restore needs a RuntimeLinks_TextLayer.
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.Procedures_Application
Imports AppBasics.Delegates_AppBasics
<Serializable()> Public Class TextLayer : Inherits LayerGauge

#Region " Constructor "

    Public Sub New(ByVal MultiGauge As MultiGauge)

        MyBase.New(MultiGauge)

        Me.GaugeLayerType = PublicEnumerations.GaugeLayerType.Text
        Call AssignDefault()

    End Sub
    ''' <summary>
    ''' The default text is the generated layer name: bold 12-pixel Arial in light cyan with no
    ''' background. ShiftY -13 puts the text below center. On a 200-pixel-high rectangle,
    ''' -13*200\200 = -13, and Centro.Y - (-13) gives 13 px lower.
    ''' </summary>
    Public Sub AssignDefault()
        Name_Layer = NewLayerName()
        Testo_TextLayer = Name_Layer
        DrawStyleText = New AppBasics.DrawStyle
        With DrawStyleText
            .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
            .Forecolor = Color.LightCyan
            .OpacityPercentage_Forecolor = 100
            .ShowBackColor = False
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        Me.ShiftY = -13
    End Sub

#End Region

#Region " Backup | Backup Sezione un Oggetto Complesso "

    Public Overrides Sub Backup()
        MyBase.Backup()
        If Me.DrawStyleText IsNot Nothing Then Call Me.DrawStyleText.Backup_DrawStyle()
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RestoreLink_TextLayer As RuntimeLinks_TextLayer = DirectCast(RuntimeLinks, RuntimeLinks_TextLayer)
        With RestoreLink_TextLayer
            Call MyBase.Restore(MessagingSystem, New RuntimeLinks_LayerGauge(.MultiGauge, .TreeNodesAssociated_LayerGauge))
            If Me.DrawStyleText IsNot Nothing Then Call Me.DrawStyleText.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleDrawStyleText))
        End With
    End Sub

#End Region

#Region " Variabili "

    Public DrawStyleText As AppBasics.DrawStyle
    Public ShiftX As Integer
    Public ShiftY As Integer
    Public Testo_TextLayer As String

    <NonSerialized()> Public TextLayerPropertiesForm As TextLayerPropertiesForm

#End Region

#Region " Methods Layer Graphics "

    ''' <summary>
    ''' Converts the reference rectangle to the needle gauge's drawing rectangle. Whether or not
    ''' drawing throws, the Finally writes the rebuilt reference rectangle back through ByRef.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Needle(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle)
        If Me.Visible Then
            Dim Rettangolo As Rectangle = MultiGauge.NeedleGauge2D.RettangoloDisegnoDaRettangoloRiferimento(RettangoloRiferimento)
            Try
                Dim Centro As Point = New Point(Rettangolo.X + Rettangolo.Width \ 2, Rettangolo.Y + Rettangolo.Height \ 2)
                Dim Posizione As Point
                ' Shifts are percentages scaled with \200. For example, ShiftX 20 on width 300
                ' gives 30 px right. ShiftY is subtracted from Y, so positive values move the text
                ' up.
                Dim ShiftX As Integer = (Me.ShiftX * Rettangolo.Width) \ 200
                Dim ShiftY As Integer = (Me.ShiftY * Rettangolo.Height) \ 200
                Dim SizeTxt As SizeF = SizeStringa(Graphics)
                ' Subtracts half the measured size so the text is centered. For example, an 80x20
                ' string with center (150,100) and no shift starts at (110,90).
                Posizione = New Point(Centro.X + ShiftX - CInt(SizeTxt.Width / 2), Centro.Y - ShiftY - CInt(SizeTxt.Height / 2))
                DrawAt(Graphics, Posizione, SizeTxt)
            Catch ex As Exception
            Finally
                RettangoloRiferimento = MultiGauge.NeedleGauge2D.RettangoloRiferimentoDaRettangoloDisegno(Rettangolo)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Measures from Point.Empty with the same font and StringFormat that DrawAt uses, so the size
    ''' matches the painted text.
    ''' </summary>
    Public Function SizeStringa(ByVal Graphics As Graphics) As SizeF
        Return Graphics.MeasureString(Testo_TextLayer, DrawStyleText.Font, Point.Empty, DrawStyleText.StringFormat)
    End Function

    ''' <summary>
    ''' The background, when shown, is filled first so the text lands on top. It extends 5 px on
    ''' every side: an 80x20 string at (110,90) gets a 90x30 box at (105,85).
    ''' </summary>
    Public Sub DrawAt(ByVal Graphics As Graphics, ByVal Posizione As Point, ByVal SizeTxt As SizeF)
        If DrawStyleText.ShowBackColor Then
            Dim MarginX As Integer = 5
            Dim MarginY As Integer = 5
            Dim RettangoloSfondo As RectangleF = New RectangleF(Posizione.X - MarginX, Posizione.Y - MarginY, SizeTxt.Width + MarginX + MarginX, SizeTxt.Height + MarginY + MarginY)
            Graphics.FillRectangle(DrawStyleText.Brush_BackColor, RettangoloSfondo)
        End If
        Graphics.DrawString(Testo_TextLayer, DrawStyleText.Font, DrawStyleText.Brush_Forecolor, Posizione, DrawStyleText.StringFormat)
    End Sub

    ''' <summary>
    ''' Brushes and pens are rebuilt on every call, so style edits show on the next paint. Any
    ''' exception is caught and discarded, and the reference rectangle is left unchanged.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Linear(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle, ByVal PosizioneX As Double, ByVal ParentLinearGauge As LinearGauge2D)
        Try
            If Visible Then
                With DrawStyleText
                    .RecomputeFormatFlags_CreateBrushesAndPens()
                End With
                Dim MetaWidth As Integer = RettangoloRiferimento.Width \ 2
                Dim MetaHeight As Integer = RettangoloRiferimento.Height \ 2
                Dim Centro As Point = New Point(RettangoloRiferimento.X + MetaWidth, RettangoloRiferimento.Y + MetaHeight)
                Dim ShiftX As Integer = (Me.ShiftX * RettangoloRiferimento.Width) \ 200
                Dim ShiftY As Integer = (Me.ShiftY * RettangoloRiferimento.Height) \ 200
                Dim SizeTxt As SizeF = Graphics.MeasureString(Testo_TextLayer, DrawStyleText.Font, Point.Empty, DrawStyleText.StringFormat)
                Dim Posizione As Point = New Point(Centro.X + ShiftX - CInt(SizeTxt.Width / 2), Centro.Y - ShiftY - CInt(SizeTxt.Height / 2))
                If DrawStyleText.ShowBackColor Then
                    Dim MarginX As Integer = 5
                    Dim MarginY As Integer = 5
                    Dim RettangoloSfondo As RectangleF = New RectangleF(Posizione.X - MarginX, Posizione.Y - MarginY, SizeTxt.Width + MarginX + MarginX, SizeTxt.Height + MarginY + MarginY)
                    Graphics.FillRectangle(DrawStyleText.Brush_BackColor, RettangoloSfondo)
                End If
                Graphics.DrawString(Testo_TextLayer, DrawStyleText.Font, DrawStyleText.Brush_Forecolor, Posizione, DrawStyleText.StringFormat)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The icon that identifies this layer type.
    ''' </summary>
    Public Overrides Function Icon_Layer() As Icone
        Return Icone.gText
    End Function

#End Region

#Region " Methods | GeneraNuovoNome | EditLayer "

    ''' <summary>
    ''' Builds a name from the base text "Text" and the layer names in use in MultiGauge.
    ''' </summary>
    Public Overrides Function NewLayerName() As String
        Return GeneraNuovoNome("Text", MultiGauge.NamesOfLayerInUse(), True)
    End Function

    ''' <summary>
    ''' Activates a live properties form, or creates one bound to this layer and the callback, owned
    ''' by OwnerForm.
    ''' </summary>
    Public Overrides Sub EditLayer(ByVal OwnerForm As Form, ByRef TextLayer_RemoteNotificationStatusChanged As HandlerRealTimeInteraction)
        If Me.TextLayerPropertiesForm IsNot Nothing AndAlso Not Me.TextLayerPropertiesForm.IsDisposed Then
            With Me.TextLayerPropertiesForm
                .Activate()
            End With
        Else
            Me.TextLayerPropertiesForm = New TextLayerPropertiesForm()
            With Me.TextLayerPropertiesForm
                .TextLayer = Me
                .TextLayer_RemoteNotificationStatusChanged = TextLayer_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        End If
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Brings the form forward only when it exists, is not disposed and is not minimized.
    ''' </summary>
    Public Overrides Sub ActivateForm()
        If TextLayerPropertiesForm IsNot Nothing AndAlso Not TextLayerPropertiesForm.IsDisposed _
            AndAlso TextLayerPropertiesForm.WindowState <> FormWindowState.Minimized Then TextLayerPropertiesForm.Activate()
    End Sub

#End Region

#Region " RestoreLinksType "

    ''' <summary>
    ''' Must match the links type that Restore casts to.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType() As Type
        Get
            Return GetType(RuntimeLinks_TextLayer)
        End Get
    End Property

#End Region

End Class
''' <summary>
''' Base layer links plus the tree-node list handed to the text draw style in Restore.
''' </summary>
Public Class RuntimeLinks_TextLayer : Inherits RuntimeLinks_LayerGauge

    Sub New(ByVal MultiGauge As MultiGauge,
            ByVal TreeNodesAssociated_LayerGauge As List(Of System.Windows.Forms.TreeNode),
            ByVal TreeNodesAssociated_DrawStyleDrawStyleText As List(Of System.Windows.Forms.TreeNode))

        MyBase.New(MultiGauge, TreeNodesAssociated_LayerGauge)

        Me.TreeNodesAssociated_DrawStyleDrawStyleText = TreeNodesAssociated_DrawStyleDrawStyleText

    End Sub

    Public TreeNodesAssociated_DrawStyleDrawStyleText As List(Of System.Windows.Forms.TreeNode)

End Class
