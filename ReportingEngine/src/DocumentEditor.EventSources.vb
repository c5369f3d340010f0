' Holds WithEvents references so this control's Handles clauses receive their events.
Imports AppBasics

Partial Public Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

    Public WithEvents ReportDesignerForm As ReportDesignerForm

    Private WithEvents MenuRecursor As MenuRecursor

End Class
