''' <summary>
''' A Poliedro subclass that adds only a constructor passing the chart to the base.
''' </summary>
Public Class Cubo
    Inherits Poliedro

    Public Sub New(ByVal LinkedChart3D As LinkedChart3D)
        MyBase.New(LinkedChart3D)
    End Sub

End Class
