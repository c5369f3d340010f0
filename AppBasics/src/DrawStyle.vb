' Describes how a grid cell is drawn: its colours and their opacities, border, padding, font and
' text-layout flags. From these it builds GDI+ brushes, a pen and a StringFormat, CSS strings for
' HTML cells, and XML style elements. The plain settings are serialized, while the drawing
' objects, tree node links and editor windows are marked NonSerialized and must be rebuilt at run
' time by RecomputeFormatFlags_CreateBrushesAndPens, which setting StatusChanged to True triggers.
' Colour editing opens a non-modal chooser for each colour; its callbacks write the colour back
' and raise the single stored DrawStyleChanged handler. The rectangle helpers convert between a
' cell's outer box and its content box.
Imports System.Text

<Serializable()> Partial Public Class DrawStyle : Implements IoggettoInteractive : Implements AppBasics.IObjectWithAssociatedTreeNodes

#Region " Stato attuale "

    ''' <summary>
    ''' Not serialized, so it starts as False on a deserialized instance.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    Property StatusChanged() As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
            ' Only True rebuilds the drawing objects; setting False just records the flag and
            ' leaves the current brushes in place.
            If _StatusChanged Then
                RecomputeFormatFlags_CreateBrushesAndPens()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the status flag, this one is serialized and survives a clone or a save.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean
    Property ItsFirstTimeEdit() As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

#End Region

#Region " Dati - cell "

    ''' <summary>
    ''' The alpha channel of these colours is not what gets drawn: the brushes and the
    ''' colour-chooser callbacks replace it with the alpha derived from the matching opacity
    ''' percentage.
    ''' </summary>
    Public Forecolor, BackColor, BorderColor As Color

#End Region

#Region " TreeNodes associati "

    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated_DrawStyle() As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

#End Region

#Region " Dati - formato "

    ''' <summary>
    ''' This and the brushes and pen below are GDI+ objects left out of serialization; they remain
    ''' unset until RecomputeFormatFlags_CreateBrushesAndPens runs.
    ''' </summary>
    <NonSerialized()> Public StringFormat As StringFormat
    Public KeyName_DrawStyle As String
    Public UserName_DrawStyle As String
    ''' <summary>
    ''' A new style has a one-pixel border; the styles that want none say so.
    ''' </summary>
    Public CellBorderSize As Integer = 1
    ''' <summary>
    ''' Must be set before the CSS content, summary or XML methods run, because each of them reads
    ''' its properties directly.
    ''' </summary>
    Public Font As Font
    ''' <summary>
    ''' A new style paints its background unless it is told not to, as the grid's automatic styles
    ''' (white headers on colour, labels and spacers set to False) expect.
    ''' </summary>
    Public ShowBackColor As Boolean = True
    ''' <summary>
    ''' The CSS builder handles NonImpostato, Full, Solido, TreDUp and TreDDown; any other value
    ''' makes it throw.
    ''' </summary>
    Public TypeOfCellBorder As PublicEnumerations.TypeOfCellBorder
    Public CellPaddingTop As Integer
    Public CellPaddingBottom As Integer
    Public CellPaddingLeft As Integer
    Public CellPaddingRight As Integer
    Public Alignment As StringAlignment
    Public LineAlignment As StringAlignment
    Public Trimming As StringTrimming
    Public DirectionVertical As Boolean
    Public NoWrap As Boolean
    Public NoClip As Boolean
    Public FitBlackBox As Boolean
    Public LineLimit As Boolean
    Public NoFontFallback As Boolean
    Public MeasureTrailingSpaces As Boolean
    ''' <summary>
    ''' Opacities are percentages from 0 to 100. The AlphaLevel functions turn them into the 0–255
    ''' alpha that Color.FromArgb accepts, and a value outside that range makes FromArgb throw.
    ''' </summary>
    Public OpacityPercentage_Forecolor As Integer
    Public OpacityPercentage_BackColor As Integer
    Public OpacityPercentage_BorderColor As Integer
    Public Rounded As Boolean
    Public ArcSize As Size

    <NonSerialized()> Public Brush_Forecolor As Brush
    <NonSerialized()> Public Brush_BackColor As Brush
    <NonSerialized()> Public Brush_BorderColor As Brush
    <NonSerialized()> Public Pen_BorderColor As Pen

    ''' <summary>
    ''' One buffer shared by both CSS methods. Each method clears it before use, so a result must be
    ''' taken as the returned string and not read from the buffer later.
    ''' </summary>
    <NonSerialized()> Private Sb As StringBuilder
    <NonSerialized()> Public NameStyleComplete As String
    <NonSerialized()> Public NameStyleContentOnly As String

    ''' <summary>
    ''' Only one handler is kept for all three colour choosers; each EditColoreBase call replaces
    ''' it.
    ''' </summary>
    <NonSerialized()> Private DrawStyleChanged As EventHandler
    ''' <summary>
    ''' Cached chooser windows, one for each colour, so that editing the same colour again brings
    ''' its open window forward instead of opening a second one.
    ''' </summary>
    <NonSerialized()> Private ColorChooserForm_Forecolor As ColorChooserForm
    <NonSerialized()> Private ColorChooserForm_BackColor As ColorChooserForm
    <NonSerialized()> Private ColorChooserForm_BorderColor As ColorChooserForm

#End Region

    Sub New()
        MyBase.New()
    End Sub

#Region " TreeNodes "

    ''' <summary>
    ''' Passes the user-visible style name along so the nodes can be refreshed from it.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, UserName_DrawStyle, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated_DrawStyle, TreeView)
    End Function

    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_DrawStyle(), TreeView)
    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_DrawStyle As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode_DrawStyle
        End With
    End Sub

    Public Function Icon_DrawStyle() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.DrawStyle
    End Function

#End Region

    ''' <summary>
    ''' Disposes the previous StringFormat, then starts from a copy of GenericDefault with all flags
    ''' cleared and ORs in one flag per true setting; for example, NoWrap and LineLimit together
    ''' give NoWrap Or LineLimit.
    ''' </summary>
    Public Sub RecomputeFormatFlags_CreateBrushesAndPens()
        If StringFormat IsNot Nothing Then StringFormat.Dispose()
        StringFormat = New StringFormat(StringFormat.GenericDefault)
        With StringFormat
            .FormatFlags = CType(0, StringFormatFlags)
            If DirectionVertical Then
                .FormatFlags = .FormatFlags Or StringFormatFlags.DirectionVertical
            End If
            If NoWrap Then
                .FormatFlags = .FormatFlags Or StringFormatFlags.NoWrap
            End If
            If NoClip Then
                .FormatFlags = .FormatFlags Or StringFormatFlags.NoClip
            End If
            If FitBlackBox Then
                .FormatFlags = .FormatFlags Or StringFormatFlags.FitBlackBox
            End If
            If LineLimit Then
                .FormatFlags = .FormatFlags Or StringFormatFlags.LineLimit
            End If
            If NoFontFallback Then
                .FormatFlags = .FormatFlags Or StringFormatFlags.NoFontFallback
            End If
            If MeasureTrailingSpaces Then
                .FormatFlags = .FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            End If
            .Alignment = Alignment
            .LineAlignment = LineAlignment
            .Trimming = Trimming
        End With
        ' The old GDI+ objects are disposed before they are replaced, so calling this repeatedly
        ' does not pile up undisposed handles.
        If Brush_Forecolor IsNot Nothing Then Brush_Forecolor.Dispose()
        If Brush_BackColor IsNot Nothing Then Brush_BackColor.Dispose()
        If Brush_BorderColor IsNot Nothing Then Brush_BorderColor.Dispose()
        If Pen_BorderColor IsNot Nothing Then Pen_BorderColor.Dispose()
        ' Color.FromArgb keeps the RGB of the setting and replaces its alpha: at 50% opacity the
        ' alpha is 127.
        Brush_Forecolor = New SolidBrush(Color.FromArgb(AlphaLevel_Forecolor(), Forecolor))
        Brush_BackColor = New SolidBrush(Color.FromArgb(AlphaLevel_BackColor(), BackColor))
        Brush_BorderColor = New SolidBrush(Color.FromArgb(AlphaLevel_BorderColor(), BorderColor))
        ' The pen takes the border colour's own alpha, not the opacity percentage, and has a width
        ' of CellBorderSize.
        Pen_BorderColor = New Pen(BorderColor, CellBorderSize)
    End Sub

    Public Sub Backup_DrawStyle() Implements IoggettoWithBackupRestore.Backup
    End Sub

    ''' <summary>
    ''' Builds a semicolon-separated CSS declaration list for the cell box. The background comes
    ''' first with no leading semicolon, so when ShowBackColor is False the string begins with
    ''' ";border-".
    ''' </summary>
    Public Function CSS_CellProperties() As String
        If Sb Is Nothing Then
            Sb = New StringBuilder
        Else
            Sb.Length = 0
        End If
        With Sb
            If ShowBackColor Then
                .Append("background:" & Procedures_Graphics.HexStringFromColor(BackColor))
            End If
            ' A width of zero or less emits border-style:none and no border colour; so do an unset
            ' type and Full, which the cells and text boxes are drawn with no border for (a new
            ' style has a one-pixel width and no type).
            If CellBorderSize > 0 AndAlso TypeOfCellBorder <> PublicEnumerations.TypeOfCellBorder.NonImpostato _
                AndAlso TypeOfCellBorder <> PublicEnumerations.TypeOfCellBorder.Full Then
                ' With a width of 2 and TreDUp the output is
                ' "border-width:2px;border-style:ridge;border-color:…"; with a width of 1 it
                ' becomes outset and no colour is written.
                .Append(";border-width:" & CellBorderSize & "px")
                Select Case TypeOfCellBorder
                    Case PublicEnumerations.TypeOfCellBorder.Solido
                        .Append(";border-style:solid")
                        .Append(";border-color:" & Procedures_Graphics.HexStringFromColor(BorderColor))
                    Case PublicEnumerations.TypeOfCellBorder.TreDUp
                        If CellBorderSize > 1 Then
                            .Append(";border-style:ridge")
                            .Append(";border-color:" & Procedures_Graphics.HexStringFromColor(BorderColor))
                        Else
                            .Append(";border-style:outset")
                        End If
                    Case PublicEnumerations.TypeOfCellBorder.TreDDown
                        If CellBorderSize > 1 Then
                            .Append(";border-style:groove")
                            .Append(";border-color:" & Procedures_Graphics.HexStringFromColor(BorderColor))
                        Else
                            .Append(";border-style:inset")
                        End If
                    Case Else
                        ' Reached for any border type the conditions above do not cover.
                        Throw New Exception("unexpected event [new type of TypeOfCellBorder]")
                End Select
            Else
                .Append(";border-style:none")
            End If
            ' Padding is always written, in the fixed order top, left, bottom, right.
            .Append(";padding-top:" & CellPaddingTop & "px")
            .Append(";padding-left:" & CellPaddingLeft & "px")
            .Append(";padding-bottom:" & CellPaddingBottom & "px")
            .Append(";padding-right:" & CellPaddingRight & "px")
        End With
        Return Sb.ToString()
    End Function

    ''' <summary>
    ''' Builds the CSS for the text: colour, horizontal and vertical alignment, font family, size,
    ''' and bold or italic only when they apply.
    ''' </summary>
    Public Function CSS_ContentProperties() As String
        If Sb Is Nothing Then
            Sb = New StringBuilder
        Else
            Sb.Length = 0
        End If
        With Sb
            .Append("color:" & Procedures_Graphics.HexStringFromColor(Forecolor))
            Select Case Alignment
                Case StringAlignment.Near
                    .Append(";text-align:left")
                Case StringAlignment.Center
                    .Append(";text-align:center")
                Case StringAlignment.Far
                    .Append(";text-align:right")
            End Select
            Select Case LineAlignment
                Case StringAlignment.Near
                    .Append(";vertical-align:top")
                Case StringAlignment.Center
                    .Append(";vertical-align:middle")
                Case StringAlignment.Far
                    .Append(";vertical-align:bottom")
            End Select
            .Append(";font-family:""" & Font.FontFamily.Name & """")
            ' The font's Size is emitted as a px value whatever GraphicsUnit the font uses.
            .Append(";font-size:" & Font.Size & "px")
            If Font.Bold Then
                .Append(";font-weight:bold")
            End If
            If Font.Italic Then
                .Append(";font-style:italic")
            End If
        End With
        Return Sb.ToString()
    End Function

    Public Function AlphaLevel_Forecolor() As Integer
        ' Integer division truncates: 50 gives 50*255\100 = 127, 100 gives 255 and 0 gives 0.
        Return OpacityPercentage_Forecolor * 255 \ 100
    End Function

    Public Function AlphaLevel_BackColor() As Integer
        Return OpacityPercentage_BackColor * 255 \ 100
    End Function

    Public Function AlphaLevel_BorderColor() As Integer
        Return OpacityPercentage_BorderColor * 255 \ 100
    End Function

    ''' <summary>
    ''' Backs up the state, then makes a copy through an in-memory clone and returns Nothing if that
    ''' fails. A colour argument equal to Color.Empty keeps the copied value. The copy is then
    ''' restored with links that carry no tree node list, so it is not attached to this style's
    ''' nodes.
    ''' </summary>
    Public Function CreateCloneSetColors(ByVal MessagingSystem As MessagingSystem, ByVal ForeColor As Color, ByVal BackColor As Color) As DrawStyle
        Backup_DrawStyle()
        Dim Copy As DrawStyle = CType(Procedures_Reflection.CloneObjectInMemoryB(Me), DrawStyle)
        If Copy Is Nothing Then
            Return Nothing
        End If
        If Not ForeColor.IsEmpty Then
            Copy.Forecolor = ForeColor
        End If
        If Not BackColor.IsEmpty Then
            Copy.BackColor = BackColor
        End If
        Copy.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(Nothing))
        Return Copy
    End Function

    ''' <summary>
    ''' Opens a non-modal FontPicker bound to this style and hands it the callback used to report
    ''' status changes.
    ''' </summary>
    Public Function EditFont(ByVal OwnerForm As Form, ByVal DrawStyle_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction) As Boolean
        Dim Picker As New FontPicker
        With Picker
            .DrawStyle = Me
            .DrawStyle_RemoteNotificationStatusChanged = DrawStyle_RemoteNotificationStatusChanged
            .Owner = OwnerForm
            .Show()
        End With
    End Function

    ''' <summary>
    ''' Starts from the user name; the border type line appears only for Solido, TreDDown and
    ''' TreDUp.
    ''' </summary>
    Public Function CreateSummaryString() As String
        Dim Summary As New StringBuilder(UserName_DrawStyle)
        With Summary
            .Append(vbCrLf & "Forecolor: " & Procedures_Application.ColorDescription(Forecolor))
            .Append(vbCrLf & "BackColor: " & Procedures_Application.ColorDescription(BackColor))
            .Append(vbCrLf & "Border Color: " & Procedures_Application.ColorDescription(BorderColor))
            .Append(vbCrLf & "Border width: " & CellBorderSize)
            Select Case TypeOfCellBorder
                Case PublicEnumerations.TypeOfCellBorder.Solido
                    .Append(vbCrLf & "Border type: solid")
                Case PublicEnumerations.TypeOfCellBorder.TreDDown
                    .Append(vbCrLf & "Border type: 3d down")
                Case PublicEnumerations.TypeOfCellBorder.TreDUp
                    .Append(vbCrLf & "Border type: 3d up")
            End Select
            .Append(vbCrLf & "Font: " & Procedures_Application.FontDescription(Font))
            .Append(vbCrLf & "Cell Padding Left: " & CellPaddingLeft)
            .Append(vbCrLf & "Cell Padding Right: " & CellPaddingRight)
            .Append(vbCrLf & "Cell Padding Top: " & CellPaddingTop)
            .Append(vbCrLf & "Cell Padding Bottom: " & CellPaddingBottom)
            Return .ToString()
        End With
    End Function

    ''' <summary>
    ''' Appends to the caller's builder without clearing it: a Font element carrying name, size,
    ''' colour and, only when set, Bold, then an Interior element with the back colour and a solid
    ''' pattern, each on its own line indented three spaces.
    ''' </summary>
    Public Sub ConvertDrawStyleInXMLStyleProperties(ByVal Sb As StringBuilder)
        With Sb
            .Append(vbCrLf & "   <")
            .Append("Font")
            .Append(" ss:FontName=""" & Font.Name & """")
            .Append(" ss:Size=""" & Font.Size & """")
            .Append(" ss:Color=""" & Procedures_Graphics.HexStringFromColor(Forecolor) & """")
            If Font.Bold Then
                Sb.Append(" ss:Bold=""1""")
            End If
            .Append("/>")
            .Append(vbCrLf & "   <")
            .Append("Interior")
            .Append(" ss:Color=""" & Procedures_Graphics.HexStringFromColor(BackColor) & """")
            .Append(" ss:Pattern=""Solid""")
            .Append("/>")
        End With
    End Sub

    ''' <summary>
    ''' The chooser opens with the colour forced to full opacity, so the user picks only the RGB;
    ''' the callback puts the opacity back.
    ''' </summary>
    Public Sub EditColoreBase(ByVal OwnerForm As Form, ByVal ColorSelectedForEdit As PublicEnumerations.ColorSelectedForEdit, ByVal DrawStyleChanged As EventHandler)
        Me.DrawStyleChanged = DrawStyleChanged
        Dim Chooser As ColorChooserForm = Nothing
        Dim ColorBase As Color
        Select Case ColorSelectedForEdit
            Case PublicEnumerations.ColorSelectedForEdit.Forecolor
                ColorBase = Color.FromArgb(255, Forecolor)
                Chooser = ColorChooserForm_Forecolor
            Case PublicEnumerations.ColorSelectedForEdit.BackColor
                ColorBase = Color.FromArgb(255, BackColor)
                Chooser = ColorChooserForm_BackColor
            Case PublicEnumerations.ColorSelectedForEdit.BorderColor
                ColorBase = Color.FromArgb(255, BorderColor)
                Chooser = ColorChooserForm_BorderColor
            Case Else
                Throw New Exception("unexpected event [new type of ColorSelectedForEdit]")
        End Select
        ' A window that is missing or was closed, and therefore disposed, is replaced by a new
        ' one. It gets cached, has its caption tagged with the colour it edits, and has its
        ' callback wired before it is shown.
        If Chooser Is Nothing OrElse Chooser.IsDisposed Then
            Chooser = New ColorChooserForm
            Select Case ColorSelectedForEdit
                Case PublicEnumerations.ColorSelectedForEdit.Forecolor
                    If ColorChooserForm_Forecolor Is Nothing OrElse ColorChooserForm_Forecolor.IsDisposed Then
                        ColorChooserForm_Forecolor = Chooser
                    End If
                    With Chooser
                        .Text = .Text & " [fg]"
                    End With
                    Chooser.ColorChanged = New EventHandler(AddressOf ColorChanged_fg)
                Case PublicEnumerations.ColorSelectedForEdit.BackColor
                    If ColorChooserForm_BackColor Is Nothing OrElse ColorChooserForm_BackColor.IsDisposed Then
                        ColorChooserForm_BackColor = Chooser
                    End If
                    With Chooser
                        .Text = .Text & " [bg]"
                    End With
                    Chooser.ColorChanged = New EventHandler(AddressOf ColorChanged_bg)
                Case PublicEnumerations.ColorSelectedForEdit.BorderColor
                    If ColorChooserForm_BorderColor Is Nothing OrElse ColorChooserForm_BorderColor.IsDisposed Then
                        ColorChooserForm_BorderColor = Chooser
                    End If
                    With Chooser
                        .Text = .Text & " [border]"
                    End With
                    Chooser.ColorChanged = New EventHandler(AddressOf ColorChanged_b)
                Case Else
                    Throw New Exception("unexpected event [new type of ColorSelectedForEdit]")
            End Select
            With Chooser
                .ImpostaColore(ColorBase, True)
                .Owner = OwnerForm
                .Show()
            End With
        Else
            With Chooser
                ' An open chooser for this colour is only brought to the front; its callback and
                ' starting colour stay as they are.
                .Activate()
            End With
        End If
    End Sub

    Public Sub ColorChanged_fg(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender is the chosen Color. It takes the alpha from the current opacity, so at 50%
        ' the stored colour gets alpha 127.
        Dim NewColor As Color = Color.FromArgb(AlphaLevel_Forecolor(), CType(sender, Color))
        Forecolor = NewColor
        ' Only the colour field changes here; the brushes keep the old colour until
        ' RecomputeFormatFlags_CreateBrushesAndPens runs again.
        DrawStyleChanged.Invoke(NewColor, EventArgs.Empty)
    End Sub

    Public Sub ColorChanged_bg(ByVal sender As Object, ByVal e As EventArgs)
        Dim NewColor As Color = Color.FromArgb(AlphaLevel_BackColor(), CType(sender, Color))
        BackColor = NewColor
        DrawStyleChanged.Invoke(NewColor, EventArgs.Empty)
    End Sub

    Public Sub ColorChanged_b(ByVal sender As Object, ByVal e As EventArgs)
        Dim NewColor As Color = Color.FromArgb(AlphaLevel_BorderColor(), CType(sender, Color))
        BorderColor = NewColor
        DrawStyleChanged.Invoke(NewColor, EventArgs.Empty)
    End Sub

#Region " Rettangoli "

    Public Function ContentsContainerDaContainerWithBorders(ByRef RettangoloConBordo As Rectangle) As Rectangle
        ' Subtracts the border on both sides plus the paddings: with border 1, padding left 2,
        ' right 3, top 4, bottom 5, the box (10,20,100,50) gives (13,25,93,39).
        Dim Result As New Rectangle(RettangoloConBordo.Left + CellBorderSize + CellPaddingLeft, RettangoloConBordo.Top + CellBorderSize + CellPaddingTop, RettangoloConBordo.Width - CellBorderSize - CellPaddingLeft - CellPaddingRight - CellBorderSize, RettangoloConBordo.Height - CellBorderSize - CellPaddingTop - CellPaddingBottom - CellBorderSize)
        Return Result
    End Function

    Public Function ContainerWithBordersDaContentsContainer(ByRef ContentsContainer As Rectangle) As Rectangle
        ' Exact inverse of the function above: (13,25,93,39) with the same settings gives back
        ' (10,20,100,50).
        Dim Result As New Rectangle(ContentsContainer.Left - CellBorderSize - CellPaddingLeft, ContentsContainer.Top - CellBorderSize - CellPaddingTop, ContentsContainer.Width + CellBorderSize + CellPaddingLeft + CellPaddingRight + CellBorderSize, ContentsContainer.Height + CellBorderSize + CellPaddingTop + CellPaddingBottom + CellBorderSize)
        Return Result
    End Function

    Public Function RettangoloDIV_DaContentsContainer(ByRef ContentsContainer As Rectangle) As Rectangle
        ' Moves the origin out like the outer box, but the width adds the two borders, the
        ' paddings and 4 extra pixels, and the height stays the content height.
        Dim Result As New Rectangle(ContentsContainer.Left - CellBorderSize - CellPaddingLeft, ContentsContainer.Top - CellBorderSize - CellPaddingTop, ContentsContainer.Width + CellPaddingLeft + CellPaddingRight + CellBorderSize + CellBorderSize + 4, ContentsContainer.Height)
        Return Result
    End Function

    Public Function RettangoloTD_DaContentsContainer(ByRef ContentsContainer As Rectangle) As Rectangle
        ' Moves only the origin out by the border and padding; the size stays that of the content.
        Dim Result As New Rectangle(ContentsContainer.Left - CellBorderSize - CellPaddingLeft, ContentsContainer.Top - CellBorderSize - CellPaddingTop, ContentsContainer.Width, ContentsContainer.Height)
        Return Result
    End Function

#End Region

    Public ReadOnly Property RestoreLinksType() As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            ' Tells the backup and restore mechanism which links type to build when it restores
            ' this style.
            Return GetType(RuntimeLinks_DrawStyle)
        End Get
    End Property

End Class

Public Class RuntimeLinks_DrawStyle

    ' NB: include solo quei dati che sono salvati solo nella MemoryStream e quindi da ricollegare dopo il Deserialize
    Public TreeNodesAssociated_DrawStyle As List(Of TreeNode)
    ''' <summary>
    ''' CreateCloneSetColors passes Nothing here, so a restored copy receives no tree node list.
    ''' </summary>
    Public Sub New(ByVal TreeNodesAssociated_DrawStyle As List(Of TreeNode))
        Me.TreeNodesAssociated_DrawStyle = TreeNodesAssociated_DrawStyle
    End Sub
End Class
