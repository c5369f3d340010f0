''' <summary>
''' Holds one ReportGridVisual reference, passed in through the constructor and publicly
''' reassignable.
''' </summary>
Friend Class RuntimeLinks_ReportGridPreferences
    Public ReportGridVisual As ReportGridVisual
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual)
        Me.ReportGridVisual = ReportGridVisual
    End Sub
End Class
