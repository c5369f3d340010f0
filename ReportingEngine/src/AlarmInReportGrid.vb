' Represents one alarm on a report grid by pairing a condition and an effect through their key
' names, resolving both at call time from the owning grid's preference collections.
' ReportGridVisual is not serialized, so Restore must reattach it and the tree nodes from a
' RuntimeLinks_AlarmInReportGrid before any lookup, tree rendering or image preparation, because
' all of these read through it. Tree-view calls are handed to TreeProcedures, and the alarm's node
' gets one child for the condition and one for the effect. EditAlarm opens the condition editor
' form, and PrepareAlertImage builds a size-capped copy of the effect image and records whether it
' uses alpha transparency.
Imports System.ComponentModel
Imports System.Windows.Forms

Imports AppBasics

''' <summary>
''' Fields marked NonSerialized here (grid, editor form, status flag, work image, tree nodes) come
''' back empty after deserialization and are refilled only by Restore or by calling the method that
''' computes them.
''' </summary>
<Serializable()> _
Public Class AlarmInReportGrid
    Implements IoggettoWithBackupRestore, IObjectWithAssociatedTreeNodes
        Implements AppBasics.IObjectWithFunctionForGridKeyName _
                    , AppBasics.IObjectWithAlarmEffectKeyName

    ''' <summary>
    ''' Every FunctionForGrid and AlarmEffect lookup goes through this grid's preferences, so a
    ''' lookup made before Restore sets this field has no grid to read.
    ''' </summary>
    <NonSerialized()> Public ReportGridVisual As ReportGridVisual

    Public UserName_AlarmInReportGrid As String
    Public KeyName_AlarmInReportGrid As String

    ''' <summary>
    ''' Kept so that EditAlarm can bring an already open editor forward instead of creating a second
    ''' one.
    ''' </summary>
    <NonSerialized()> Public ConditionalFormatDefinerForm As ConditionalFormatDefinerForm

    ' NB : attuata per lasciare aperto il file prima di fare post operation che lo sbianchino
    ' Utilizzato sia nella gestione del SaveRequired sia nella futura coda di notifiche post salvataggio
    <NonSerialized()> Public StatusChanged As Boolean

#Region "Proprietà relative alla grafica"
    ' Variabili popolate alla definizione dell'Effect di allarme
    <NonSerialized()> Public WorkImgPossibyResampled As Bitmap
    ''' <summary>
    ''' Set only by PrepareAlertImage, from the bitmap it has just built.
    ''' </summary>
    <NonSerialized()> Public ImgUsaAlphaTransparency As Boolean
#End Region

#Region "Proprietà relative al TreeView"
    <NonSerialized()> Private _TreeNodesAssociated As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode)

    Public Property TreeNodesAssociated() As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
    ''' <summary>
    ''' The alarm's UserName is passed as the text for the refreshed nodes.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Me.UserName_AlarmInReportGrid, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, PublicEnumerations.Icone.AlarmInReportGrid, TreeView)
    End Sub
    Public Function Icon_AlarmInReportGrid() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.AlarmInReportGrid
    End Function
    ''' <summary>
    ''' Rebuilds the children from scratch, so calling it again replaces the previous condition and
    ''' effect nodes instead of adding more.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNodeAlarm As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNodeAlarm
            .Nodes.Clear()
            Dim TreeNode_FunctionForGrid As New TreeNode
            With TreeNode_FunctionForGrid
                ' Inside the With, FunctionForGrid() is evaluated only once, so the name, icon and
                ' children all come from the same resolved object.
                If Me.FunctionForGrid IsNot Nothing Then
                    With Me.FunctionForGrid
                        TreeNode_FunctionForGrid.Text = "Condition: " + .UserName_FunctionForGrid
                        .SetOnTreeNode(TreeNode_FunctionForGrid, TreeView)
                        .CreaRappresentazioneMembriSuTreeNode(TreeNode_FunctionForGrid, TreeView)
                    End With
                Else
                    ' Shown when the key is unset or no longer found in the grid's collection; the
                    ' Doubt icon marks the missing link.
                    .Text = "Condition: " + "Nothing"
                    AppBasics.Procedures_Application.ImpostaIconaNodo(TreeNode_FunctionForGrid, AppBasics.PublicEnumerations.Icone.Doubt)
                End If
            End With
            Dim TreeNode_AlarmEffect As New TreeNode
            With TreeNode_AlarmEffect
                With TreeNode_AlarmEffect
                    If Me.AlarmEffect IsNot Nothing Then
                        With Me.AlarmEffect
                            TreeNode_AlarmEffect.Text = "Effect: " + .UserName_AlarmEffect
                            .SetOnTreeNode(TreeNode_AlarmEffect, TreeView)
                            .CreaRappresentazioneMembriSuTreeNode(TreeNode_AlarmEffect, TreeView)
                        End With
                    Else
                        .Text = "Effect: " + "Nothing"
                        AppBasics.Procedures_Application.ImpostaIconaNodo(TreeNode_AlarmEffect, AppBasics.PublicEnumerations.Icone.Doubt)
                    End If
                End With
            End With
            ' The condition child always comes first and the effect child second, whether or not
            ' either target resolved.
            .Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode_FunctionForGrid, TreeNode_AlarmEffect})
        End With ' TreeNode_AlarmInReportGrid
    End Sub
#End Region

    ''' <summary>
    ''' Only these key names are stored with the alarm; the objects they name are looked up on each
    ''' call, so a removed or renamed entry resolves to Nothing.
    ''' </summary>
    Public Property FunctionForGridKeyName() As String Implements IObjectWithFunctionForGridKeyName.FunctionForGridKeyName
    Public Property AlarmEffectKeyName() As String Implements IObjectWithAlarmEffectKeyName.AlarmEffectKeyName

    ''' <summary>
    ''' Returns Nothing when the key is unset or absent from the grid's FunctionForGridCollection;
    ''' the ContainsKey check keeps a missing key from reaching Item.
    ''' </summary>
    Public Function FunctionForGrid() As FunctionForGrid
        If FunctionForGridKeyName IsNot Nothing Then
            If Me.ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.ContainsKey(FunctionForGridKeyName) Then
                Return Me.ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Item(FunctionForGridKeyName)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup as FunctionForGrid but against AlarmEffectCollection, with the same Nothing
    ''' result for an unset or unknown key.
    ''' </summary>
    Public Function AlarmEffect() As AlarmEffect
        If AlarmEffectKeyName IsNot Nothing Then
            If Me.ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.ContainsKey(AlarmEffectKeyName) Then
                Return Me.ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.Item(AlarmEffectKeyName)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' One condition editor per alarm: reused while it is open, made again once closed.
    ''' </summary>
    Public Sub EditAlarm(ByVal OwnerForm As Form, ByVal AlarmInReportGrid_RemoteNotificationStatusChanged As EventHandler)
        If ConditionalFormatDefinerForm Is Nothing OrElse ConditionalFormatDefinerForm.IsDisposed Then
            ConditionalFormatDefinerForm = New ConditionalFormatDefinerForm
            With ConditionalFormatDefinerForm
                .AlarmInReportGrid = Me
                ' The handler is stored on the form rather than called here, so the form can
                ' report its own status changes back to the caller.
                .AlarmInReportGrid_RemoteNotificationStatusChanged = AlarmInReportGrid_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            ConditionalFormatDefinerForm.Activate()
        End If
        ' Processes pending window messages so the newly shown or activated form is drawn before
        ' control returns.
        Application.DoEvents()
    End Sub

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub

    ''' <summary>
    ''' The links object must be a RuntimeLinks_AlarmInReportGrid, the type given by
    ''' RestoreLinksType; any other type makes the CType fail.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        Dim RuntimeLinks_AlarmInReportGrid As RuntimeLinks_AlarmInReportGrid = CType(RuntimeLinks, RuntimeLinks_AlarmInReportGrid)
        With RuntimeLinks_AlarmInReportGrid
            Me.ReportGridVisual = .ReportGridVisual
            TreeNodesAssociated = .TreeNodesAssociated_AlarmInReportGrid
        End With
    End Sub

    ''' <summary>
    ''' Reads the image from AlarmEffect, so the effect key must resolve and the grid must be
    ''' restored before this is called.
    ''' </summary>
    Public Sub PrepareAlertImage()
        ' Crea la versione ridimensionata
        ' Pericolosa se viene fatta sistematicamente da ogni report grid
        ' Genera livelli di trasparenza non corretti e comunque lenta al rendering
        ' Bene invece utilizzarla come base per crearci una versione img ad hoc nella pagina web
        '
        ' L'immagine è presente ed è stato scelto di aggiornarla, lo abilita
        Dim ImageProperties As ImageProperties = AlarmEffect.ImageProperties
        With ImageProperties
            ' With no original image the method returns early and leaves WorkImgPossibyResampled
            ' and the alpha flag as they were.
            If .ImmagineOriginale Is Nothing Then Exit Sub
            ' Stabilisce le nuove dimensioni, evitando l'ingrandimento e quindi preservando un rendering migliore
            Dim OldNewSize As New Size(.ImmagineOriginale.Size.Width, .ImmagineOriginale.Size.Height)
            ' Each axis is capped on its own at the smaller of original and target size, so the
            ' image is only ever shrunk; an original of 400x100 with a target of 128x128 gives
            ' 128x100.
            Dim WorkImgDimensions As New Size(Math.Min(OldNewSize.Width, ImageProperties.SizeImmagineRidimensionata.Width) _
                                   , Math.Min(ImageProperties.ImmagineOriginale.Size.Height, ImageProperties.SizeImmagineRidimensionata.Height))

            ' Crea la base della img di lavoro
            WorkImgPossibyResampled = New Bitmap(WorkImgDimensions.Width, WorkImgDimensions.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
            ' Crea il grafico partendo dalla nuova base di lavoro su cui rigenerare l'immagine ridimensionata
            Dim GraphicImage As Graphics = Graphics.FromImage(WorkImgPossibyResampled)
            With GraphicImage
                ' The whole source rectangle is drawn into the work rectangle, so GDI+ does the
                ' scaling in a single pass.
                .DrawImage(ImageProperties.ImmagineOriginale _
                          , New Rectangle(New Point(0, 0), WorkImgDimensions) _
                          , New Rectangle(0, 0, ImageProperties.ImmagineOriginale.Size.Width, ImageProperties.ImmagineOriginale.Size.Height) _
                          , System.Drawing.GraphicsUnit.Pixel)
                ' Only the Graphics is disposed; the bitmap it drew into stays in
                ' WorkImgPossibyResampled.
                GraphicImage.Dispose()
                ' Worked out on the resampled bitmap rather than the original, so it matches what
                ' will actually be drawn.
                ImgUsaAlphaTransparency = GDIRoutines.GDIRoutines.ImageUsesAlphaTransparency(WorkImgPossibyResampled, True)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Tells the caller which links type to build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_AlarmInReportGrid)
        End Get
    End Property

End Class
