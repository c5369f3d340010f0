''' <summary>
''' Layout records for a legend: each item holds its row, column, icon rectangle, color, label text
''' and measured label size.
''' </summary>
Public Class LegendItem
    Public Riga As RigaLegenda
    Public Colonna As ColonnaLegenda
    Public sizeLabel As SizeF
    Public StringaItem As String
    Public ColoreIcona As Color
    Public SizeCella As Size
    Public RettangoloIcona As Rectangle
End Class

<Serializable()> Public Class ColonnaLegenda
    Public Indice As Integer
    Public XLeft As Integer
End Class


Public Class RigaLegenda
    Public Indice As Integer
    Public YTop As Integer
End Class
