Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' General properties of a report field (formats, symbols, labels, field specific styles). The
''' layout is in the three designer parts; this part declares the controls InitializeComponent
''' creates that those parts do not declare, and edits ReportField: every change is stored at once
''' and reported through ReportField_RemoteNotificationStatusChanged (texts wait for their Apply
''' button before the grid is redrawn), each "All ..." button copies the value to every field of
''' that kind of the grid, and closing without OK undoes the changes to this field.
''' </summary>
Public Partial Class ReportFieldPropertyForm
    Inherits System.Windows.Forms.Form

    Public ReportField As ReportField
    Public ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private components As System.ComponentModel.IContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonApplyPrefixSuffix As System.Windows.Forms.Button
    Friend WithEvents ButtonApplySpecialSymbols As System.Windows.Forms.Button
    Friend WithEvents CheckBoxInsertTime As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonTargetNumberAS400Date As System.Windows.Forms.RadioButton

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean
    ''' <summary>
    ''' The scratch board keeps its text from one property form to the next.
    ''' </summary>
    Private Shared TestoScratchBoard As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub ReportFieldPropertyForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ReportField, ReportField_RemoteNotificationStatusChanged,
                                                                    AddressOf LoadClassToInterface,
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                    ReportField.CreateRuntimeLinksForChilds_ReportField(ChildRuntimeLinksCreationMode.FromExistingRuntimeLinksFromParent, Nothing))
            Text &= " [" & ReportField.UserName & "]"
            PictureBoxIconDimension.Visible = ReportField.TipoReportField = TipoReportField.Dimension
            PictureBoxIconMeasure.Visible = ReportField.TipoReportField = TipoReportField.Measure
            PictureBoxIconGridFunction.Visible = ReportField.TipoReportField = TipoReportField.GridFunction
            RichTextBoxScratchBoard.Text = TestoScratchBoard
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

#Region "Load, store, display"

    Private Sub LoadClassToInterface()
        With ReportField
            TextBoxHeaderName.Text = .HeaderName
            RadioButtonTargetDateGeneral.Checked = .DateFormat = DateFormat.ISO8601
            RadioButtonTargetDateAsia.Checked = .DateFormat = DateFormat.Asia
            RadioButtonTargetDateEurope.Checked = .DateFormat = DateFormat.Europa
            RadioButtonTargetDateUSA.Checked = .DateFormat = DateFormat.USA
            CheckBoxInsertTime.Checked = .InsertTimeAlso
            MyNumeric_UpDownDecimalPlaces.Value = Limitato(MyNumeric_UpDownDecimalPlaces, .DecimalPlaces)
            CheckBoxUseDigitSeparator.Checked = .UseDigitSeparator
            RadioButtonTargetNumberEN.Checked = .NumberFormat = NumberFormat.Us
            RadioButtonTargetNumberEU.Checked = .NumberFormat = NumberFormat.Ita
            RadioButtonTargetNumberAS400Date.Checked = .NumberFormat = NumberFormat.ToAs400Date
            CheckBoxUnifyAdjacentCellsWithEqualValues.Checked = .UnifyAdjacentCellsWithEqualValues
            CheckBoxEnableAdditionalSymbols.Checked = .EnableAdditionalSymbols
            TextBoxTextBeforeValue.Text = .TextBeforeValue
            TextBoxTextAfterValue.Text = .TextAfterValue
            CheckBoxShowLabelsOfTotals.Checked = .ShowLabelsOfTotals
            TextBoxNullValueSymbol.Text = .NullValueSymbol
            TextBoxNoRecordsSymbol.Text = .NoRecordsSymbol
            TextBoxNotSetSymbol.Text = .NotSetSymbol
            TextBoxNothingSymbol.Text = .NothingSymbol
            CheckBoxUseObjectSpecificStyle.Checked = .UseObjectSpecificStyle
            CheckBoxUseValueStyle.Checked = .DrawStyleWithAlternate_Values_Active
            CheckBoxUseHeaderStyle.Checked = .DrawStyleWithAlternate_Headers_Active
            CheckBoxUseSectionStyle.Checked = .DrawStyleWithAlternate_Sections_Active
            CheckBoxUseTotalStyle.Checked = .DrawStyleWithAlternate_Totals_Active
            CheckBoxUseTotalLabelStyle.Checked = .DrawStyleWithAlternate_TotalLabels_Active
        End With
    End Sub

    ''' <summary>
    ''' A format with no radio button checked is left as it is.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()
        With ReportField
            If RadioButtonTargetDateGeneral.Checked Then .DateFormat = DateFormat.ISO8601
            If RadioButtonTargetDateAsia.Checked Then .DateFormat = DateFormat.Asia
            If RadioButtonTargetDateEurope.Checked Then .DateFormat = DateFormat.Europa
            If RadioButtonTargetDateUSA.Checked Then .DateFormat = DateFormat.USA
            .InsertTimeAlso = CheckBoxInsertTime.Checked
            .DecimalPlaces = CInt(MyNumeric_UpDownDecimalPlaces.Value)
            .UseDigitSeparator = CheckBoxUseDigitSeparator.Checked
            .SetupNumericalFormatString()
            If RadioButtonTargetNumberEN.Checked Then .NumberFormat = NumberFormat.Us
            If RadioButtonTargetNumberEU.Checked Then .NumberFormat = NumberFormat.Ita
            If RadioButtonTargetNumberAS400Date.Checked Then .NumberFormat = NumberFormat.ToAs400Date
            .UnifyAdjacentCellsWithEqualValues = CheckBoxUnifyAdjacentCellsWithEqualValues.Checked
            .EnableAdditionalSymbols = CheckBoxEnableAdditionalSymbols.Checked
            .ShowLabelsOfTotals = CheckBoxShowLabelsOfTotals.Checked
            .UseObjectSpecificStyle = CheckBoxUseObjectSpecificStyle.Checked
            .DrawStyleWithAlternate_Values_Active = CheckBoxUseValueStyle.Checked
            .DrawStyleWithAlternate_Headers_Active = CheckBoxUseHeaderStyle.Checked
            .DrawStyleWithAlternate_Sections_Active = CheckBoxUseSectionStyle.Checked
            .DrawStyleWithAlternate_Totals_Active = CheckBoxUseTotalStyle.Checked
            .DrawStyleWithAlternate_TotalLabels_Active = CheckBoxUseTotalLabelStyle.Checked
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        With ReportField
            .HeaderName = TextBoxHeaderName.Text
            .TextBeforeValue = TextBoxTextBeforeValue.Text
            .TextAfterValue = TextBoxTextAfterValue.Text
            .NullValueSymbol = TextBoxNullValueSymbol.Text
            .NoRecordsSymbol = TextBoxNoRecordsSymbol.Text
            .NotSetSymbol = TextBoxNotSetSymbol.Text
            .NothingSymbol = TextBoxNothingSymbol.Text
        End With
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With ReportField
            PanelAdditionalSymbols.Enabled = .EnableAdditionalSymbols
            PanelObjectStyle.Enabled = .UseObjectSpecificStyle
            GroupBoxStyleValues.Enabled = .DrawStyleWithAlternate_Values_Active
            GroupBoxStyleHeaders.Enabled = .DrawStyleWithAlternate_Headers_Active
            GroupBoxStyleSections.Enabled = .DrawStyleWithAlternate_Sections_Active
            GroupBoxStyleTotals.Enabled = .DrawStyleWithAlternate_Totals_Active
            GroupBoxStyleTotalLabels.Enabled = .DrawStyleWithAlternate_TotalLabels_Active
            TextBoxStyleValues.Text = NomeStile(.DrawStyleWithAlternate_Values())
            TextBoxStyleHeaders.Text = NomeStile(.DrawStyleWithAlternate_Headers())
            TextBoxStyleSections.Text = NomeStile(.DrawStyleWithAlternate_Sections())
            TextBoxStyleTotals.Text = NomeStile(.DrawStyleWithAlternate_Totals())
            TextBoxStyleTotalLabels.Text = NomeStile(.DrawStyleWithAlternate_TotalLabels())
        End With
    End Sub

    Private Shared Function NomeStile(ByVal DrawStyleWithAlternate As DrawStyleWithAlternate) As String
        If DrawStyleWithAlternate Is Nothing Then Return "(automatic)"
        Return DrawStyleWithAlternate.UserName_DrawStyleWithAlternate
    End Function

    ''' <summary>
    ''' A field needs a header: an empty one keeps the form open.
    ''' </summary>
    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If ReportField.HeaderName Is Nothing OrElse ReportField.HeaderName.Trim = String.Empty Then
            MsgBox("The field header cannot be empty", MsgBoxStyle.Information)
            TabControl1.SelectedTab = TabPage1
            TextBoxHeaderName.Focus()
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "Controls"

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles RadioButtonTargetDateGeneral.CheckedChanged, RadioButtonTargetDateAsia.CheckedChanged, RadioButtonTargetDateEurope.CheckedChanged, RadioButtonTargetDateUSA.CheckedChanged,
                RadioButtonTargetNumberEN.CheckedChanged, RadioButtonTargetNumberEU.CheckedChanged, RadioButtonTargetNumberAS400Date.CheckedChanged,
                CheckBoxInsertTime.CheckedChanged, MyNumeric_UpDownDecimalPlaces.ValoreChanged_TextChanged, CheckBoxUseDigitSeparator.CheckedChanged,
                CheckBoxUnifyAdjacentCellsWithEqualValues.CheckedChanged, CheckBoxEnableAdditionalSymbols.CheckedChanged, CheckBoxShowLabelsOfTotals.CheckedChanged,
                CheckBoxUseObjectSpecificStyle.CheckedChanged, CheckBoxUseValueStyle.CheckedChanged, CheckBoxUseHeaderStyle.CheckedChanged,
                CheckBoxUseSectionStyle.CheckedChanged, CheckBoxUseTotalStyle.CheckedChanged, CheckBoxUseTotalLabelStyle.CheckedChanged
        ' A radio button that goes off is followed by the one that goes on.
        If TypeOf sender Is RadioButton AndAlso Not DirectCast(sender, RadioButton).Checked Then Exit Sub
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxHeaderName.TextChanged, TextBoxTextBeforeValue.TextChanged, TextBoxTextAfterValue.TextChanged,
                TextBoxNullValueSymbol.TextChanged, TextBoxNoRecordsSymbol.TextChanged, TextBoxNotSetSymbol.TextChanged, TextBoxNothingSymbol.TextChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    ''' <summary>
    ''' The texts typed so far are shown on the grid.
    ''' </summary>
    Private Sub ButtonApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonApplyHeader.Click, ButtonApplyPrefixSuffix.Click, ButtonApplySpecialSymbols.Click
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub RichTextBoxScratchBoard_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RichTextBoxScratchBoard.TextChanged
        TestoScratchBoard = RichTextBoxScratchBoard.Text
    End Sub

    Private Sub ButtonHowTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHowTo.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonHowTo_Click_IC, Initialized)
    End Sub

    Public Sub ButtonHowTo_Click_IC()
        ApriFileDocumentazione(MessagingSystemForWinforms, I_HelpFiles.FieldPropertiesAndStyles_htm)
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub

#End Region

#Region "Apply to all"

    Private Sub ButtonDateFormatApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDateFormatApplyAllDimensions.Click, ButtonDateFormatApplyAllMeasures.Click, ButtonDateFormatApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF)
                                  RF.DateFormat = ReportField.DateFormat
                                  RF.InsertTimeAlso = ReportField.InsertTimeAlso
                              End Sub)
    End Sub

    Private Sub ButtonDecimalPlacesApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDecimalPlacesApplyAllDimensions.Click, ButtonDecimalPlacesApplyAllMeasures.Click, ButtonDecimalPlacesApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.DecimalPlaces = ReportField.DecimalPlaces)
    End Sub

    Private Sub ButtonDigitSeparatorApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDigitSeparatorApplyAllDimensions.Click, ButtonDigitSeparatorApplyAllMeasures.Click, ButtonDigitSeparatorApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.UseDigitSeparator = ReportField.UseDigitSeparator)
    End Sub

    Private Sub ButtonNumberStyleApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNumberStyleApplyAllDimensions.Click, ButtonNumberStyleApplyAllMeasures.Click, ButtonNumberStyleApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.NumberFormat = ReportField.NumberFormat)
    End Sub

    Private Sub ButtonUnifyAdjacentCellsWithEqualValuesApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions.Click
        ApplicaATutti(sender, Sub(RF) RF.UnifyAdjacentCellsWithEqualValues = ReportField.UnifyAdjacentCellsWithEqualValues)
    End Sub

    Private Sub ButtonShowLabelsOfTotalsApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonShowLabelsOfTotalsApplyAllMeasures.Click, ButtonShowLabelsOfTotalsApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.ShowLabelsOfTotals = ReportField.ShowLabelsOfTotals)
    End Sub

    Private Sub ButtonNullValueSymbolApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNullValueSymbolApplyAllDimensions.Click, ButtonNullValueSymbolApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.NullValueSymbol = ReportField.NullValueSymbol)
    End Sub

    Private Sub ButtonNoRecordsSymbolApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNoRecordsSymbolApplyAllMeasures.Click, ButtonNoRecordsSymbolApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.NoRecordsSymbol = ReportField.NoRecordsSymbol)
    End Sub

    Private Sub ButtonNotSetSymbolApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNotSetSymbolApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.NotSetSymbol = ReportField.NotSetSymbol)
    End Sub

    Private Sub ButtonNothingSymbolApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNothingSymbolApplyAllFunctionForGrids.Click
        ApplicaATutti(sender, Sub(RF) RF.NothingSymbol = ReportField.NothingSymbol)
    End Sub

    Private Sub ApplicaATutti(ByVal Bottone As Object, ByVal Copia As Action(Of ReportField))
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub() ApplicaATutti_IC(DirectCast(Bottone, Button).Name, Copia), Initialized)
    End Sub

    ''' <summary>
    ''' Copia takes the value of this field to every other field of the grid of the kind the button
    ''' ends with: Dimensions, Measures or FunctionForGrids.
    ''' </summary>
    Public Sub ApplicaATutti_IC(ByVal NomeBottone As String, ByVal Copia As Action(Of ReportField))
        Dim Tipo As TipoReportField = TipoReportField.GridFunction
        If NomeBottone.EndsWith("Dimensions") Then Tipo = TipoReportField.Dimension
        If NomeBottone.EndsWith("Measures") Then Tipo = TipoReportField.Measure
        For Each RF As ReportField In ReportField.ReportGridVisual.ReportGridEngine.OggettiFieldReport.Values
            If RF IsNot ReportField AndAlso RF.TipoReportField = Tipo Then
                Copia(RF)
                RF.SetupNumericalFormatString()
                ReportField_RemoteNotificationStatusChanged.Invoke(RF, RemoteRealTimeEffectType.RefreshWanted)
            End If
        Next
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

#End Region

#Region "Field specific styles"

    Private Sub ButtonDefineStyle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDefineStyleValues.Click, ButtonDefineStyleHeaders.Click, ButtonDefineStyleSections.Click, ButtonDefineStyleTotals.Click, ButtonDefineStyleTotalLabels.Click
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        Dim Tipo As TypeStyleInEdit = TypeStyleInEdit.Value
        If sender Is ButtonDefineStyleHeaders Then Tipo = TypeStyleInEdit.Header
        If sender Is ButtonDefineStyleSections Then Tipo = TypeStyleInEdit.Section
        If sender Is ButtonDefineStyleTotals Then Tipo = TypeStyleInEdit.Total
        If sender Is ButtonDefineStyleTotalLabels Then Tipo = TypeStyleInEdit.TotalLabel
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub() ButtonDefineStyle_Click_IC(Tipo), Initialized)
    End Sub

    ''' <summary>
    ''' Opens the style editor on the field's style of that kind; a field without one first gets a
    ''' new user style there, in use.
    ''' </summary>
    Public Sub ButtonDefineStyle_Click_IC(ByVal Tipo As TypeStyleInEdit)
        With ReportField
            .TypeStyleInEdit = Tipo
            Dim Stile As DrawStyleWithAlternate = StileDelCampo(Tipo)
            If Stile Is Nothing Then
                Stile = .ReportGridVisual.ReportGridStyles.NuovoStileUtente(MessagingSystemForWinforms)
                Dim Chiave As String = Stile.DrawStyleWithAlternateKeyName
                Select Case Tipo
                    Case TypeStyleInEdit.Value
                        .DrawStyleWithAlternate_Value_KeyName = Chiave
                        .DrawStyleWithAlternate_Values_Active = True
                    Case TypeStyleInEdit.Header
                        .DrawStyleWithAlternate_Header_KeyName = Chiave
                        .DrawStyleWithAlternate_Headers_Active = True
                    Case TypeStyleInEdit.Section
                        .DrawStyleWithAlternate_Section_KeyName = Chiave
                        .DrawStyleWithAlternate_Sections_Active = True
                    Case TypeStyleInEdit.Total
                        .DrawStyleWithAlternate_Total_KeyName = Chiave
                        .DrawStyleWithAlternate_Totals_Active = True
                    Case TypeStyleInEdit.TotalLabel
                        .DrawStyleWithAlternate_TotalLabel_KeyName = Chiave
                        .DrawStyleWithAlternate_TotalLabels_Active = True
                End Select
                .UseObjectSpecificStyle = True
                InteractiveInterfaceInfo.ReloadLocalStoreAllRemoteReloadAndRefresh()
            End If
            Stile.EditStyle(Me, AddressOf DrawStyleWithAlternate_RemoteNotificationStatusChanged)
        End With
    End Sub

    Private Function StileDelCampo(ByVal Tipo As TypeStyleInEdit) As DrawStyleWithAlternate
        Select Case Tipo
            Case TypeStyleInEdit.Header
                Return ReportField.DrawStyleWithAlternate_Headers()
            Case TypeStyleInEdit.Section
                Return ReportField.DrawStyleWithAlternate_Sections()
            Case TypeStyleInEdit.Total
                Return ReportField.DrawStyleWithAlternate_Totals()
            Case TypeStyleInEdit.TotalLabel
                Return ReportField.DrawStyleWithAlternate_TotalLabels()
        End Select
        Return ReportField.DrawStyleWithAlternate_Values()
    End Function

    ''' <summary>
    ''' The style editor changed a style of this field: its name is shown again and the grid redrawn.
    ''' </summary>
    Public Sub DrawStyleWithAlternate_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.ChainReact(RemoteRealTimeEffectType)
    End Sub

#End Region

End Class
