''' <summary>
''' Holds the ReportGridVisual given at construction in a public, reassignable field.
''' </summary>
Friend Class RuntimeLinks_ReportGridStyles

    Public ReportGridVisual As ReportGridVisual

    Sub New(ByVal ReportGridVisual As ReportGridVisual)
        Me.ReportGridVisual = ReportGridVisual
    End Sub

End Class
