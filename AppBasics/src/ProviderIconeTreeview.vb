''' <summary>
''' Binds the shared ImageListCondivisa icon list to a given TreeView.
''' </summary>
Public Class ProviderIconeTreeview

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub AssociaTreeView(ByVal TreeView As TreeView)
        TreeView.ImageList = ImageListCondivisa
    End Sub

End Class
