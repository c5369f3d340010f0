' Stores the settings of an image meter for a report field: a symbol image, a value range mapped
' onto a minimum and maximum symbol count, a layout and a truncation mode. The ReportField link is
' NonSerialized, so Restore_ImageMeter must run after deserialization to set it again.
' Backup_ImageMeter and Restore_ImageMeter pass the call on to the symbol image and need
' ImagePropertiesSymbolImage to be set.
Imports AppBasics
<Serializable()> _
Public Class ImageMeter
    Public MeterLayout As AppBasics.PublicEnumerations.MeterLayout = AppBasics.PublicEnumerations.MeterLayout.FromZeroToMaxNumSimboliToRight
    Public ImagePropertiesSymbolImage As ImageProperties
    ''' <summary>
    ''' By default the range 0 to 1000 is shown with 0 to 5 symbols.
    ''' </summary>
    Public ValoreMin As Double = 0
    Public ValoreMax As Double = 1000
    Public MinNumSymbols As Integer = 0
    Public MaxNumSymbols As Integer = 5
    Public TipoTroncamentoMeter As PublicEnumerations.TipoTroncamentoMeter = Global.AppBasics.PublicEnumerations.TipoTroncamentoMeter.Standard 'Vale per versoni v2R7kRev01 or earlier
    Public MinMaxComputedOnce As Boolean
    Public RecomputeBoundsAtEachRegeneration As Boolean
    <NonSerialized()> Public ReportField As ReportField
    Public Sub New(ByVal ReportField As ReportField)
        Me.ReportField = ReportField
    End Sub
    Public Sub Backup_ImageMeter()
        Me.ImagePropertiesSymbolImage.Backup_ImageProperties()
    End Sub
    Public Sub Restore_ImageMeter(ByVal ReportField As ReportField)
        Me.ReportField = ReportField
        Me.ImagePropertiesSymbolImage.Restore_ImageProperties()
        ' An unset layout (None is NonImpostato, not the editor's MeterLayout_None) becomes
        ' FromMinToMaxNumSimboliToRight, which differs from the field default
        ' FromZeroToMaxNumSimboliToRight.
        If Me.MeterLayout = PublicEnumerations.MeterLayout.None Then
            Me.MeterLayout = PublicEnumerations.MeterLayout.FromMinToMaxNumSimboliToRight
        End If
    End Sub
End Class
