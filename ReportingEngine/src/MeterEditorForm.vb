Imports AppBasics

''' <summary>
''' Editor of the meter of a report field (ReportField.ImageMeter): the layout of the meter in the
''' cells, the symbol image repeated to draw it, the value range it spans and the number of
''' symbols. A field without a meter gets one here, laid out as MeterLayout_None until the user
''' chooses a layout. Changes are stored at once and reported through
''' ReportField_RemoteNotificationStatusChanged; closing without OK undoes them.
''' </summary>
Public Class MeterEditorForm
    Inherits System.Windows.Forms.Form

    Public ReportField As ReportField
    Public ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents ComboBoxMeterLayout As New ComboBox
    Private PictureBoxSymbol As New PictureBox
    Private LabelSymbolFile As New Label
    Private WithEvents ButtonLoadSymbol As New Button
    Private WithEvents NumericUpDownSymbolWidth As New NumericUpDown
    Private WithEvents NumericUpDownSymbolHeight As New NumericUpDown
    Private WithEvents CheckBoxMaintainProportions As New CheckBox
    Private WithEvents NumericUpDownValoreMin As New NumericUpDown
    Private WithEvents NumericUpDownValoreMax As New NumericUpDown
    Private WithEvents ButtonComputeBounds As New Button
    Private WithEvents CheckBoxRecomputeBounds As New CheckBox
    Private WithEvents NumericUpDownMinNumSymbols As New NumericUpDown
    Private WithEvents NumericUpDownMaxNumSymbols As New NumericUpDown
    Private WithEvents ComboBoxTipoTroncamentoMeter As New ComboBox

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Meter"
        ClientSize = New Size(430, 410)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Layout", 12, 15)
        ComboBoxMeterLayout.SetBounds(150, 12, 265, 21)
        ComboBoxMeterLayout.DropDownStyle = ComboBoxStyle.DropDownList
        ' The layouts that a cell draws (Cell.NecessaryWidth, NecessaryHeight, ComputeMeterAndTextPositions).
        For Each Valore As PublicEnumerations.MeterLayout In New PublicEnumerations.MeterLayout() {PublicEnumerations.MeterLayout.MeterLayout_None, PublicEnumerations.MeterLayout.MeterLayout_Metro,
                PublicEnumerations.MeterLayout.MeterLayout_Up, PublicEnumerations.MeterLayout.MeterLayout_Down, PublicEnumerations.MeterLayout.MeterLayout_VSx, PublicEnumerations.MeterLayout.MeterLayout_VDx}
            ComboBoxMeterLayout.Items.Add(Valore)
        Next

        Dim GroupBoxSymbol As New GroupBox
        GroupBoxSymbol.Text = "Symbol"
        GroupBoxSymbol.SetBounds(12, 44, 403, 120)
        PictureBoxSymbol.SetBounds(10, 20, 64, 64)
        PictureBoxSymbol.SizeMode = PictureBoxSizeMode.Zoom
        PictureBoxSymbol.BorderStyle = BorderStyle.FixedSingle
        LabelSymbolFile.SetBounds(10, 90, 380, 20)
        ButtonLoadSymbol.Text = "Load image..."
        ButtonLoadSymbol.SetBounds(85, 20, 100, 23)
        NumericUpDownSymbolWidth.SetBounds(245, 20, 60, 20)
        NumericUpDownSymbolHeight.SetBounds(245, 46, 60, 20)
        For Each Numeric As NumericUpDown In New NumericUpDown() {NumericUpDownSymbolWidth, NumericUpDownSymbolHeight}
            Numeric.Minimum = 1
            Numeric.Maximum = 2000
        Next
        CheckBoxMaintainProportions.Text = "Keep proportions"
        CheckBoxMaintainProportions.SetBounds(245, 70, 150, 20)
        GroupBoxSymbol.Controls.AddRange(New Control() {PictureBoxSymbol, LabelSymbolFile, ButtonLoadSymbol, NumericUpDownSymbolWidth, NumericUpDownSymbolHeight, CheckBoxMaintainProportions})
        AggiungiEtichetta(GroupBoxSymbol, "Width", 195, 23)
        AggiungiEtichetta(GroupBoxSymbol, "Height", 195, 49)
        Controls.Add(GroupBoxSymbol)

        AggiungiEtichetta(Me, "Value at the first symbol", 12, 177)
        NumericUpDownValoreMin.SetBounds(150, 174, 120, 20)
        AggiungiEtichetta(Me, "Value at the last symbol", 12, 203)
        NumericUpDownValoreMax.SetBounds(150, 200, 120, 20)
        For Each Numeric As NumericUpDown In New NumericUpDown() {NumericUpDownValoreMin, NumericUpDownValoreMax}
            Numeric.Minimum = Decimal.MinValue
            Numeric.Maximum = Decimal.MaxValue
            Numeric.DecimalPlaces = 2
        Next
        ButtonComputeBounds.Text = "From the values"
        ButtonComputeBounds.SetBounds(280, 186, 135, 23)
        CheckBoxRecomputeBounds.Text = "Recompute the range at each regeneration"
        CheckBoxRecomputeBounds.SetBounds(12, 228, 400, 20)
        AggiungiEtichetta(Me, "Symbols at the first value", 12, 259)
        NumericUpDownMinNumSymbols.SetBounds(150, 256, 60, 20)
        AggiungiEtichetta(Me, "Symbols at the last value", 12, 285)
        NumericUpDownMaxNumSymbols.SetBounds(150, 282, 60, 20)
        For Each Numeric As NumericUpDown In New NumericUpDown() {NumericUpDownMinNumSymbols, NumericUpDownMaxNumSymbols}
            Numeric.Minimum = 0
            Numeric.Maximum = 100
        Next
        AggiungiEtichetta(Me, "Partial symbols", 12, 311)
        ComboBoxTipoTroncamentoMeter.SetBounds(150, 308, 150, 21)
        ComboBoxTipoTroncamentoMeter.DropDownStyle = ComboBoxStyle.DropDownList
        For Each Valore As PublicEnumerations.TipoTroncamentoMeter In [Enum].GetValues(GetType(PublicEnumerations.TipoTroncamentoMeter))
            If Valore <> PublicEnumerations.TipoTroncamentoMeter.NonImpostato Then ComboBoxTipoTroncamentoMeter.Items.Add(Valore)
        Next
        Controls.AddRange(New Control() {ComboBoxMeterLayout, NumericUpDownValoreMin, NumericUpDownValoreMax, ButtonComputeBounds, CheckBoxRecomputeBounds,
                                         NumericUpDownMinNumSymbols, NumericUpDownMaxNumSymbols, ComboBoxTipoTroncamentoMeter})

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(259, 350)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(340, 350)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {ButtonOK, ButtonCancel, StatusStrip1})
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
    End Sub

    ''' <summary>
    ''' Asks for an image file and puts a copy of it in ImageProperties (so the file is not kept
    ''' open), at its own size. Returns False when the user cancels. Also used by the effect
    ''' editor for the alert image.
    ''' </summary>
    Friend Shared Function CaricaImmagine(ByVal ImageProperties As ImageProperties) As Boolean
        Using OpenFileDialog As New OpenFileDialog
            OpenFileDialog.Filter = "Images|*.png;*.gif;*.jpg;*.jpeg;*.bmp;*.ico|All files|*.*"
            If OpenFileDialog.ShowDialog() <> DialogResult.OK Then Return False
            Dim Immagine As Bitmap
            Using Originale As Image = Image.FromFile(OpenFileDialog.FileName)
                Immagine = New Bitmap(Originale)
            End Using
            With ImageProperties
                .ImmagineOriginale = Immagine
                .NomeFile = OpenFileDialog.FileName
                .Name_ImageFileAssociatedWithImageProperties = IO.Path.GetFileName(OpenFileDialog.FileName)
                .SizeImmagineRidimensionata = Immagine.Size
                .ImgUsaAlphaTransparency = GDIRoutines.GDIRoutines.ImageUsesAlphaTransparency(Immagine, True)
            End With
        End Using
        Return True
    End Function

    Private Sub MeterEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            If ReportField.ImageMeter Is Nothing Then
                ReportField.ImageMeter = New ImageMeter(ReportField)
                With ReportField.ImageMeter
                    .ImagePropertiesSymbolImage = New ImageProperties
                    .MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None
                End With
            End If
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ReportField, ReportField_RemoteNotificationStatusChanged,
                                                                    AddressOf LoadClassToInterface,
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                    ReportField.CreateRuntimeLinksForChilds_ReportField(PublicEnumerations.ChildRuntimeLinksCreationMode.FromExistingRuntimeLinksFromParent, Nothing))
            Text &= " [" & ReportField.UserName & "]"
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With ReportField.ImageMeter
            ComboBoxMeterLayout.SelectedItem = .MeterLayout
            NumericUpDownSymbolWidth.Value = Math.Max(1, Math.Min(2000, .ImagePropertiesSymbolImage.SizeImmagineRidimensionata.Width))
            NumericUpDownSymbolHeight.Value = Math.Max(1, Math.Min(2000, .ImagePropertiesSymbolImage.SizeImmagineRidimensionata.Height))
            CheckBoxMaintainProportions.Checked = .ImagePropertiesSymbolImage.MaintainProportions
            NumericUpDownValoreMin.Value = CDec(.ValoreMin)
            NumericUpDownValoreMax.Value = CDec(.ValoreMax)
            CheckBoxRecomputeBounds.Checked = .RecomputeBoundsAtEachRegeneration
            NumericUpDownMinNumSymbols.Value = Math.Max(0, Math.Min(100, .MinNumSymbols))
            NumericUpDownMaxNumSymbols.Value = Math.Max(0, Math.Min(100, .MaxNumSymbols))
            ComboBoxTipoTroncamentoMeter.SelectedItem = .TipoTroncamentoMeter
        End With
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With ReportField.ImageMeter
            If ComboBoxMeterLayout.SelectedItem IsNot Nothing Then .MeterLayout = CType(ComboBoxMeterLayout.SelectedItem, PublicEnumerations.MeterLayout)
            .ImagePropertiesSymbolImage.MaintainProportions = CheckBoxMaintainProportions.Checked
            .ImagePropertiesSymbolImage.SizeImmagineRidimensionata = New Size(CInt(NumericUpDownSymbolWidth.Value), CInt(NumericUpDownSymbolHeight.Value))
            .ValoreMin = CDbl(NumericUpDownValoreMin.Value)
            .ValoreMax = CDbl(NumericUpDownValoreMax.Value)
            .RecomputeBoundsAtEachRegeneration = CheckBoxRecomputeBounds.Checked
            .MinNumSymbols = CInt(NumericUpDownMinNumSymbols.Value)
            .MaxNumSymbols = CInt(NumericUpDownMaxNumSymbols.Value)
            If ComboBoxTipoTroncamentoMeter.SelectedItem IsNot Nothing Then .TipoTroncamentoMeter = CType(ComboBoxTipoTroncamentoMeter.SelectedItem, PublicEnumerations.TipoTroncamentoMeter)
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    ''' <summary>
    ''' A meter is drawn with its symbol, so the layout is chosen once a symbol is loaded.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()
        With ReportField.ImageMeter.ImagePropertiesSymbolImage
            PictureBoxSymbol.Image = .ImmagineOriginale
            LabelSymbolFile.Text = .Name_ImageFileAssociatedWithImageProperties
            ComboBoxMeterLayout.Enabled = .ImmagineOriginale IsNot Nothing
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ComboBoxMeterLayout.SelectionChangeCommitted, ComboBoxTipoTroncamentoMeter.SelectionChangeCommitted, CheckBoxMaintainProportions.CheckedChanged,
                NumericUpDownSymbolHeight.ValueChanged, NumericUpDownValoreMin.ValueChanged, NumericUpDownValoreMax.ValueChanged,
                CheckBoxRecomputeBounds.CheckedChanged, NumericUpDownMinNumSymbols.ValueChanged, NumericUpDownMaxNumSymbols.ValueChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    ''' <summary>
    ''' With proportions kept, the height follows the width in the ratio of the original image.
    ''' </summary>
    Private Sub NumericUpDownSymbolWidth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDownSymbolWidth.ValueChanged
        If InteractiveInterfaceInfo Is Nothing OrElse InteractiveInterfaceInfo.InteractiveControls_SR Then Exit Sub
        Dim Originale As Image = ReportField.ImageMeter.ImagePropertiesSymbolImage.ImmagineOriginale
        If CheckBoxMaintainProportions.Checked AndAlso Originale IsNot Nothing Then
            InteractiveInterfaceInfo.InteractiveControls_SR = True
            NumericUpDownSymbolHeight.Value = Math.Max(1, Math.Min(2000, CInt(NumericUpDownSymbolWidth.Value * Originale.Height / Originale.Width)))
            InteractiveInterfaceInfo.InteractiveControls_SR = False
        End If
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub ButtonLoadSymbol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLoadSymbol.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonLoadSymbol_Click_IC, Initialized)
    End Sub

    Public Sub ButtonLoadSymbol_Click_IC()
        If CaricaImmagine(ReportField.ImageMeter.ImagePropertiesSymbolImage) Then InteractiveInterfaceInfo.ReloadLocalStoreAllRemoteReloadAndRefresh()
    End Sub

    Private Sub ButtonComputeBounds_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonComputeBounds.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonComputeBounds_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Takes the range from the numeric values now in the field's cells; with no numeric value
    ''' (Min above Max) the range is left as it is.
    ''' </summary>
    Public Sub ButtonComputeBounds_Click_IC()
        Dim Min, Max As Double
        ReportField.ImpostaMinMax(MessagingSystemForWinforms, Min, Max)
        If Min > Max Then
            MessagingSystemForWinforms.StoreMultiLineInfoText("No numeric value in the cells of " & ReportField.UserName)
            Exit Sub
        End If
        With ReportField.ImageMeter
            .ValoreMin = Min
            .ValoreMax = Max
            .MinMaxComputedOnce = True
        End With
        InteractiveInterfaceInfo.ReloadLocalStoreAllRemoteReloadAndRefresh()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub

    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
End Class
