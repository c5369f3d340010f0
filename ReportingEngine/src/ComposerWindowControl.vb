' Panel that keeps the messaging system passed to its initializer, switches on scrolling and marks
' itself initialized.
Imports AppBasics
Public Class ComposerWindowControl
    Inherits Panel
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Public Sub Initialize_ComposerWindow(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)

        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        ' Turns scrolling on, so content larger than the panel can still be reached.
        If Me.AutoScroll = False Then Me.AutoScroll = True

        Initialized = True

    End Sub
    Private Initialized As Boolean
#Region "Variabili interne generali"

    Public ReportDesignerForm As ReportDesignerForm


#End Region


End Class
