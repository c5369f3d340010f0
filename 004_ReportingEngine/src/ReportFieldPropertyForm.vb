Imports AppBasics

''' <summary>
''' General properties of a report field (formats, symbols, labels). The layout is in the three
''' designer parts; this part declares the controls InitializeComponent creates that those parts do
''' not declare, and the field being edited.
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

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
