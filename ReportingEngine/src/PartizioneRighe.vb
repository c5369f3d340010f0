' Builds a top and a bottom horizontal anchor for each grid row in one row partition of a report
' grid, and stores both anchors on the row. Each anchor records its Y position and the rows above
' and below it. It also records whether it is an outer end of the whole grid, an inner end of this
' partition, or between two rows. ReportGridVisual and each row's YTop and AltezzaMax must be set
' before GeneraAppigliRighe runs, and neighbours are looked up by row number in the grid's keyed
' row list.
Imports AppBasics.PublicEnumerations
Public Class PartizioneRighe
  Public ReportGridVisual As ReportGridVisual
  Public RigheGridInPartizione As List(Of RigaGrid)
  Public Sub New()
    RigheGridInPartizione = New List(Of RigaGrid)()
  End Sub
  Public Sub GeneraAppigliRighe()
    For Each r As RigaGrid In Me.RigheGridInPartizione
      With r
        Dim AppiglioOrizzontaleTop As New AppiglioOrizzontale
        With AppiglioOrizzontaleTop
          .ReportGridVisual = Me.ReportGridVisual
          .Y = r.YTop
          ' The first row of the partition is an outer end only if it is the grid's row stored
          ' under key 0.
          If r Is Me.RigheGridInPartizione.Item(0) Then
            If r Is Me.ReportGridVisual.RigheGrid.ListaKey_Oggetti.Item(0) Then
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.EstremoIniziale
            Else
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.InternoIniziale
            End If
            .RigaGridTop = Nothing
            .RigaGridBottom = r
          Else
            .TipoPosizioneAppiglio = TipoPosizioneAppiglio.Intermedio
            ' The row above is found by key Row - 1; if that key is missing, RigaGridTop is left
            ' unset.
            If ReportGridVisual.RigheGrid.ListaKey_Oggetti.ContainsKey(r.Row - 1) Then
              .RigaGridTop = ReportGridVisual.RigheGrid.ListaKey_Oggetti.Item(r.Row - 1)
            End If
            .RigaGridBottom = r
          End If
        End With
        .AppiglioOrizzontaleTop = AppiglioOrizzontaleTop

        Dim AppiglioOrizzontaleBottom As New AppiglioOrizzontale
        With AppiglioOrizzontaleBottom
          .ReportGridVisual = Me.ReportGridVisual
          ' Example: YTop 200, AltezzaMax 30 and RowSpacingCells 2 give Y 232.
          .Y = r.YTop + r.AltezzaMax + Me.ReportGridVisual.ReportGridStyles.RowSpacingCells
          If r Is Me.RigheGridInPartizione.Item(Me.RigheGridInPartizione.Count - 1) Then
            ' Key Count - 1 marks the grid's last row only when rows are keyed 0 to Count - 1
            ' without gaps. With keys 0, 1 and 3, key 2 is missing, so even row 3 gets
            ' InternoFinale.
            If Me.ReportGridVisual.RigheGrid.ListaKey_Oggetti.ContainsKey(Me.ReportGridVisual.RigheGrid.ListaKey_Oggetti.Count - 1) AndAlso r Is Me.ReportGridVisual.RigheGrid.ListaKey_Oggetti.Item(Me.ReportGridVisual.RigheGrid.ListaKey_Oggetti.Count - 1) Then
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.EstremoFinale
            Else
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.InternoFinale
            End If
            .RigaGridTop = r
            .RigaGridBottom = Nothing
          Else
            .TipoPosizioneAppiglio = TipoPosizioneAppiglio.Intermedio
            .RigaGridTop = r
            If ReportGridVisual.RigheGrid.ListaKey_Oggetti.ContainsKey(r.Row + 1) Then
              .RigaGridBottom = ReportGridVisual.RigheGrid.ListaKey_Oggetti.Item(r.Row + 1)
            End If
          End If
        End With
        .AppiglioOrizzontaleBottom = AppiglioOrizzontaleBottom
      End With
    Next
  End Sub
End Class
