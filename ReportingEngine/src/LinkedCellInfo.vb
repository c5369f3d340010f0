' Records which grid cell a ScalaGraduata is tied to: the grid, the cell's position role, the
' field key, and the row and column block identifiers that locate the cell. The constructor
' derives these from a Cell according to its computed role, and AssociateToScala then links the
' record and the scale in both directions. Before serialization, Backup_LinkedCellInfo stores the
' grid's key name and backs up the block identifiers. After deserialization,
' Restore_LinkedCellInfo is given the owning scale, finds the grid again by that key in the
' scale's report document, and restores the block identifiers against it.
Imports AppBasics

<Serializable()> Public Class LinkedCellInfo

    ''' <summary>
    ''' Owning scale; not serialized, so Restore_LinkedCellInfo has to be given it.
    ''' </summary>
    <NonSerialized()> Public ScalaGraduata As ScalaGraduata
    Public ReportGridVisual As ReportGridVisual
    Public PositionRole As PublicEnumerations.PositionRole
    Public BlockID_Row As BlockIdentifier
    Public BlockID_Col As BlockIdentifier
    Public Field_KeyName As String

    ''' <summary>
    ''' Serialized lookup data, filled by Backup_LinkedCellInfo and read by Restore_LinkedCellInfo.
    ''' </summary>
    Public RuntimeRetrievalInfo_LinkedCellInfo As RuntimeRetrievalInfo_LinkedCellInfo
    <NonSerialized()> Public AssociatedCell As Cell

    ''' <summary>
    ''' Always replaces the retrieval info. The key stays Nothing when no grid is linked, and
    ''' Restore then skips the lookup.
    ''' </summary>
    Public Sub Backup_LinkedCellInfo()
        Me.RuntimeRetrievalInfo_LinkedCellInfo = New RuntimeRetrievalInfo_LinkedCellInfo
        With Me.RuntimeRetrievalInfo_LinkedCellInfo
            If Me.ReportGridVisual IsNot Nothing Then
                .KeyObjectInReportDocumentReportGridVisualLinkata = Me.ReportGridVisual.KeyName_ObjectInReportDocument
            End If
        End With
        If BlockID_Row IsNot Nothing Then BlockID_Row.Backup()
        If BlockID_Col IsNot Nothing Then BlockID_Col.Backup()
    End Sub

    ''' <summary>
    ''' Needs a ScalaGraduata whose MultiGauge has a ReportDocument, since the grid is looked up
    ''' through them. A key missing from the document logs an error and clears the retrieval info,
    ''' leaving ReportGridVisual as it was deserialized. Block identifiers are restored only when a
    ''' grid reference is present.
    ''' </summary>
    Public Sub Restore_LinkedCellInfo(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ScalaGraduata As ScalaGraduata)
        Me.ScalaGraduata = ScalaGraduata
        If RuntimeRetrievalInfo_LinkedCellInfo IsNot Nothing Then
            With RuntimeRetrievalInfo_LinkedCellInfo
                If .KeyObjectInReportDocumentReportGridVisualLinkata IsNot Nothing Then
                    If Me.ScalaGraduata.MultiGauge.ReportDocument.ListOfObjectInReportDocument.ListaKey_Oggetti.ContainsKey(.KeyObjectInReportDocumentReportGridVisualLinkata) Then
                        Me.ReportGridVisual = Me.ScalaGraduata.MultiGauge.ReportDocument.ListOfObjectInReportDocument.ListaKey_Oggetti(.KeyObjectInReportDocumentReportGridVisualLinkata)
                    Else
                        MessagingSystem.StoreMultilineErrorText("Restore_LinkedCellInfo: ReportGridVisual with key " & .KeyObjectInReportDocumentReportGridVisualLinkata & " not found. Linked cell dismissed")
                        Me.RuntimeRetrievalInfo_LinkedCellInfo = Nothing
                    End If
                End If
            End With
            If Me.ReportGridVisual IsNot Nothing Then
                If BlockID_Row IsNot Nothing Then BlockID_Row.Restore(MessagingSystem, New RuntimeLinks_BlockIdentifier(Me.ReportGridVisual))
                If BlockID_Col IsNot Nothing Then BlockID_Col.Restore(MessagingSystem, New RuntimeLinks_BlockIdentifier(Me.ReportGridVisual))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Chooses the field key and block identifiers from the cell's position role. Detail and Total
    ''' roles use row identifiers, TransposedInHeaderSection roles use column identifiers, and
    ''' CrossTab roles use both; the Total roles take the PerTotale identifiers. Any role not
    ''' handled leaves all three fields Nothing.
    ''' </summary>
    Public Sub New(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Cell As Cell)
        Me.ScalaGraduata = Me.ScalaGraduata
        Me.ReportGridVisual = Cell.ReportGridVisual
        Dim PR As PublicEnumerations.PositionRole = Cell.PositionRoleDaCellRole_Compute(MessagingSystem)
        Me.PositionRole = PR
        Me.AssociatedCell = Cell
        With Cell
            Select Case PR
                Case PublicEnumerations.PositionRole.Detail
                    Me.Field_KeyName = .ReportField.KeyName
                    Me.BlockID_Row = .BlockIdentifierRiga
                    Me.BlockID_Col = Nothing
                Case PublicEnumerations.PositionRole.Detail_TransposedInHeaderSection
                    Me.Field_KeyName = .ReportField.KeyName
                    Me.BlockID_Row = Nothing
                    Me.BlockID_Col = .BlockIdentifierColonna
                Case PublicEnumerations.PositionRole.Detail_CrossTab
                    Me.Field_KeyName = .ReportField.KeyName
                    Me.BlockID_Row = .BlockIdentifierRiga
                    Me.BlockID_Col = .BlockIdentifierColonna
                Case PublicEnumerations.PositionRole.Total_Group
                    Me.Field_KeyName = .ReportField.KeyName
                    Me.BlockID_Row = .BlockIdentifierPerTotaleRiga
                    Me.BlockID_Col = Nothing
                Case PublicEnumerations.PositionRole.Total_Group_TransposedInHeaderSection
                    Me.Field_KeyName = .ReportField.KeyName
                    Me.BlockID_Row = Nothing
                    Me.BlockID_Col = .BlockIdentifierPerTotaleColonna
                Case PublicEnumerations.PositionRole.Total_Group_CrossTab
                    Me.Field_KeyName = .ReportField.KeyName
                    Me.BlockID_Row = .BlockIdentifierPerTotaleRiga
                    Me.BlockID_Col = .BlockIdentifierPerTotaleColonna
                Case PublicEnumerations.PositionRole.Cell_Template
                    ' A fused formula cell still under construction takes its field and row
                    ' identifier from the fusion's template cell instead of from itself.
                    If .CellValueType = PublicEnumerations.CellValueType.CellaFusioneFormulaInConstruction Then
                        Me.Field_KeyName = .FusionOfCells.CellTemplate.ReportField.KeyName
                        Me.BlockID_Row = .FusionOfCells.CellTemplate.BlockIdentifierRiga
                        Me.BlockID_Col = Nothing
                    Else
                        Me.Field_KeyName = .ReportField.KeyName
                        Me.BlockID_Row = .BlockIdentifierRiga
                        Me.BlockID_Col = Nothing
                    End If
                Case PublicEnumerations.PositionRole.Cell_Template_TransposedInHeaderSection
                    If .CellValueType = PublicEnumerations.CellValueType.CellaFusioneFormulaInConstruction Then
                        Me.Field_KeyName = .FusionOfCells.CellTemplate.ReportField.KeyName
                        ' For transposed templates the column-side identifier is stored in
                        ' BlockID_Row, and BlockID_Col stays Nothing.
                        Me.BlockID_Row = .FusionOfCells.CellTemplate.BlockIdentifierColonna
                        Me.BlockID_Col = Nothing
                    Else
                        Me.Field_KeyName = .ReportField.KeyName
                        Me.BlockID_Row = .BlockIdentifierColonna
                        Me.BlockID_Col = Nothing
                    End If
                Case PublicEnumerations.PositionRole.HeaderSectionValueInDetail_CellTemplate
                    ' Same redirection to the template cell, triggered here by the header-section
                    ' fusion value type.
                    If .CellValueType = PublicEnumerations.CellValueType.CellaFusioneHeaderSectionInConstruction Then
                        Me.Field_KeyName = .FusionOfCells.CellTemplate.ReportField.KeyName
                        Me.BlockID_Row = .FusionOfCells.CellTemplate.BlockIdentifierRigaHeaderSectionVert
                        Me.BlockID_Col = Nothing
                    Else
                        Me.Field_KeyName = .ReportField.KeyName
                        Me.BlockID_Row = .BlockIdentifierRigaHeaderSectionVert
                        Me.BlockID_Col = Nothing
                    End If
                Case PublicEnumerations.PositionRole.HeaderSectionValueInDetail_CellTemplate_TransposedInHeaderSection
                    If .CellValueType = PublicEnumerations.CellValueType.CellaFusioneHeaderSectionInConstruction Then
                        Me.Field_KeyName = .FusionOfCells.CellTemplate.ReportField.KeyName
                        Me.BlockID_Row = .FusionOfCells.CellTemplate.BlockIdentifierColonnaHeaderSectionHoriz
                        Me.BlockID_Col = Nothing
                    Else
                        Me.Field_KeyName = .ReportField.KeyName
                        Me.BlockID_Row = .BlockIdentifierColonnaHeaderSectionHoriz
                        Me.BlockID_Col = Nothing
                    End If
                Case PublicEnumerations.PositionRole.Dimension, _
                     PublicEnumerations.PositionRole.DimensionTotal, _
                     PublicEnumerations.PositionRole.HeaderSectionValueInDetail, _
                     PublicEnumerations.PositionRole.HeaderSectionValueInDetail_TransposedInHeaderSection, _
                     PublicEnumerations.PositionRole.HeaderSectionValueInTotal, _
                     PublicEnumerations.PositionRole.HeaderSectionValueInTotal_TransposedInHeaderSection
                    ' These roles carry no field key and no block identifiers.
                    Me.Field_KeyName = Nothing
                    Me.BlockID_Row = Nothing
                    Me.BlockID_Col = Nothing
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sets both directions of the link, so the scale's LinkedCellInfo points back to this record.
    ''' </summary>
    Public Sub AssociateToScala(ByVal ScalaGraduataAssociata As ScalaGraduata)
        ScalaGraduata = ScalaGraduataAssociata
        ScalaGraduata.LinkedCellInfo = Me
    End Sub
End Class

''' <summary>
''' Serializable holder for the linked grid's key. Restore_LinkedCellInfo sets the whole object to
''' Nothing when that key is not found.
''' </summary>
<Serializable()> Public Class RuntimeRetrievalInfo_LinkedCellInfo
    Public KeyObjectInReportDocumentReportGridVisualLinkata As String
End Class
