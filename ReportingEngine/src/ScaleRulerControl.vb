' Binds a ScaleRuler's settings to WinForms check boxes, value controls, radio buttons and text
' boxes, and writes edits back. Initialize_ScaleRulerControl gives InteractiveInterfaceInfo four
' callbacks. LoadClassToInterface fills the controls from the ruler,
' StoreSettingsOfControlsRefreshWanted copies them back, StoreSettingsOfControlsDoNotWantRefresh
' is the no-refresh counterpart, and Display_InternalProcessing_NoEventRaising sets visibility and
' enabled state. Each change on a control in the Handles list, and each remote notification from
' the nested draw style and font editors, calls StoreAll_RemoteReloadAndRefresh on that object.
' ScaleRuler and its notification handler must be assigned before initialization, because both are
' passed in at that point.
Imports GDI = System.Drawing
Imports DGI = System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports AppBasics

Public Class ScaleRulerControl
    ''' <summary>
    ''' Ruler being edited; it must be set before Initialize_ScaleRulerControl, since the load and
    ''' store methods dereference it without a null check.
    ''' </summary>
    Public ScaleRuler As ScaleRuler
    ''' <summary>
    ''' Passed to InteractiveInterfaceInfo along with the ruler at initialization; assigning this
    ''' field afterwards does not replace the delegate already handed over.
    ''' </summary>
    Public ScaleRuler_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Stays Nothing until Initialize_ScaleRulerControl runs; the event handlers test for Nothing,
    ''' so control events raised before then are ignored.
    ''' </summary>
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Public Sub Initialize_ScaleRulerControl(MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ScaleRuler, ScaleRuler_RemoteNotificationStatusChanged,
                                                                AddressOf LoadClassToInterface,
                                                                AddressOf StoreSettingsOfControlsRefreshWanted,
                                                                AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                AddressOf Display_InternalProcessing_NoEventRaising,
                                                                Me.MessagingSystemForWinforms)
        InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
        Initialized = True
    End Sub

    ''' <summary>
    ''' Pushes every ruler property into its control. The numbers draw style is shared by the
    ''' opacity track editor and the font chooser, so edits from either change the same object, and
    ''' all three nested editors report through DrawStyle_RemoteNotificationStatusChanged.
    ''' </summary>
    Private Sub LoadClassToInterface()
        With DrawStyleControlWithOpacityTrackNumbers
            'NON devo mettere il RemoteInteractiveChanged () perche' lego lo stesso DrawStyle !
            .DrawStyle = ScaleRuler.DrawStyleNumbers
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            ' The callback is assigned before this call, so it is already in place when the nested
            ' editor is set up.
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With DrawStyleControlWithOpacityTrackLines
            'NON devo mettere il RemoteInteractiveChanged () perche' lego lo stesso DrawStyle !
            .DrawStyle = ScaleRuler.DrawStyleLines
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With
        With ScaleRuler 'to clarify and shorten code(HELP intellisense)
            With FontChooserValues
                'NON devo mettere il RemoteInteractiveChanged () perche' lego lo stesso DrawStyle !
                .DrawStyle = ScaleRuler.DrawStyleNumbers
                .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
                .Initialize_FontChooser(MessagingSystemForWinforms)
            End With
            CheckBoxShowNumbers.Checked = .Numbers_Show
            ValueControlOffsetW_Numbers.ValoreCorrente = .Numbers_OffsetW
            ValueControlOffsetH_Numbers.ValoreCorrente = .Numbers_OffsetH
            CheckBoxKeepHequalW_Numbers.Checked = .Numbers_KeepH_Equal_W
            MyNumeric_UpDownDecimalPlaces.Value = .DecimalPlaces
            CheckBoxUseDigitSeparator.Checked = .UseDigitSeparator
            ' If NumberFormat is neither Comma nor Dot, no radio button is changed and the
            ' previous selection stays.
            Select Case .NumberFormat
                Case PublicEnumerations.NumberFormat.Format_Comma : RadioButtonUseComma.Checked = True
                Case PublicEnumerations.NumberFormat.Format_Dot : RadioButtonUseDot.Checked = True
            End Select
            TextBoxPrefix.Text = .Prefix
            TextBoxSuffix.Text = .Suffix

            CheckBoxShowLines.Checked = .Lines_Show
            ValueControlOffsetW_Lines.ValoreCorrente = .Lines_OffsetW
            ValueControlOffsetH_Lines.ValoreCorrente = .Lines_OffsetH
            CheckBoxKeepHequalW_Lines.Checked = .Lines_KeepH_Equal_W

            MyNumeric_UpDownLinesThickness.Value = .Lines_Thickness
            MyNumeric_UpDownLinesLength.Value = .Lines_Length

            ValueControlSubdivisions.ValoreCorrente = .Subdivisions
            MyNumeric_UpDownSubdivisionMultiple.Value = .SubdivisionMultiple
            ' Formatted with the current culture, the same culture Double.TryParse uses when the
            ' value is read back in StoreSettingsOfControlsRefreshWanted.
            NumericTextBoxDivideBy.Text = .DivideBy.ToString
        End With 'ScaleRuler
    End Sub

    ''' <summary>
    ''' One handler for all refresh-wanted controls: any change stores the whole control state into
    ''' the ruler and requests a reload and refresh, rather than updating only the property that
    ''' changed.
    ''' </summary>
    Private Sub InteractiveControls(sender As Object, e As EventArgs) Handles _
            CheckBoxShowNumbers.CheckedChanged,
            ValueControlOffsetW_Numbers.ValoreModificato,
            ValueControlOffsetH_Numbers.ValoreModificato,
            CheckBoxKeepHequalW_Numbers.CheckedChanged,
            MyNumeric_UpDownDecimalPlaces.ValoreChanged_TextChanged,
            CheckBoxUseDigitSeparator.CheckedChanged,
            RadioButtonUseComma.CheckedChanged,
            RadioButtonUseDot.CheckedChanged,
            TextBoxPrefix.TextChanged,
            TextBoxSuffix.TextChanged,
            CheckBoxShowLines.CheckedChanged,
            ValueControlOffsetW_Lines.ValoreModificato,
            ValueControlOffsetH_Lines.ValoreModificato,
            CheckBoxKeepHequalW_Lines.CheckedChanged,
            MyNumeric_UpDownLinesThickness.ValoreChanged_TextChanged,
            MyNumeric_UpDownLinesLength.ValoreChanged_TextChanged,
            ValueControlSubdivisions.ValoreModificato,
            MyNumeric_UpDownSubdivisionMultiple.ValoreChanged_TextChanged,
            NumericTextBoxDivideBy.TextChanged

        If InteractiveInterfaceInfo IsNot Nothing Then
            InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If
    End Sub

    Private Sub NonInteractiveControls(sender As Object, e As EventArgs)
        If InteractiveInterfaceInfo IsNot Nothing Then
            InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Passed to InteractiveInterfaceInfo as the store callback; it reads every control back into
    ''' ScaleRuler.
    ''' </summary>
    Public Sub StoreSettingsOfControlsRefreshWanted()
        With ScaleRuler 'shorten code
            .Subdivisions = ValueControlSubdivisions.ValoreCorrente
            .Numbers_Show = CheckBoxShowNumbers.Checked
            .Numbers_OffsetW = ValueControlOffsetW_Numbers.ValoreCorrente
            .Numbers_KeepH_Equal_W = CheckBoxKeepHequalW_Numbers.Checked
            ' When KeepH is ticked the height offset mirrors the width and the OffsetH control is
            ' ignored: OffsetW 5 gives OffsetH 5 whatever that control shows.
            If .Numbers_KeepH_Equal_W Then
                .Numbers_OffsetH = .Numbers_OffsetW
            Else
                .Numbers_OffsetH = ValueControlOffsetH_Numbers.ValoreCorrente
            End If
            .DecimalPlaces = MyNumeric_UpDownDecimalPlaces.Value
            .UseDigitSeparator = CheckBoxUseDigitSeparator.Checked
            ' With neither radio button checked, NumberFormat keeps its previous value.
            If RadioButtonUseComma.Checked Then
                .NumberFormat = PublicEnumerations.NumberFormat.Format_Comma
            ElseIf RadioButtonUseDot.Checked Then
                .NumberFormat = PublicEnumerations.NumberFormat.Format_Dot
            End If
            .Prefix = TextBoxPrefix.Text
            .Suffix = TextBoxSuffix.Text

            .Lines_Show = CheckBoxShowLines.Checked
            .Lines_OffsetW = ValueControlOffsetW_Lines.ValoreCorrente
            .Lines_KeepH_Equal_W = CheckBoxKeepHequalW_Lines.Checked
            If .Lines_KeepH_Equal_W Then
                .Lines_OffsetH = .Lines_OffsetW
            Else
                .Lines_OffsetH = ValueControlOffsetH_Lines.ValoreCorrente
            End If
            .Lines_Thickness = MyNumeric_UpDownLinesThickness.Value
            .Lines_Length = MyNumeric_UpDownLinesLength.Value
            .Subdivisions = ValueControlSubdivisions.ValoreCorrente
            .SubdivisionMultiple = MyNumeric_UpDownSubdivisionMultiple.Value
            Dim DivideBy As Double
            ' Text that fails to parse in the current culture, including an empty box, falls back
            ' to 1; for example "abc" stores DivideBy = 1, while "2.5" under a dot-decimal culture
            ' stores 2.5.
            If Double.TryParse(NumericTextBoxDivideBy.Text, DivideBy) Then
                .DivideBy = DivideBy
            Else
                .DivideBy = 1
            End If
        End With 'ScaleRuler
    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh()
        With ScaleRuler 'shorten code

        End With 'ScaleRuler
    End Sub

    ''' <summary>
    ''' Reads the ruler, not the controls, so the layout reflects what the last store wrote; it
    ''' changes only visibility and enabled state.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()
        With ScaleRuler 'to clarify and shorten code(HELP intellisense)
            ' A secondary ruler shows only the subdivision multiple panel; a primary one shows the
            ' subdivisions count and divide-by panels instead, so the two sets never appear
            ' together.
            PanelNumberOfSubdivisions.Visible = Not ScaleRuler.IsSecondary
            PanelDivideBy.Visible = Not ScaleRuler.IsSecondary
            PanelSubdivisionMultiple.Visible = ScaleRuler.IsSecondary
            ' Height offset inputs are disabled while KeepH_Equal_W holds, matching the store step
            ' that copies OffsetW into OffsetH.
            ValueControlOffsetH_Lines.Enabled = Not .Lines_KeepH_Equal_W
            ValueControlOffsetH_Numbers.Enabled = Not .Numbers_KeepH_Equal_W
            GroupBoxLines.Enabled = .Lines_Show
            GroupBoxNumbers.Enabled = .Numbers_Show
        End With
    End Sub

    ''' <summary>
    ''' The effect type is ignored: any remote change from a nested editor runs the full store,
    ''' reload and refresh, the same path as a local control edit.
    ''' </summary>
    Private Sub DrawStyle_RemoteNotificationStatusChanged(sender As Object, RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then
            InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If
    End Sub

End Class
