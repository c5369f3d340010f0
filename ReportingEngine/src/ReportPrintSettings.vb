Imports AppBasics

''' <summary>
''' Printer choice stored with a report document. PrinterName Nothing means the system default
''' printer; the designer's print command applies these settings to its PrintDocument and stores
''' back the printer chosen in the print dialog.
''' </summary>
<Serializable()> Public Class ReportPrintSettings

    ''' <summary>
    ''' Not serialized: Restore_ReportPrintSettings sets it again.
    ''' </summary>
    <NonSerialized()> Public ReportDocument As ReportDocument

    Public PrinterName As String
    Public Copies As Short

    Public Sub New(ByVal ReportDocument As ReportDocument)
        Me.ReportDocument = ReportDocument
    End Sub

    Public Sub SettaReportPrintSettingsDefault()
        PrinterName = Nothing
        Copies = 1
    End Sub

    Public Sub Backup_ReportPrintSettings()
    End Sub

    Public Sub Restore_ReportPrintSettings(ByVal ReportDocument As ReportDocument)
        Me.ReportDocument = ReportDocument
        If Copies < 1 Then Copies = 1
    End Sub

End Class
