' Builds a horizontal "meter" bitmap for an image: the resized image is repeated a number of times
' proportional to where a value falls between Min and Max, and a last partial copy is cropped from
' the left part of the source. The source image, the size of one symbol cell and the output
' quality are held as public fields. Restore_ImageProperties repairs the quality setting. The
' tree-node members pass their work to TreeProcedures, and the node list is kept out of
' serialization.
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

<Serializable()> Public Class ImageProperties
    Implements IObjectWithAssociatedTreeNodes
    Public Name_ImageFileAssociatedWithImageProperties As String
    ''' <summary>
    ''' Source image scaled into every symbol cell; MakeMeterImg reads its width and height, so it
    ''' must be set before a meter is drawn.
    ''' </summary>
    Public ImmagineOriginale As Image
    ''' <summary>
    ''' Size of one symbol cell in the meter; its width times the symbol count gives the bitmap
    ''' width, and a width of 0 skips the Mono width cap below.
    ''' </summary>
    Public SizeImmagineRidimensionata As Size
    Public MaintainProportions As Boolean = True
    Public NomeFile As String
    Public ImgUsaAlphaTransparency As Boolean
    ''' <summary>
    ''' Starts at 100, and Restore_ImageProperties puts any value of 0 or less back to 100.
    ''' </summary>
    Public QualityForWebOutput As Long = 100

    ''' <summary>
    ''' NonSerialized, so it comes back False after deserialization.
    ''' </summary>
    <NonSerialized()> Public StatusChanged As Boolean


    Public Sub Backup_ImageProperties()

    End Sub

    ''' <summary>
    ''' Repairs only QualityForWebOutput; every other field is left as it is.
    ''' </summary>
    Public Sub Restore_ImageProperties()
        If QualityForWebOutput <= 0 Then
            QualityForWebOutput = 100
        End If
    End Sub

    'Trovo proporzionalità della nuova dimensione dell'immagine rispetto all'originale come insieme min e max di metrici
    Public Function MakeMeterImg(MessagingSystem As MessagingSystem, _
                                      Valore As Double, Min As Double, Max As Double, _
                                      MinNumSymbols As Integer, MaxNumSymbols As Integer, _
                                      TipoTroncamentoMeter As PublicEnumerations.TipoTroncamentoMeter) As Bitmap

        ' Position of Valore in the range, not clamped: Valore 7.5 with Min 0 and Max 10 gives
        ' 0.75, values above Max give more than 1, and values below Min give a negative number.
        Dim NumMetrici As Double = (Valore - Min) / (Max - Min)
        ' Max equal to Min divides by zero and gives Infinity, or NaN when Valore also equals Min;
        ' either case falls back to 0, which draws MinNumSymbols symbols.
        If Double.IsInfinity(NumMetrici) Or Double.IsNaN(NumMetrici) Then
            NumMetrici = 0
        End If

        Dim NumMetriciIntero As Integer
        Dim TuttoNumerosi As Double
        ' Interpolates the symbol count: with 0.75, MinNumSymbols 2 and MaxNumSymbols 12 this
        ' gives 2 + 10 * 0.75 = 9.5; a negative result from a value below Min is raised to 0.
        TuttoNumerosi = Math.Max(0, MinNumSymbols + (MaxNumSymbols - MinNumSymbols) * NumMetrici)
        ' Under Mono the image is drawn through cairo, which aborts the program on an image over
        ' 32767 pixels wide: a value far above Max gets the symbols that width holds (no cell is
        ' wider than a page anyway).
        If SizeImmagineRidimensionata.Width > 0 Then TuttoNumerosi = Math.Min(TuttoNumerosi, 32767 \ SizeImmagineRidimensionata.Width)
        ' Whole symbols are 9 in the example, leaving a fraction of 0.5 for the partial symbol.
        NumMetriciIntero = Math.Floor(TuttoNumerosi)

        Dim RestoMetricoDecimale As Double
        RestoMetricoDecimale = TuttoNumerosi - NumMetriciIntero

        ' Esatto keeps the exact fraction. HalfSymbol turns it into 0 or 0.5. Symbol turns it into
        ' 0 or 1, so a fraction of 0.7 becomes 0.5 and 1 respectively. A value of 1 still goes
        ' through the partial branch below, at full cell width.
        Select Case TipoTroncamentoMeter
            Case PublicEnumerations.TipoTroncamentoMeter.Esatto
                'NOP
            Case PublicEnumerations.TipoTroncamentoMeter.HalfSymbol
                If RestoMetricoDecimale >= 0.5 Then
                    RestoMetricoDecimale = 0.5
                Else
                    RestoMetricoDecimale = 0
                End If

            Case PublicEnumerations.TipoTroncamentoMeter.Symbol
                If RestoMetricoDecimale >= 0.5 Then
                    RestoMetricoDecimale = 1
                Else
                    RestoMetricoDecimale = 0
                End If
        End Select

        ' The same fraction sets both the crop width in the source and the drawn width in the
        ' output: a 40-pixel source with 0.5 crops 20 pixels, and a 16-pixel cell gets 8, so the
        ' total is 16 * 9 + 8 = 152.
        Dim LarghezzaOriginaleParzialeDecimale As Integer = ImmagineOriginale.Width * RestoMetricoDecimale
        Dim LarghezzaParzialeDecimale As Integer = SizeImmagineRidimensionata.Width * RestoMetricoDecimale
        Dim LarghezzaTotale As Integer = SizeImmagineRidimensionata.Width * NumMetriciIntero + LarghezzaParzialeDecimale

        Dim BitmapRidimensionato As Bitmap = Nothing
        'Disegno Immagine Ridimensionata
        If LarghezzaTotale > 0 Then
            BitmapRidimensionato = New Bitmap(LarghezzaTotale, SizeImmagineRidimensionata.Height, PixelFormat.Format32bppPArgb)
            Dim GraphicsRidimensionato As Graphics
            GraphicsRidimensionato = Graphics.FromImage(BitmapRidimensionato)
            With GraphicsRidimensionato
                .SmoothingMode = SmoothingMode.HighQuality
                ' SourceCopy writes source pixels, alpha included, straight into the premultiplied
                ' bitmap instead of blending them with the empty background.
                .CompositingMode = CompositingMode.SourceCopy
                .InterpolationMode = InterpolationMode.HighQualityBicubic
            End With


            'Disegno parti con dimensioni intere
            If NumMetriciIntero > 0 Then
                Dim IndicePartePosizionale As Integer = 0
                For I As Integer = 0 To NumMetriciIntero - 1
                    GraphicsRidimensionato.DrawImage(ImmagineOriginale, _
                                                     New Rectangle(IndicePartePosizionale * SizeImmagineRidimensionata.Width, 0, _
                                                                SizeImmagineRidimensionata.Width, SizeImmagineRidimensionata.Height), _
                                                     New Rectangle(0, 0, _
                                                                ImmagineOriginale.Width, ImmagineOriginale.Height), _
                                                                GraphicsUnit.Pixel)

                    IndicePartePosizionale += 1
                Next
            End If


            'Disegno parte con dimensioni decimali
            If LarghezzaParzialeDecimale > 0 Then
                ' The partial symbol is placed right after the last whole one. It takes only the
                ' left part of the source, so it is cut off rather than squeezed.
                GraphicsRidimensionato.DrawImage(ImmagineOriginale, _
                                                 New Rectangle(NumMetriciIntero * SizeImmagineRidimensionata.Width, 0, _
                                                            LarghezzaParzialeDecimale, SizeImmagineRidimensionata.Height), _
                                                 New Rectangle(0, 0, _
                                                            LarghezzaOriginaleParzialeDecimale, ImmagineOriginale.Height), _
                                                            GraphicsUnit.Pixel)

            End If

            ' Only the Graphics object is disposed here; the bitmap goes to the caller, who then
            ' owns it.
            GraphicsRidimensionato.Dispose()

        End If
        Return BitmapRidimensionato
    End Function

#Region "Gestione TreeNodesAssociated"

    ''' <summary>
    ''' NonSerialized, so the node list is Nothing after deserialization until it is set again.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)

    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        ' Passes the associated file name to TreeProcedures together with the flag that says
        ' whether to represent members.
        TreeProcedures.RefreshAllTreeNodes(Me, Name_ImageFileAssociatedWithImageProperties, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        ' Finds, among TreeNodesAssociated, the node that belongs to the given TreeView.
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode_ImageProperties(TreeNodeTarget As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        ' The icon value comes from Icon_ImageProperties, which is evaluated when this call is
        ' made.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_ImageProperties, TreeView)
    End Sub

    Sub CreaRappresentazioneMembriSuTreeNode_ImageProperties(TreeNode_ImageProperties As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        Dim TN_ImageProperties As TreeNode = TreeNode_ImageProperties

    End Sub

    Function Icon_ImageProperties() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.ImageProperties
    End Function
#End Region
End Class
