' Keeps every drawing style a report grid uses: a fixed set of automatic styles with one per cell
' role, a sorted set of user styles, a style for bulk changes, and the spacing between cell
' blocks. The constructor fills the automatic set through LoadAutomaticStyles and then builds the
' role-to-style map with AssociaStiliAutomaticiConRuoliCelle. After deserialization, Restore must
' run before use, because the back reference to ReportGridVisual, the role map and the spacing
' counts are not stored. Backup and Restore pass the work down to each style collection.
' NuovoStileUtente and RemoveStyleAnywhere add and delete user styles, and deleting also clears
' every field and alarm reference to the deleted key.
Imports AppBasics
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

''' <summary>
''' Fields without NonSerialized are kept in the stored state. The NonSerialized ones come back
''' empty and must be rebuilt by Restore before the styles are drawn or looked up by role.
''' </summary>
<Serializable()> _
Public Class ReportGridStyles
    Implements AppBasics.IoggettoInteractive


#Region "Backing Store"
    ''' <summary>
    ''' Back reference to the owning grid. It is not stored, so the constructor sets it first and
    ''' Restore takes it again from the runtime links. Every automatic style and every new user
    ''' style gets this same reference, and RemoveStyleAnywhere reaches the report fields through
    ''' it.
    ''' </summary>
    <NonSerialized()> _
    Public ReportGridVisual As ReportGridVisual

    ''' <summary>
    ''' Automatic styles, one per cell role, filled in the order they are written in
    ''' LoadAutomaticStyles. Lookups ignore case because LoadAutomaticStyles creates or clears the
    ''' dictionary with InvariantCultureIgnoreCase, so "RowTotal" and "rowtotal" are the same key.
    ''' </summary>
    Public AutomaticDrawStylesWithAlternate As DictionaryXSequential(Of String, DrawStyleWithAlternate)
    ''' <summary>
    ''' User styles, created empty and case-insensitive by the constructor. Keys come from
    ''' GeneraNuovoNome with the "STY" prefix in NuovoStileUtente, and RemoveStyleAnywhere is the
    ''' path that takes them out again.
    ''' </summary>
    Public UserDrawStylesWithAlternate As DictionaryXSorted(Of String, DrawStyleWithAlternate)
    ''' <summary>
    ''' Style used for bulk changes. The constructor builds it, and Backup and Restore handle it on
    ''' its own, apart from the two collections.
    ''' </summary>
    Public DrawStyleForBulkChanges As DrawStyle
    ''' <summary>
    ''' Stored spacing between cell blocks. The initializer sets it to 1, and Restore raises any
    ''' stored value below 1 back to 1 before copying it into RowSpacingCells and ColSpacingCells.
    ''' </summary>
    Public GridCellSpacing As Integer = 1
    ''' <summary>
    ''' Derived, not stored. The constructor and Restore both set it from GridCellSpacing, so right
    ''' after either call it equals ColSpacingCells.
    ''' </summary>
    <NonSerialized()> Public RowSpacingCells As Integer
    <NonSerialized()> Public ColSpacingCells As Integer
    ''' <summary>
    ''' Stored alternation mode. It defaults to RigheEColonne, and nothing in this class reads it.
    ''' </summary>
    Public TipoAlternanza As PublicEnumerations.TipoAlternanza = PublicEnumerations.TipoAlternanza.RigheEColonne
    ''' <summary>
    ''' Maps each cell role to its automatic style so a role finds its style in one lookup. It is
    ''' not stored, so it is rebuilt after the automatic styles exist, both in the constructor path
    ''' and in Restore.
    ''' </summary>
    <NonSerialized()> Public AssociazioneRuoliConStiliAutomatici As Dictionary(Of PublicEnumerations.CellRole, DrawStyleWithAlternate)
#End Region


#Region "Shadow Variables"
    ''' <summary>
    ''' Not stored, so after deserialization it holds the Boolean default False until something sets
    ''' it.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    ''' <summary>
    ''' Stored with the object. It starts as True for a newly built instance.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True

    ''' <summary>
    ''' Plain accessor for the interface member, with no side effect when set.
    ''' </summary>
    Public Property StatusChanged() As Boolean Implements AppBasics.IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Plain accessor for the interface member; nothing in this class reads or changes the value.
    ''' </summary>
    Public Property ItsFirstTimeEdit() As Boolean Implements AppBasics.IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
#End Region


#Region "Constructors"

    ''' <summary>
    ''' Order matters here: ReportGridVisual is assigned before the automatic styles are built, and
    ''' the role map is built after them. The user collection, the spacing counts and the bulk style
    ''' are set up last.
    ''' </summary>
    Public Sub New(ByVal MessagingSystem As MessagingSystem, ByVal ReportGridVisual As ReportGridVisual)
        ' Must come before LoadAutomaticStyles, because every automatic style copies this
        ' reference when it is built.
        Me.ReportGridVisual = ReportGridVisual
        ' Fills the automatic collection. LoadAutomaticStyles already ends by building the role
        ' map.
        LoadAutomaticStyles(MessagingSystem)
        ' Builds the role map again as a new dictionary with the same entries. The map ends up
        ' holding one entry per automatic style either way.
        AssociaStiliAutomaticiConRuoliCelle()
        ' Case-insensitive comparer, so two keys differing only in case, such as "STY1" and
        ' "sty1", are the same user style.
        UserDrawStylesWithAlternate = New DictionaryXSorted(Of String, DrawStyleWithAlternate)(System.StringComparer.InvariantCultureIgnoreCase)
        ' Both counts start at 1, taken from the GridCellSpacing initializer.
        RowSpacingCells = GridCellSpacing
        ColSpacingCells = GridCellSpacing
        ' Navy on ivory with a royal blue border, in a 12-pixel bold font. GraphicsUnit.Pixel
        ' sizes the font in pixels rather than points.
        DrawStyleForBulkChanges = New DrawStyle
        With DrawStyleForBulkChanges
            .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
            .Forecolor = Color.Navy
            .BackColor = Color.Ivory
            .BorderColor = Color.RoyalBlue
            ' Must follow the property settings, so the flags, brushes and pens are computed from
            ' the final font and colors.
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub
#End Region


#Region "Backup & Restore"
    ''' <summary>
    ''' Each style holder backs itself up. A Nothing holder is skipped, so Backup also runs on an
    ''' object whose collections were never filled.
    ''' </summary>
    Public Sub Backup() Implements AppBasics.IoggettoInteractive.Backup
        If Not AutomaticDrawStylesWithAlternate Is Nothing Then AutomaticDrawStylesWithAlternate.Backup_DictionaryXSequential()
        If Not UserDrawStylesWithAlternate Is Nothing Then UserDrawStylesWithAlternate.Backup_DictionaryXSorted()
        If Not DrawStyleForBulkChanges Is Nothing Then DrawStyleForBulkChanges.Backup_DrawStyle()
    End Sub

    ''' <summary>
    ''' Rebuilds everything that was not stored. It takes the grid reference from the runtime links,
    ''' restores the automatic styles with that reference, rebuilds the role map, restores the user
    ''' and bulk styles, and finally re-derives the spacing counts.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements AppBasics.IoggettoInteractive.Restore

        ' DirectCast needs a RuntimeLinks_ReportGridStyles, the type RestoreLinksType reports.
        ' Another type throws InvalidCastException, and Nothing throws NullReferenceException when
        ' .ReportGridVisual is read.
        With DirectCast(RuntimeLinks, RuntimeLinks_ReportGridStyles)
            ReportGridVisual = .ReportGridVisual
        End With

        ' Each automatic style gets runtime links that carry the restored ReportGridVisual. The
        ' other three link slots are left as Nothing.
        If Not AutomaticDrawStylesWithAlternate Is Nothing Then
            AutomaticDrawStylesWithAlternate.Restore_DictionaryXSequential(MessagingSystem, New RuntimeLinks_DrawStyleWithAlternate(ReportGridVisual, Nothing, Nothing, Nothing))
        End If
        ' Must run after the automatic styles are restored. The map is not stored, so it is
        ' Nothing until this call builds it from the restored entries.
        AssociaStiliAutomaticiConRuoliCelle()

        ' User styles get the same kind of runtime links as the automatic ones, plus one extra
        ' Nothing argument that the sorted collection's restore takes.
        If Not UserDrawStylesWithAlternate Is Nothing Then
            UserDrawStylesWithAlternate.Restore_DictionaryXSorted(MessagingSystem, New RuntimeLinks_DrawStyleWithAlternate(ReportGridVisual, Nothing, Nothing, Nothing), Nothing)
        End If

        ' CType gives the Nothing argument the type List(Of TreeNode), so the constructor taking
        ' that list is chosen, with no tree nodes.
        If Not DrawStyleForBulkChanges Is Nothing Then DrawStyleForBulkChanges.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))

        ' Keeps spacing at least 1: a stored 0 or -2 becomes 1, while a stored 3 stays 3, and then
        ' both row and column counts take the result.
        If GridCellSpacing < 1 Then GridCellSpacing = 1
        RowSpacingCells = GridCellSpacing
        ColSpacingCells = GridCellSpacing

    End Sub

    ''' <summary>
    ''' Deletes a style by key. First it walks every report field and blanks each of its five
    ''' style-key slots and each alarm style key that equals the given name, and only then removes
    ''' the key from the user collection. This order means no field or alarm is left naming a key
    ''' that no longer exists.
    ''' </summary>
    Public Sub RemoveStyleAnywhere(ByVal DrawStyleWithAlternateKeyName As String)
        ' Every field in the grid engine is visited, whether or not it shows the style. Each field
        ' has separate value, header, section, total and total-label style keys, and all five are
        ' checked.
        For Each Field As ReportField In ReportGridVisual.ReportGridEngine.OggettiFieldReport.Values
            With Field
                ' The Is Nothing guard skips unset slots. VB string equality treats Nothing as
                ' equal to "", so an unset slot never takes part in the match.
                If Not .DrawStyleWithAlternate_Value_KeyName Is Nothing Then
                    If .DrawStyleWithAlternate_Value_KeyName = DrawStyleWithAlternateKeyName Then
                        .DrawStyleWithAlternate_Value_KeyName = Nothing
                    End If
                End If
                ' The header slot follows the same rule as the value slot: cleared to Nothing on a
                ' match, left alone otherwise.
                If Not .DrawStyleWithAlternate_Header_KeyName Is Nothing Then
                    If .DrawStyleWithAlternate_Header_KeyName = DrawStyleWithAlternateKeyName Then
                        .DrawStyleWithAlternate_Header_KeyName = Nothing
                    End If
                End If
                ' The section slot follows the same rule.
                If Not .DrawStyleWithAlternate_Section_KeyName Is Nothing Then
                    If .DrawStyleWithAlternate_Section_KeyName = DrawStyleWithAlternateKeyName Then
                        .DrawStyleWithAlternate_Section_KeyName = Nothing
                    End If
                End If
                ' The total slot follows the same rule.
                If Not .DrawStyleWithAlternate_Total_KeyName Is Nothing Then
                    If .DrawStyleWithAlternate_Total_KeyName = DrawStyleWithAlternateKeyName Then
                        .DrawStyleWithAlternate_Total_KeyName = Nothing
                    End If
                End If
                ' The total-label slot follows the same rule, and it is the last of the five
                ' per-field slots.
                If Not .DrawStyleWithAlternate_TotalLabel_KeyName Is Nothing Then
                    If .DrawStyleWithAlternate_TotalLabel_KeyName = DrawStyleWithAlternateKeyName Then
                        .DrawStyleWithAlternate_TotalLabel_KeyName = Nothing
                    End If
                End If

                ' Alarms are walked in the order given by OrderedSequence. A field with no alarm
                ' hierarchy is skipped.
                If Not .GerarchiaSegnalatori Is Nothing Then
                    For Each Alarm As AlarmInReportGrid In .GerarchiaSegnalatori.OrderedSequence
                        With Alarm
                            ' Both the alarm effect and its style object may be Nothing, and
                            ' either case leaves that alarm untouched.
                            If Not .AlarmEffect Is Nothing Then
                                If Not .AlarmEffect.DrawStyleWithAlternate Is Nothing Then
                                    ' VB string equality accepts a Nothing key name here without
                                    ' an exception, treating it as "".
                                    If .AlarmEffect.DrawStyleWithAlternate.DrawStyleWithAlternateKeyName = DrawStyleWithAlternateKeyName Then
                                        ' Only the key name is blanked. The DrawStyleWithAlternate
                                        ' object stays attached to the alarm effect.
                                        .AlarmEffect.DrawStyleWithAlternate.DrawStyleWithAlternateKeyName = Nothing
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        Next
        ' Runs after all references are cleared and targets only the user collection, reached
        ' through ReportGridVisual.ReportGridStyles rather than Me.
        ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.Remove(DrawStyleWithAlternateKeyName)
    End Sub

    ''' <summary>
    ''' A new user style, red on yellow, with a key and a name of its own, added to the user styles.
    ''' </summary>
    Public Function NuovoStileUtente(ByVal MessagingSystem As MessagingSystem) As DrawStyleWithAlternate
        ' The style is fully built before its key is generated and before it is added to the
        ' collection.
        Dim NewDrawStyleWithAlternate As DrawStyleWithAlternate
        ' Used as a set of display names that ignores case, with values that are never read.
        ' Dictionary.Add throws ArgumentException if two existing user styles share a display name
        ' ignoring case, such as "Style1" and "style1".
        Dim UserName_DrawStyleWithAlternate As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)

        'aggiungo quelli destinati ad essere cancellati così posso aggiungere nome 
        'che potrebbero è vero che esistevano ma sono cancellati
        For Each DrawStyleWithAlternate As DrawStyleWithAlternate In UserDrawStylesWithAlternate.ListaKey_Oggetti.Values
            ' Display names are collected from every entry in ListaKey_Oggetti, so GeneraNuovoNome
            ' gets the full list of names it must avoid.
            UserName_DrawStyleWithAlternate.Add(DrawStyleWithAlternate.UserName_DrawStyleWithAlternate, False)
        Next

        ' The new style points at the same ReportGridVisual as this object.
        NewDrawStyleWithAlternate = New DrawStyleWithAlternate
        With NewDrawStyleWithAlternate
            .ReportGridVisual = Me.ReportGridVisual
            .Descrizione = "User style"
            .AlternateEnabled = True
            ' User category with role NotSet. AssociaStiliAutomaticiConRuoliCelle reads only the
            ' automatic collection, so user styles never enter the role map.
            .StyleCategory = PublicEnumerations.StyleCategory.User
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                ' Far alignment, 12-pixel bold Arial, red on yellow, with a full cell border.
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Red
                .BackColor = Color.Yellow
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Full
                ' The three opacities are set to 100 before the first brush computation, so the
                ' main style's brushes are built with them already in place.
                .OpacityPercentage_Forecolor = 100
                .OpacityPercentage_BackColor = 100
                .OpacityPercentage_BorderColor = 100
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.NotSet
            ' The alternate is a clone of the finished main style, made with Yellow and Orange as
            ' the two colors given to CreateCloneSetColors.
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Yellow, Color.Orange)

            ' The Nothing list passed here means the restored alternate gets no tree nodes, the
            ' same as in the automatic styles.
            Dim Handlers As New RuntimeLinks_DrawStyle(Nothing)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, Handlers)

            ' The key is generated from the "STY" prefix against the existing keys, and the
            ' display name from "Style" against the names collected above. The third argument,
            ' True, is passed for both.
            .DrawStyleWithAlternateKeyName = Procedures_Application.GeneraNuovoNome("STY", UserDrawStylesWithAlternate.DictionaryOfKeys, True)
            .UserName_DrawStyleWithAlternate = Procedures_Application.GeneraNuovoNome("Style", UserName_DrawStyleWithAlternate, True)
        End With

        ' If the generated key already exists, the style is not added but is still returned to the
        ' caller.
        If UserDrawStylesWithAlternate.ListaKey_Oggetti.ContainsKey(NewDrawStyleWithAlternate.DrawStyleWithAlternateKeyName) = False Then
            ' The position passed is the current count, so the new style goes after the last one.
            ' For example, with 4 user styles it gets position 4.
            UserDrawStylesWithAlternate.AddOrd(NewDrawStyleWithAlternate.DrawStyleWithAlternateKeyName, NewDrawStyleWithAlternate, UserDrawStylesWithAlternate.ListaKey_Oggetti.Count)
        End If

        ' The caller gets the new style whether or not it was added.
        Return NewDrawStyleWithAlternate
    End Function

    ''' <summary>
    ''' Builds the automatic styles, one for each cell role, all on the same recipe. For each one it
    ''' sets up a main DrawStyle and computes its brushes, clones an alternate with two colors,
    ''' restores that alternate with no tree nodes, gives it a fixed key and a matching display
    ''' name, and appends it. At the end, opacities are raised on every style and the role map is
    ''' rebuilt.
    ''' </summary>
    Public Sub LoadAutomaticStyles(ByVal MessagingSystem As MessagingSystem)

        ' Creates the collection if Nothing or clears it otherwise, so calling this again replaces
        ' every automatic style with fresh defaults. User styles are not touched.
        DictionaryXSequential(Of String, DrawStyleWithAlternate).NewIfNothingOrElseClear(AutomaticDrawStylesWithAlternate, System.StringComparer.InvariantCultureIgnoreCase)

        ' Yellow on red with an orange border, raised 3D box and 8-pixel top and bottom padding.
        ' Descrizione names it the error style for cells whose role is not set, and its role is
        ' NoRoleForError.
        Dim StileImpostazioneErrata As New DrawStyleWithAlternate
        With StileImpostazioneErrata
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Cell Role Not Set Error"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.NoRole
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Yellow
                .BackColor = Color.Red
                .BorderColor = Color.Orange
                .CellPaddingTop = 8
                .CellPaddingBottom = 8
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.NoRoleForError
            ' Every automatic alternate is cloned this way. Here Color.Empty is the first color
            ' and Orange the second.
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Orange)
            ' The clone gets the same Restore_DrawStyle call that Restore uses on the bulk-change
            ' style, with no tree nodes.
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            ' Key and display name are the same fixed string. The key must stay unique within the
            ' case-insensitive automatic collection.
            .DrawStyleWithAlternateKeyName = "CellRoleNotSetError"
            .UserName_DrawStyleWithAlternate = "CellRoleNotSetError"
            ' Appended to the sequence. Its role, NoRoleForError, must also be unique, because the
            ' role map adds roles with Dictionary.Add.
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, StileImpostazioneErrata)
        End With


        ' Column header: white on green, centered, with 8-pixel top and bottom padding. Its
        ' alternate uses ForestGreen as the second color. Every header style in this group has the
        ' HeaderColumnGroup category, the row ones included.
        Dim HeaderValoreColonna As New DrawStyleWithAlternate
        With HeaderValoreColonna
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Column Dimension"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.Green
                .CellPaddingTop = 8
                .CellPaddingBottom = 8
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnDimensionHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.ForestGreen)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnDimensionHeader"
            .UserName_DrawStyleWithAlternate = "ColumnDimensionHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreColonna)
        End With


        ' Row header: the same colors as the column header, but Near alignment and no padding.
        ' Column headers are padded and row headers are not, except the cross column function
        ' header further down.
        Dim HeaderValoreRiga As New DrawStyleWithAlternate
        With HeaderValoreRiga
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Row Dimension"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.Green
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowDimensionHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.ForestGreen)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowDimensionHeader"
            .UserName_DrawStyleWithAlternate = "RowDimensionHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreRiga)
        End With

        ' Column header used when a cross component exists: white on dark khaki, with padding.
        ' Alignment swaps to Near, while the plain column header is centered.
        Dim HeaderValoreColonnaIfCrossComponentExists As New DrawStyleWithAlternate
        With HeaderValoreColonnaIfCrossComponentExists
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Column Dimension when Cross Component exists"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.DarkKhaki
                .CellPaddingTop = 8
                .CellPaddingBottom = 8
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnDimensionHeaderIfCrossComponentExists
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.DarkOliveGreen)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnDimensionHeaderIfCrossComponentExists"
            .UserName_DrawStyleWithAlternate = "ColumnDimensionHeaderIfCrossComponentExists"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreColonnaIfCrossComponentExists)
        End With

        ' Row header used when a cross component exists: dark khaki. Alignment swaps to Center,
        ' while the plain row header uses Near, and there is no padding.
        Dim HeaderValoreRigaIfCrossExists As New DrawStyleWithAlternate
        With HeaderValoreRigaIfCrossExists
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row Dimension header when Cross Component exists"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.DarkKhaki
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowDimensionHeaderIfCrossExists
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.DarkOliveGreen)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowDimensionHeaderIfCrossExists"
            .UserName_DrawStyleWithAlternate = "RowDimensionHeaderIfCrossExists"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreRigaIfCrossExists)
        End With

        ' Column measure header: white on dark goldenrod, centered, padded. Its alternate uses
        ' Goldenrod as the second color.
        Dim HeaderValoreMisuraColonna As New DrawStyleWithAlternate
        With HeaderValoreMisuraColonna
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Column Measure"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.DarkGoldenrod
                .CellPaddingTop = 8
                .CellPaddingBottom = 8
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnMeasureHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Goldenrod)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnMeasureHeader"
            .UserName_DrawStyleWithAlternate = "ColumnMeasureHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreMisuraColonna)
        End With


        ' Row measure header: dark goldenrod like the column one, but Near and unpadded.
        Dim HeaderValoreMisuraRiga As New DrawStyleWithAlternate
        With HeaderValoreMisuraRiga
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Row Measure"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.DarkGoldenrod
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowMeasureHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Goldenrod)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowMeasureHeader"
            .UserName_DrawStyleWithAlternate = "RowMeasureHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreMisuraRiga)
        End With

        ' Column measure header inside a cross component: black on white, Near, padded. Its
        ' alternate uses Honeydew, as the other cross headers do.
        Dim HeaderValoreMisuraColonnaInCrossComponent As New DrawStyleWithAlternate
        With HeaderValoreMisuraColonnaInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Column Measure in Cross Component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.White
                .CellPaddingTop = 8
                .CellPaddingBottom = 8
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnMeasureHeaderInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Honeydew)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnMeasureHeaderInCrossComponent"
            .UserName_DrawStyleWithAlternate = "ColumnMeasureHeaderInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreMisuraColonnaInCrossComponent)
        End With


        ' Row measure header inside a cross component: black on white, centered, unpadded. The
        ' alignment swap matches the other cross pairs.
        Dim HeaderValoreMisuraRigaInCrossComponent As New DrawStyleWithAlternate
        With HeaderValoreMisuraRigaInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Row Measure in Cross Component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.White
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowMeasureHeaderInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Honeydew)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowMeasureHeaderInCrossComponent"
            .UserName_DrawStyleWithAlternate = "RowMeasureHeaderInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreMisuraRigaInCrossComponent)
        End With

        ' Column grid-function header: white on royal blue with an orange border, centered,
        ' padded. Its alternate uses DodgerBlue as the second color.
        Dim HeaderValoreColonnaGridFunction As New DrawStyleWithAlternate
        With HeaderValoreColonnaGridFunction
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Column Grid Function"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.RoyalBlue
                .BorderColor = Color.Orange
                .CellPaddingTop = 8
                .CellPaddingBottom = 8
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnFunctionForGridHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.DodgerBlue)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnFunctionForGridHeader"
            .UserName_DrawStyleWithAlternate = "ColumnFunctionForGridHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreColonnaGridFunction)
        End With


        ' Row grid-function header: royal blue, Near, unpadded, and with no border color set,
        ' unlike the column version.
        Dim HeaderValoreRigaGridFunction As New DrawStyleWithAlternate
        With HeaderValoreRigaGridFunction
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Row Grid Function"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.White
                .BackColor = Color.RoyalBlue
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowFunctionForGridHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.DodgerBlue)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowFunctionForGridHeader"
            .UserName_DrawStyleWithAlternate = "RowFunctionForGridHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreRigaGridFunction)
        End With

        ' Column grid-function header inside a cross component: black on white with a flat box
        ' border, Near, and no padding. It is the one column header built without padding.
        Dim HeaderValoreColonnaGridFunctionInCrossComponent As New DrawStyleWithAlternate
        With HeaderValoreColonnaGridFunctionInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Column Grid Functions in Cross Component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.White
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnFunctionForGridHeaderInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Honeydew)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnFunctionForGridHeaderInCrossComponent"
            .UserName_DrawStyleWithAlternate = "ColumnFunctionForGridHeaderInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreColonnaGridFunctionInCrossComponent)
        End With


        ' Row grid-function header inside a cross component: flat box, centered, Honeydew
        ' alternate, matching its column partner apart from alignment.
        Dim HeaderValoreRigaGridFunctionInCrossComponent As New DrawStyleWithAlternate
        With HeaderValoreRigaGridFunctionInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Header of Row Grid Function in Cross Component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.White
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowFunctionForGridHeaderInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Honeydew)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowFunctionForGridHeaderInCrossComponent"
            .UserName_DrawStyleWithAlternate = "RowFunctionForGridHeaderInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, HeaderValoreRigaGridFunctionInCrossComponent)
        End With

        ' Column dimension values: black on honeydew, Near, raised 3D box. The alternate is cloned
        ' with Green and Ivory, so unlike the header alternates, both colors are set here.
        Dim ValoreDimColonna As New DrawStyleWithAlternate
        With ValoreDimColonna
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column Dimension Value"
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnGroup
            .AlternateEnabled = True
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.Honeydew
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnDimensionValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Green, Color.Ivory)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnDimensionValue"
            .UserName_DrawStyleWithAlternate = "ColumnDimensionValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreDimColonna)
        End With


        ' Row dimension values: the same as column dimension values but centered, keeping the
        ' column/row alignment swap.
        Dim ValoreDimRiga As New DrawStyleWithAlternate
        With ValoreDimRiga
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row Dimension Value"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.Honeydew
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowDimensionValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Green, Color.Ivory)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowDimensionValue"
            .UserName_DrawStyleWithAlternate = "RowDimensionValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreDimRiga)
        End With


        ' Row cross-header values taken from the column dimension: the colors are given as RGB
        ' triples, with alpha 255 because FromArgb was called with three arguments. Alignment is
        ' Near.
        Dim ValoreDimRigheCrosTabIntestazioneColonna As New DrawStyleWithAlternate
        With ValoreDimRigheCrosTabIntestazioneColonna
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row Cross Header Values From ColumnDimension"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.FromArgb(255, 254, 246)
                .BackColor = Color.FromArgb(150, 189, 139)
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowCrossHeaderValuesFromColumnDimension
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.FromArgb(8, 50, 3), Color.FromArgb(245, 255, 231))
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowCrossHeaderValuesFromColumnDimension"
            .UserName_DrawStyleWithAlternate = "RowCrossHeaderValuesFromColumnDimension"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreDimRigheCrosTabIntestazioneColonna)
        End With


        ' Column cross-header values taken from the row dimension: the same RGB colors and
        ' alternate as the row version, but centered.
        Dim ValoreDimRigheCrosTabIntestazioneRiga As New DrawStyleWithAlternate
        With ValoreDimRigheCrosTabIntestazioneRiga
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column Cross Header Values From Row Dimension"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.FromArgb(255, 254, 246)
                .BackColor = Color.FromArgb(150, 189, 139)
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnCrossHeaderValuesFromRowDimension
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.FromArgb(8, 50, 3), Color.FromArgb(245, 255, 231))
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnCrossHeaderValuesFromRowDimension"
            .UserName_DrawStyleWithAlternate = "ColumnCrossHeaderValuesFromRowDimension"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreDimRigheCrosTabIntestazioneRiga)
        End With

        ' Column measure values: black on misty rose, Far alignment, lowered 3D box. The alternate
        ' is cloned with Blue and White.
        Dim ValoreMisuraColonna As New DrawStyleWithAlternate
        With ValoreMisuraColonna
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column Measure Value"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnFact
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.MistyRose
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnMeasureValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Blue, Color.White)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnMeasureValue"
            .UserName_DrawStyleWithAlternate = "ColumnMeasureValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreMisuraColonna)
        End With


        ' Row measure values: identical to column measure values apart from role and key.
        Dim ValoreMisuraRiga As New DrawStyleWithAlternate
        With ValoreMisuraRiga
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row Measure Value"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnFact
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.MistyRose
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowMeasureValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Blue, Color.White)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowMeasureValue"
            .UserName_DrawStyleWithAlternate = "RowMeasureValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreMisuraRiga)
        End With

        ' Cross measure values: like the other measure values, but the alternate keeps Color.Empty
        ' as its first color, with White as the second.
        Dim ValoreMisuraIncroccio As New DrawStyleWithAlternate
        With ValoreMisuraIncroccio
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Cross Measure Value"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnFact
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.MistyRose
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.CrossMeasureValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.White)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "CrossMeasureValue"
            .UserName_DrawStyleWithAlternate = "CrossMeasureValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreMisuraIncroccio)
        End With

        ' Column grid-function values: black on alice blue, Far, lowered 3D box, with a Blue and
        ' Ivory alternate.
        Dim ValoreGridFunctionColonna As New DrawStyleWithAlternate
        With ValoreGridFunctionColonna
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column Grid Function Value"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnFunction
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.AliceBlue
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnFunctionForGridValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Blue, Color.Ivory)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnFunctionForGridValue"
            .UserName_DrawStyleWithAlternate = "ColumnFunctionForGridValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreGridFunctionColonna)
        End With


        ' Row grid-function values: identical to the column version apart from role and key.
        Dim ValoreGridFunctionRiga As New DrawStyleWithAlternate
        With ValoreGridFunctionRiga
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row Grid Function Value"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnFunction
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.AliceBlue
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowFunctionForGridValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Blue, Color.Ivory)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowFunctionForGridValue"
            .UserName_DrawStyleWithAlternate = "RowFunctionForGridValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreGridFunctionRiga)
        End With

        ' Cross grid-function values: the same look, with Color.Empty and Ivory for the alternate.
        Dim ValoreGridFunctionIncrocio As New DrawStyleWithAlternate
        With ValoreGridFunctionIncrocio
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Cross Grid Function Value"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ValueColumnFunction
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.AliceBlue
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.CrossFunctionForGridValue
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Ivory)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "CrossFunctionForGridValue"
            .UserName_DrawStyleWithAlternate = "CrossFunctionForGridValue"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ValoreGridFunctionIncrocio)
        End With


        ' Row totals: black on light yellow, Far, lowered box. The alternate's second color is
        ' LightYellow, the same as the main BackColor.
        Dim TotaleRiga As New DrawStyleWithAlternate
        With TotaleRiga
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row of Totals"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.TotalColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightYellow
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowTotal
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowTotal"
            .UserName_DrawStyleWithAlternate = "RowTotal"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleRiga)
        End With


        ' Row totals inside a cross component: the same settings as row totals under their own
        ' role, so they can be restyled apart.
        Dim TotaleRigaInCrossComponent As New DrawStyleWithAlternate
        With TotaleRigaInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row of Totals for Cross Component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.TotalColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightYellow
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowTotalInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowTotalInCrossComponent"
            .UserName_DrawStyleWithAlternate = "RowTotalInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleRigaInCrossComponent)
        End With


        ' Column totals: the same look as row totals.
        Dim TotaleColonna As New DrawStyleWithAlternate
        With TotaleColonna
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column of Totals"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.TotalColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightYellow
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnTotal
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnTotal"
            .UserName_DrawStyleWithAlternate = "ColumnTotal"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleColonna)
        End With


        ' Column totals inside a cross component: the same look again, under their own role and
        ' key.
        Dim TotaleColonnaInCrossComponent As New DrawStyleWithAlternate
        With TotaleColonnaInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column of Totals for cross component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.TotalColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightYellow
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnTotalInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnTotalInCrossComponent"
            .UserName_DrawStyleWithAlternate = "ColumnTotalInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleColonnaInCrossComponent)
        End With

        ' Cross total: honeydew instead of light yellow, with Honeydew again as the alternate's
        ' second color.
        Dim TotaleIncrocio As New DrawStyleWithAlternate
        With TotaleIncrocio
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Cross Total"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.TotalColumnGroup
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.Honeydew
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Lower
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.CrossTotal
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Honeydew)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "CrossTotal"
            .UserName_DrawStyleWithAlternate = "CrossTotal"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleIncrocio)
        End With

        ' Row total label: 11-pixel italic, black on light cyan with ShowBackColor False, and a
        ' flat box with border size 0. All four label styles share these settings.
        Dim TotaleRigaLabel As New DrawStyleWithAlternate
        With TotaleRigaLabel
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Label of Totals in row"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderTotal
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 11, FontStyle.Italic, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightCyan
                .ShowBackColor = False
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowTotalLabel
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowTotalLabel"
            .UserName_DrawStyleWithAlternate = "RowTotalLabel"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleRigaLabel)
        End With


        ' Row total label inside a cross component: the same settings as the row label.
        Dim TotaleRigaLabelInCrossComponent As New DrawStyleWithAlternate
        With TotaleRigaLabelInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Label of Totals in row for cross component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderTotal
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 11, FontStyle.Italic, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightCyan
                .ShowBackColor = False
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.RowTotalLabelInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "RowTotalLabelInCrossComponent"
            .UserName_DrawStyleWithAlternate = "RowTotalLabelInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleRigaLabelInCrossComponent)
        End With
        ' Column total label: the same settings as the row label, under the ColumnTotalLabel role.
        Dim TotaleColonnaLabel As New DrawStyleWithAlternate
        With TotaleColonnaLabel
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Label of Totals in Column"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderTotal
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 11, FontStyle.Italic, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightCyan
                .ShowBackColor = False
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnTotalLabel
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnTotalLabel"
            .UserName_DrawStyleWithAlternate = "ColumnTotalLabel"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleColonnaLabel)
        End With


        ' Column total label inside a cross component: the last of the four identical label
        ' styles.
        Dim TotaleColonnaLabelInCrossComponent As New DrawStyleWithAlternate
        With TotaleColonnaLabelInCrossComponent
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Label of Totals in Column for cross component"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.HeaderTotal
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Far
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 11, FontStyle.Italic, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightCyan
                .ShowBackColor = False
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.ColumnTotalLabelInCrossComponent
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.LightYellow)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "ColumnTotalLabelInCrossComponent"
            .UserName_DrawStyleWithAlternate = "ColumnTotalLabelInCrossComponent"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, TotaleColonnaLabelInCrossComponent)
        End With

        ' Vertical section header: 15-pixel bold red on light green with a gray 1-pixel raised
        ' border, and ShowBackColor True. It is the largest font among the automatic styles.
        Dim SezioneIntestazioneVerticale As New DrawStyleWithAlternate
        With SezioneIntestazioneVerticale
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Vertical section header"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.Section
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 15, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Red
                .BackColor = Color.LightGreen
                .BorderColor = Color.Gray
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .CellBorderSize = 1
                .ShowBackColor = True
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.VerticalSectionHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Honeydew)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "VerticalSectionHeader"
            .UserName_DrawStyleWithAlternate = "VerticalSectionHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, SezioneIntestazioneVerticale)
        End With


        ' Horizontal section header: the same settings as the vertical one, under its own role and
        ' key.
        Dim SezioneIntestazioneOrizzontale As New DrawStyleWithAlternate
        With SezioneIntestazioneOrizzontale
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Horizontal section header"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.Section
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 15, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Red
                .BackColor = Color.LightGreen
                .BorderColor = Color.Gray
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_3D_Raise
                .CellBorderSize = 1
                .ShowBackColor = True
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.HorizontalSectionHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Honeydew)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "HorizontalSectionHeader"
            .UserName_DrawStyleWithAlternate = "HorizontalSectionHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, SezioneIntestazioneOrizzontale)
        End With

        ' Row spacer: 4-pixel font, flat box with border size 0, ShowBackColor False. Both clone
        ' colors are Color.Empty, and the category is ECISpacer.
        Dim RowSpacer As New DrawStyleWithAlternate
        With RowSpacer
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row Spacer"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ECISpacer
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 4, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightGreen
                .BorderColor = Color.Black
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .ShowBackColor = False
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.CellSpacerObjectRowHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Empty)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "CellSpacerObjectRowHeader"
            .UserName_DrawStyleWithAlternate = "CellSpacerObjectRowHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, RowSpacer)
        End With

        ' Column spacer: the same as the row spacer except light cyan and category NoRole instead
        ' of ECISpacer.
        Dim ColSpacer As New DrawStyleWithAlternate
        With ColSpacer
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column Spacer"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.NoRole
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 4, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.LightCyan
                .BorderColor = Color.Black
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .ShowBackColor = False
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.CellSpacerObjectColHeader
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Empty)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "CellSpacerObjectColHeader"
            .UserName_DrawStyleWithAlternate = "CellSpacerObjectColHeader"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ColSpacer)
        End With

        'SPACERS

        Dim RowSpacing As New DrawStyleWithAlternate
        ' Row block spacing: orange background, hidden by ShowBackColor False, with category
        ' ECISpacer and role CellRowBlockSpace.
        With RowSpacing
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Row Spacing"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.ECISpacer
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 4, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.Orange
                .BorderColor = Color.Black
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .ShowBackColor = False
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.CellRowBlockSpace
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Empty)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "CellRowBlockSpace"
            .UserName_DrawStyleWithAlternate = "CellRowBlockSpace"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, RowSpacing)
        End With

        ' Column block spacing: red background, also hidden, with category NoRole and role
        ' CellColBlockSpace.
        Dim ColSpacing As New DrawStyleWithAlternate
        With ColSpacing
            .ReportGridVisual = ReportGridVisual
            .Descrizione = "Column Spacing"
            .AlternateEnabled = True
            .StyleCategory = PublicEnumerations.StyleCategory.NoRole
            .DrawStyleMain = New DrawStyle
            With .DrawStyleMain
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .Font = New Font("Arial", 4, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = Color.Black
                .BackColor = Color.Red
                .BorderColor = Color.Black
                .TypeOfCellBorder = PublicEnumerations.TypeOfCellBorder.Box_Flat
                .CellBorderSize = 0
                .ShowBackColor = False
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .CellRoleForAutomaticStyle = PublicEnumerations.CellRole.CellColBlockSpace
            .DrawStyleAlternate = .DrawStyleMain.CreateCloneSetColors(MessagingSystem, Color.Empty, Color.Empty)
            .DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(CType(Nothing, List(Of TreeNode))))
            .DrawStyleWithAlternateKeyName = "CellColBlockSpace"
            .UserName_DrawStyleWithAlternate = "CellColBlockSpace"
            AutomaticDrawStylesWithAlternate.AddSeq(.DrawStyleWithAlternateKeyName, ColSpacing)
        End With

        ' A new DrawStyle starts with its three opacities at 0, which gives fully transparent
        ' brushes, so every automatic style, main and alternate, is made opaque here and its
        ' brushes are built again.
        For Each StileAutomatico As DrawStyleWithAlternate In AutomaticDrawStylesWithAlternate.OrderedSequence
            ' The alternates were cloned before this loop, so they are included here. Each one
            ' gets full opacity and its own brush rebuild.
            For Each DrawStyle As DrawStyle In New DrawStyle() {StileAutomatico.DrawStyleMain, StileAutomatico.DrawStyleAlternate}
                DrawStyle.OpacityPercentage_Forecolor = 100
                DrawStyle.OpacityPercentage_BackColor = 100
                DrawStyle.OpacityPercentage_BorderColor = 100
                ' Must follow the opacity changes, or the brushes keep the transparent values they
                ' were built with.
                DrawStyle.RecomputeFormatFlags_CreateBrushesAndPens()
            Next
        Next

        ' The map is rebuilt here so that a direct call to this public method also leaves roles
        ' pointing at the new style objects.
        AssociaStiliAutomaticiConRuoliCelle()
    End Sub

    ''' <summary>
    ''' Builds a fresh map from cell role to automatic style by walking the automatic collection.
    ''' AutomaticDrawStylesWithAlternate must not be Nothing here, or reading OrderedSequence throws
    ''' NullReferenceException. Each role may appear only once, because Dictionary.Add throws
    ''' ArgumentException on a repeated role.
    ''' </summary>
    Public Sub AssociaStiliAutomaticiConRuoliCelle()


        ' A new dictionary replaces the old one rather than clearing it, so code still holding the
        ' previous map keeps the old entries.
        AssociazioneRuoliConStiliAutomatici = New Dictionary(Of PublicEnumerations.CellRole, DrawStyleWithAlternate)
        With AssociazioneRuoliConStiliAutomatici
            For Each StileAuotmatico As DrawStyleWithAlternate In AutomaticDrawStylesWithAlternate.OrderedSequence
                ' The key is the style's CellRoleForAutomaticStyle, so two automatic styles with
                ' the same role make this line throw.
                .Add(StileAuotmatico.CellRoleForAutomaticStyle, StileAuotmatico)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Browsable(False) keeps this property out of a PropertyGrid. The type it returns must match
    ''' the DirectCast in Restore, which accepts only RuntimeLinks_ReportGridStyles.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property RestoreLinksType() As System.Type Implements AppBasics.IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ReportGridStyles)
        End Get
    End Property
#End Region


End Class
