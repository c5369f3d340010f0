Imports AppBasics

Partial Public Class LinearGauge2D

    ''' <summary>
    ''' Base defaults plus a silver container style.
    ''' </summary>
    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
        DrawStyle_Containers = New DrawStyle
        With DrawStyle_Containers
            .BackColor = Color.Silver
            .Forecolor = Color.DimGray
            .OpacityPercentage_Forecolor = 100
            .OpacityPercentage_BackColor = 100
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    ''' <summary>
    ''' Lays the visible scales side by side, one slot each in Layers order, inside the margins.
    ''' Width_Item is WidthPerc_Item percent of a slot, the container WidthPerc_Container percent
    ''' of the item and the meter WidthPerc_Meter percent of the container. Top and Base leave half
    ''' a number above and below the columns, and Base also leaves room for the automatic texts
    ''' (MaxSize plus SharedAutomaticTextDistance) when they are shown. The layers are then drawn
    ''' from last to first, like the needle gauge, each scale at the middle of its slot and every
    ''' other layer at the middle of the gauge.
    ''' </summary>
    Public Overrides Sub DrawChart(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle)
        If MultiGauge.Layers Is Nothing Then Exit Sub
        Dim R As Rectangle = RettangoloDisegnoDaRettangoloRiferimento(RettangoloRiferimento)

        Dim ScaleVisibili As New List(Of ScalaGraduata)
        For Each Layer As LayerGauge In MultiGauge.Layers
            If Layer.Visible AndAlso TypeOf Layer Is ScalaGraduata Then ScaleVisibili.Add(DirectCast(Layer, ScalaGraduata))
        Next

        Dim LarghezzaSlot As Double = R.Width / Math.Max(1, ScaleVisibili.Count)
        Width_Item = LarghezzaSlot * WidthPerc_Item / 100
        Width_Container = Width_Item * WidthPerc_Container / 100
        Width_Meter = Width_Container * WidthPerc_Meter / 100
        AlphaLevel_KPI = Math.Max(0, Math.Min(255, Opacity_KPI * 255 \ 100))

        MaxSize = SizeF.Empty
        Dim MezzoNumero As Single = 0
        For Each Scala As ScalaGraduata In ScaleVisibili
            If DisplayAutomaticTextLayers AndAlso Scala.AutomaticTextLayer IsNot Nothing AndAlso Scala.AutomaticTextLayer.Visible Then
                Dim SizeTxt As SizeF = Scala.AutomaticTextLayer.SizeStringa(Graphics)
                MaxSize = New SizeF(Math.Max(MaxSize.Width, SizeTxt.Width), Math.Max(MaxSize.Height, SizeTxt.Height))
            End If
            If Scala.ScaleRuler_Primary.Numbers_Show Then MezzoNumero = Math.Max(MezzoNumero, Scala.ScaleRuler_Primary.DrawStyleNumbers.Font.GetHeight(Graphics) / 2)
        Next
        Top = R.Top + CInt(Math.Ceiling(MezzoNumero))
        Base = R.Bottom - CInt(Math.Ceiling(MezzoNumero))
        If DisplayAutomaticTextLayers AndAlso MaxSize.Height > 0 Then Base -= CInt(Math.Ceiling(MaxSize.Height)) + SharedAutomaticTextDistance

        For Counter As Integer = MultiGauge.Layers.Count - 1 To 0 Step -1
            Dim Layer As LayerGauge = MultiGauge.Layers(Counter)
            Dim PosizioneX As Double
            Dim IndiceScala As Integer = If(TypeOf Layer Is ScalaGraduata, ScaleVisibili.IndexOf(DirectCast(Layer, ScalaGraduata)), -1)
            If IndiceScala >= 0 Then
                PosizioneX = R.X + LarghezzaSlot * (IndiceScala + 0.5)
            Else
                PosizioneX = R.X + R.Width / 2
            End If
            Layer.DisegnaLayer_Linear(Graphics, RettangoloRiferimento, PosizioneX, Me)
        Next
    End Sub

End Class
