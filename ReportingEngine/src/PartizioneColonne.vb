' Builds a left and a right vertical anchor for each grid column in one column partition of a
' report grid, and stores both anchors on the column. Each anchor records its X position and the
' columns on either side of it. It also records whether it sits at an outer end of the whole grid,
' at the inner end of this partition, or between two columns. ReportGridVisual and each column's
' XLeft and LarghezzaMax must be set before GeneraAppigliColonne runs, because the anchors read
' them and look up neighbours by column number in the grid's keyed column list.
Imports AppBasics.PublicEnumerations
Public Class PartizioneColonne
  Public ReportGridVisual As ReportGridVisual
  ''' <summary>
  ''' Item(0) is treated as the partition's first column and the last item as its last; only those
  ''' two get edge anchors.
  ''' </summary>
  Public ColonneGridInPartizione As List(Of ColonnaGrid)
  Public Sub New()
    Me.ColonneGridInPartizione = New List(Of ColonnaGrid)()
  End Sub
  Public Sub GeneraAppigliColonne()
    For Each c As ColonnaGrid In Me.ColonneGridInPartizione
      With c
        Dim AppiglioVerticaleLeft As New AppiglioVerticale
        With AppiglioVerticaleLeft
          .ReportGridVisual = Me.ReportGridVisual
          .X = c.XLeft
          ' The first column of the partition is an outer end only if it is also the first of the
          ' grid's OrderedSequence; otherwise the partition starts inside the grid.
          If c Is Me.ColonneGridInPartizione.Item(0) Then
            If c Is Me.ReportGridVisual.ColonneGrid.OrderedSequence(0) Then
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.EstremoIniziale
            Else
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.InternoIniziale
            End If
            .ColonnaGridLeft = Nothing
            .ColonnaGridRight = c
          Else
            .TipoPosizioneAppiglio = TipoPosizioneAppiglio.Intermedio
            ' The neighbour is found by key Col - 1; when no column has that number,
            ' ColonnaGridLeft is left unset.
            If ReportGridVisual.ColonneGrid.ListaKey_Oggetti.ContainsKey(c.Col - 1) Then
              .ColonnaGridLeft = ReportGridVisual.ColonneGrid.ListaKey_Oggetti.Item(c.Col - 1)
            End If
            .ColonnaGridRight = c
          End If
        End With
        .AppiglioVerticaleLeft = AppiglioVerticaleLeft

        Dim AppiglioVerticaleRight As New AppiglioVerticale
        With AppiglioVerticaleRight
          .ReportGridVisual = Me.ReportGridVisual
          ' The right edge includes the column spacing. Example: XLeft 100, LarghezzaMax 50 and
          ' ColSpacingCells 4 give X 154.
          .X = c.XLeft + c.LarghezzaMax + Me.ReportGridVisual.ReportGridStyles.ColSpacingCells
          If c Is Me.ColonneGridInPartizione.Item(Me.ColonneGridInPartizione.Count - 1) Then
            If c Is Me.ReportGridVisual.ColonneGrid.OrderedSequence(Me.ReportGridVisual.ColonneGrid.OrderedSequence.Count - 1) Then
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.EstremoFinale
            Else
              .TipoPosizioneAppiglio = TipoPosizioneAppiglio.InternoFinale
            End If
            .ColonnaGridLeft = c
            .ColonnaGridRight = Nothing
          Else
            .TipoPosizioneAppiglio = TipoPosizioneAppiglio.Intermedio
            .ColonnaGridLeft = c
            If ReportGridVisual.ColonneGrid.ListaKey_Oggetti.ContainsKey(c.Col + 1) Then
              .ColonnaGridRight = ReportGridVisual.ColonneGrid.ListaKey_Oggetti.Item(c.Col + 1)
            End If
          End If
        End With
        .AppiglioVerticaleRight = AppiglioVerticaleRight
      End With
    Next

  End Sub
End Class
