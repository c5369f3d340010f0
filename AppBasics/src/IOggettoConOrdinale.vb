''' <summary>
''' An object with an order number, sorted by Comparatore_OggettoConOrdinale.
''' </summary>
Public Interface IOggettoConOrdinale
    Property Ordinale() As Integer
End Interface
