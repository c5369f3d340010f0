''' <summary>
''' Data for one merge of cells, with its coordinates and template cell, and for that merge's Top,
''' Bottom, Left and Right bounds on one portion.
''' </summary>
Public Class FusionOfCells
  Public RowColCoordinatesInFusione As List(Of RowColCoordinate)
  Public CellTemplate As Cell
End Class
Public Class FusionOfCellsOnAPortion
  Public FusionOfCellsParent As FusionOfCells
  Public PortionOfReportGridVisual As PortionOfReportGridVisual
  Public Top As Integer
  Public Bottom As Integer
  Public Left As Integer
  Public Right As Integer
End Class
