' Applies a horizontal drag of a vertical handle on a report grid and then lays the grid out
' again. When the handle has a left column, that column's width changes by the delta. The new
' width is clamped so the column ends at least ColSpacingCells before the right margin, which does
' not apply in web mode. It is kept at 20 or more and, outside web mode, no wider than the area
' between the margins. With Shift held and a right column in the same partition, that column takes
' the opposite delta. When there is no left column and the handle is of the initial kind, the
' grid's X moves, never left of the left margin. With Shift held, the right column is resized as
' well. Update_ReportGrid runs in every case.
Imports AppBasics
Public Class AppiglioVerticale
    Public ReportGridVisual As ReportGridVisual
    Public ColonnaGridLeft As ColonnaGrid
    Public ColonnaGridRight As ColonnaGrid
    Public X As Integer
    Public TipoPosizioneAppiglio As PublicEnumerations.TipoPosizioneAppiglio
    Public Sub Move(ByVal MessagingSystem As MessagingSystem, ByVal dX_Rescalato As Integer)
        Dim XMaxPagina As Integer
        Dim XMinPagina As Integer
        Dim MaxWidth As Integer
        If Me.ColonnaGridLeft IsNot Nothing Then
            Me.ColonnaGridLeft.LarghezzaMax += dX_Rescalato

            If Me.ReportGridVisual.ReportDocument.WebMode Then
                XMaxPagina = Integer.MaxValue
            Else
                XMaxPagina = Me.ReportGridVisual.ReportDocument.ReportPageSettings.XMarginRight
            End If

            ' Example: XLeft 50 and LarghezzaMax 800 after the delta, with a right margin of 700
            ' and spacing of 5. MaxWidth 850 is cut to 695, so the width becomes 645.
            MaxWidth = Me.ColonnaGridLeft.XLeft + Me.ColonnaGridLeft.LarghezzaMax
            If MaxWidth > XMaxPagina - Me.ReportGridVisual.ReportGridStyles.ColSpacingCells Then
                MaxWidth = XMaxPagina - Me.ReportGridVisual.ReportGridStyles.ColSpacingCells
            End If
            Me.ColonnaGridLeft.LarghezzaMax = MaxWidth - Me.ColonnaGridLeft.XLeft
            If Me.ColonnaGridLeft.LarghezzaMax < 20 Then Me.ColonnaGridLeft.LarghezzaMax = 20

            ' Only a neighbour in the same column partition is adjusted; Is compares references.
            If Me.ColonnaGridRight IsNot Nothing AndAlso Me.ColonnaGridRight.PartizioneColonne Is Me.ColonnaGridLeft.PartizioneColonne Then
                ' Shift must be the only modifier held; any other combination leaves the right
                ' column as it is.
                If Control.ModifierKeys = Keys.Shift Then
                    ' The right column loses the raw delta that the left one gained, so their
                    ' total width stays the same unless a clamp or the floor of 20 changes either
                    ' one.
                    Me.ColonnaGridRight.LarghezzaMax -= dX_Rescalato
                    If Me.ColonnaGridRight.LarghezzaMax < 20 Then Me.ColonnaGridRight.LarghezzaMax = 20
                End If
            End If

            If Not Me.ReportGridVisual.ReportDocument.WebMode Then
                If Me.ColonnaGridLeft.LarghezzaMax > Me.ReportGridVisual.ReportDocument.ReportPageSettings.SizeAreaTraMargini.Width Then Me.ColonnaGridLeft.LarghezzaMax = Me.ReportGridVisual.ReportDocument.ReportPageSettings.SizeAreaTraMargini.Width
            End If
        ElseIf Me.TipoPosizioneAppiglio = PublicEnumerations.TipoPosizioneAppiglio.Iniziale Then
            Dim XNew As Integer
            ' Moves the grid's own X by the delta; the handle's X field is not used.
            XNew = Me.ColonnaGridRight.PartizioneColonne.ReportGridVisual.X + dX_Rescalato
            XMinPagina = Me.ReportGridVisual.ReportDocument.ReportPageSettings.XMarginLeft
            If XNew < XMinPagina Then
                XNew = XMinPagina
            End If
            Me.ColonnaGridRight.PartizioneColonne.ReportGridVisual.X = XNew
            If Control.ModifierKeys = Keys.Shift Then
                ' The width becomes the distance from XNew to the right column's previous right
                ' edge, XLeft + LarghezzaMax. Example: 40 + 300 with XNew 90 gives 250.
                Me.ColonnaGridRight.LarghezzaMax = Me.ColonnaGridRight.XLeft + Me.ColonnaGridRight.LarghezzaMax - XNew
                If Me.ColonnaGridRight.LarghezzaMax < 20 Then Me.ColonnaGridRight.LarghezzaMax = 20
            End If
        End If
        ' Runs whichever branch applied, with standard width and height processing.
        Me.ReportGridVisual.Update_ReportGrid(MessagingSystem, False, PublicEnumerations.WidthProcessing.Standard, PublicEnumerations.HeightProcessing.Standard, False, False, False, False, Nothing)
    End Sub
End Class
