Imports AppBasics

''' <summary>
''' Editor of an AlarmEffect, what an alert does to the cells it applies to: the text shown
''' instead of the value, the image added to the cell and the user style used for it, with the
''' parts of the cell's own style to keep. Each change is written to the effect at once, marks it
''' changed and is reported through AlarmEffect_RemoteNotificationStatusChanged.
''' </summary>
Public Class EffectEditorForm
    Inherits System.Windows.Forms.Form

    Public AlarmEffect As AlarmEffect
    Public AlarmEffect_RemoteNotificationStatusChanged As EventHandler

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    ''' <summary>
    ''' True while the controls are being filled, so their change events store nothing.
    ''' </summary>
    Private Caricamento As Boolean
    Private StiliUtente As New List(Of DrawStyleWithAlternate)

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents ComboBoxTextTreatment As New ComboBox
    Private WithEvents TextBoxEffectText As New TextBox
    Private WithEvents CheckBoxAddImage As New CheckBox
    Private WithEvents ButtonLoadImage As New Button
    Private PictureBoxImage As New PictureBox
    Private WithEvents ComboBoxAlertImageLayout As New ComboBox
    Private WithEvents NumericUpDownImageWidth As New NumericUpDown
    Private WithEvents NumericUpDownImageHeight As New NumericUpDown
    Private WithEvents CheckBoxUseThisStyle As New CheckBox
    Private WithEvents ComboBoxUserStyle As New ComboBox
    Private WithEvents CheckBoxUseFormatExceptions As New CheckBox
    Private WithEvents CheckBoxLeaveFontUnchanged As New CheckBox
    Private WithEvents CheckBoxLeaveForecolorUnchanged As New CheckBox
    Private WithEvents CheckBoxLeaveBackcolorUnchanged As New CheckBox
    Private WithEvents CheckBoxLeaveAlignUnchanged As New CheckBox
    Private WithEvents CheckBoxLeaveVAlignUnchanged As New CheckBox
    Private WithEvents CheckBoxLeaveBorderStyleUnchanged As New CheckBox
    Private PanelFormatExceptions As New Panel

    Private WithEvents ButtonClose As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Effect"
        ClientSize = New Size(440, 520)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Name", 12, 15)
        TextBoxUserName.SetBounds(100, 12, 325, 20)
        Controls.Add(TextBoxUserName)

        Dim GroupBoxText As New GroupBox
        GroupBoxText.Text = "Text"
        GroupBoxText.SetBounds(12, 42, 413, 78)
        AggiungiEtichetta(GroupBoxText, "Cell text", 10, 23)
        ComboBoxTextTreatment.SetBounds(88, 20, 200, 21)
        ComboBoxTextTreatment.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxTextTreatment.Items.AddRange(New Object() {PublicEnumerations.TextTreatment.LeaveTextUnchanged, PublicEnumerations.TextTreatment.UseThisText})
        AggiungiEtichetta(GroupBoxText, "Alert text", 10, 50)
        TextBoxEffectText.SetBounds(88, 47, 310, 20)
        GroupBoxText.Controls.AddRange(New Control() {ComboBoxTextTreatment, TextBoxEffectText})
        Controls.Add(GroupBoxText)

        Dim GroupBoxImage As New GroupBox
        GroupBoxImage.Text = "Image"
        GroupBoxImage.SetBounds(12, 126, 413, 130)
        CheckBoxAddImage.Text = "Add an image to the cell"
        CheckBoxAddImage.SetBounds(10, 20, 200, 20)
        ButtonLoadImage.Text = "Load image..."
        ButtonLoadImage.SetBounds(10, 46, 100, 23)
        PictureBoxImage.SetBounds(330, 20, 64, 64)
        PictureBoxImage.SizeMode = PictureBoxSizeMode.Zoom
        PictureBoxImage.BorderStyle = BorderStyle.FixedSingle
        AggiungiEtichetta(GroupBoxImage, "Layout", 10, 80)
        ComboBoxAlertImageLayout.SetBounds(88, 77, 120, 21)
        ComboBoxAlertImageLayout.DropDownStyle = ComboBoxStyle.DropDownList
        For Each Valore As PublicEnumerations.AlertImageLayout In [Enum].GetValues(GetType(PublicEnumerations.AlertImageLayout))
            If Valore <> PublicEnumerations.AlertImageLayout.NonImpostato AndAlso Not ComboBoxAlertImageLayout.Items.Contains(Valore) Then ComboBoxAlertImageLayout.Items.Add(Valore)
        Next
        AggiungiEtichetta(GroupBoxImage, "Width", 215, 50)
        NumericUpDownImageWidth.SetBounds(260, 47, 60, 20)
        AggiungiEtichetta(GroupBoxImage, "Height", 215, 80)
        NumericUpDownImageHeight.SetBounds(260, 77, 60, 20)
        For Each Numeric As NumericUpDown In New NumericUpDown() {NumericUpDownImageWidth, NumericUpDownImageHeight}
            Numeric.Minimum = 1
            Numeric.Maximum = 2000
        Next
        GroupBoxImage.Controls.AddRange(New Control() {CheckBoxAddImage, ButtonLoadImage, PictureBoxImage, ComboBoxAlertImageLayout, NumericUpDownImageWidth, NumericUpDownImageHeight})
        Controls.Add(GroupBoxImage)

        Dim GroupBoxStyle As New GroupBox
        GroupBoxStyle.Text = "Style"
        GroupBoxStyle.SetBounds(12, 262, 413, 200)
        CheckBoxUseThisStyle.Text = "Draw the cell with"
        CheckBoxUseThisStyle.SetBounds(10, 20, 130, 20)
        ComboBoxUserStyle.SetBounds(145, 19, 253, 21)
        ComboBoxUserStyle.DropDownStyle = ComboBoxStyle.DropDownList
        CheckBoxUseFormatExceptions.Text = "Keep these parts of the cell's own style:"
        CheckBoxUseFormatExceptions.SetBounds(10, 48, 300, 20)
        PanelFormatExceptions.SetBounds(25, 70, 380, 120)
        Dim Y As Integer = 0
        For Each Coppia As KeyValuePair(Of CheckBox, String) In New KeyValuePair(Of CheckBox, String)() {
                New KeyValuePair(Of CheckBox, String)(CheckBoxLeaveFontUnchanged, "Font"),
                New KeyValuePair(Of CheckBox, String)(CheckBoxLeaveForecolorUnchanged, "Text colour"),
                New KeyValuePair(Of CheckBox, String)(CheckBoxLeaveBackcolorUnchanged, "Background colour"),
                New KeyValuePair(Of CheckBox, String)(CheckBoxLeaveAlignUnchanged, "Horizontal alignment"),
                New KeyValuePair(Of CheckBox, String)(CheckBoxLeaveVAlignUnchanged, "Vertical alignment"),
                New KeyValuePair(Of CheckBox, String)(CheckBoxLeaveBorderStyleUnchanged, "Border")}
            Coppia.Key.Text = Coppia.Value
            Coppia.Key.SetBounds(0, Y, 300, 20)
            PanelFormatExceptions.Controls.Add(Coppia.Key)
            Y += 20
        Next
        GroupBoxStyle.Controls.AddRange(New Control() {CheckBoxUseThisStyle, ComboBoxUserStyle, CheckBoxUseFormatExceptions, PanelFormatExceptions})
        Controls.Add(GroupBoxStyle)

        ButtonClose.Text = "Close"
        ButtonClose.Location = New Point(350, 470)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {ButtonClose, StatusStrip1})
        CancelButton = ButtonClose
    End Sub

    Private Sub EffectEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Text &= " [" & AlarmEffect.UserName_AlarmEffect & "]"
            LoadClassToInterface()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        Caricamento = True
        Try
            With AlarmEffect
                TextBoxUserName.Text = .UserName_AlarmEffect
                ComboBoxTextTreatment.SelectedItem = .TextTreatment
                TextBoxEffectText.Text = .EffectText
                CheckBoxAddImage.Checked = .AddImage
                ComboBoxAlertImageLayout.SelectedItem = .AlertImageLayout
                If .ImageProperties IsNot Nothing Then
                    PictureBoxImage.Image = .ImageProperties.ImmagineOriginale
                    NumericUpDownImageWidth.Value = Math.Max(1, Math.Min(2000, .ImageProperties.SizeImmagineRidimensionata.Width))
                    NumericUpDownImageHeight.Value = Math.Max(1, Math.Min(2000, .ImageProperties.SizeImmagineRidimensionata.Height))
                End If
                CheckBoxUseThisStyle.Checked = .UseThisStyle
                ' The effect refers to one of the grid's user styles.
                StiliUtente.Clear()
                ComboBoxUserStyle.Items.Clear()
                For Each Stile As DrawStyleWithAlternate In .ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Values
                    StiliUtente.Add(Stile)
                    ComboBoxUserStyle.Items.Add(Stile.UserName_DrawStyleWithAlternate)
                Next
                If .DrawStyleWithAlternate IsNot Nothing Then ComboBoxUserStyle.SelectedIndex = StiliUtente.FindIndex(Function(Stile) Stile.DrawStyleWithAlternateKeyName = AlarmEffect.DrawStyleWithAlternate.DrawStyleWithAlternateKeyName)
                CheckBoxUseFormatExceptions.Checked = .UseFormatExceptions
                CheckBoxLeaveFontUnchanged.Checked = .LeaveFontUnchanged
                CheckBoxLeaveForecolorUnchanged.Checked = .LeaveForecolorUnchanged
                CheckBoxLeaveBackcolorUnchanged.Checked = .LeaveBackcolorUnchanged
                CheckBoxLeaveAlignUnchanged.Checked = .LeaveAlignUnchanged
                CheckBoxLeaveVAlignUnchanged.Checked = .LeaveVAlignUnchanged
                CheckBoxLeaveBorderStyleUnchanged.Checked = .LeaveBorderStyleUnchanged
            End With
            Display()
        Finally
            Caricamento = False
        End Try
    End Sub

    Private Sub Display()
        With AlarmEffect
            TextBoxEffectText.Enabled = (.TextTreatment = PublicEnumerations.TextTreatment.UseThisText)
            ButtonLoadImage.Enabled = .AddImage
            ComboBoxAlertImageLayout.Enabled = .AddImage
            NumericUpDownImageWidth.Enabled = .AddImage AndAlso .ImageProperties IsNot Nothing
            NumericUpDownImageHeight.Enabled = NumericUpDownImageWidth.Enabled
            ComboBoxUserStyle.Enabled = .UseThisStyle
            CheckBoxUseFormatExceptions.Enabled = .UseThisStyle
            PanelFormatExceptions.Enabled = .UseThisStyle AndAlso .UseFormatExceptions
        End With
    End Sub

    Private Sub StoreSettingsOfControls()
        With AlarmEffect
            .UserName_AlarmEffect = TextBoxUserName.Text.Trim
            If ComboBoxTextTreatment.SelectedItem IsNot Nothing Then .TextTreatment = CType(ComboBoxTextTreatment.SelectedItem, PublicEnumerations.TextTreatment)
            .EffectText = TextBoxEffectText.Text
            .AddImage = CheckBoxAddImage.Checked
            If ComboBoxAlertImageLayout.SelectedItem IsNot Nothing Then .AlertImageLayout = CType(ComboBoxAlertImageLayout.SelectedItem, PublicEnumerations.AlertImageLayout)
            If .ImageProperties IsNot Nothing Then .ImageProperties.SizeImmagineRidimensionata = New Size(CInt(NumericUpDownImageWidth.Value), CInt(NumericUpDownImageHeight.Value))
            .UseThisStyle = CheckBoxUseThisStyle.Checked
            If ComboBoxUserStyle.SelectedIndex >= 0 Then .DrawStyleWithAlternate = StiliUtente(ComboBoxUserStyle.SelectedIndex)
            .UseFormatExceptions = CheckBoxUseFormatExceptions.Checked
            .LeaveFontUnchanged = CheckBoxLeaveFontUnchanged.Checked
            .LeaveForecolorUnchanged = CheckBoxLeaveForecolorUnchanged.Checked
            .LeaveBackcolorUnchanged = CheckBoxLeaveBackcolorUnchanged.Checked
            .LeaveAlignUnchanged = CheckBoxLeaveAlignUnchanged.Checked
            .LeaveVAlignUnchanged = CheckBoxLeaveVAlignUnchanged.Checked
            .LeaveBorderStyleUnchanged = CheckBoxLeaveBorderStyleUnchanged.Checked
            .StatusChanged = True
        End With
        Display()
        AlarmEffect_RemoteNotificationStatusChanged.Invoke(AlarmEffect, EventArgs.Empty)
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxUserName.Validated, TextBoxEffectText.Validated, ComboBoxTextTreatment.SelectionChangeCommitted, CheckBoxAddImage.CheckedChanged,
                ComboBoxAlertImageLayout.SelectionChangeCommitted, NumericUpDownImageWidth.ValueChanged, NumericUpDownImageHeight.ValueChanged,
                CheckBoxUseThisStyle.CheckedChanged, ComboBoxUserStyle.SelectionChangeCommitted, CheckBoxUseFormatExceptions.CheckedChanged,
                CheckBoxLeaveFontUnchanged.CheckedChanged, CheckBoxLeaveForecolorUnchanged.CheckedChanged, CheckBoxLeaveBackcolorUnchanged.CheckedChanged,
                CheckBoxLeaveAlignUnchanged.CheckedChanged, CheckBoxLeaveVAlignUnchanged.CheckedChanged, CheckBoxLeaveBorderStyleUnchanged.CheckedChanged
        If Caricamento OrElse Not Initialized Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf StoreSettingsOfControls, Initialized)
    End Sub

    Private Sub ButtonLoadImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLoadImage.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonLoadImage_Click_IC, Initialized)
    End Sub

    Public Sub ButtonLoadImage_Click_IC()
        Dim ImageProperties As New ImageProperties
        If Not MeterEditorForm.CaricaImmagine(ImageProperties) Then Exit Sub
        AlarmEffect.ImageProperties = ImageProperties
        LoadClassToInterface()
        StoreSettingsOfControls()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.Click
        Validate()
        Close()
    End Sub
End Class
