' Applies a vertical drag of a horizontal handle on a report grid and then lays the grid out
' again. When the handle has a top row, that row's height changes by the delta. The new height is
' clamped so the row ends at least RowSpacingCells above the bottom margin, which does not apply
' in web mode. It is kept at 20 or more and, outside web mode, no taller than the area between the
' margins. When the handle has no top row and is of the initial kind, the whole grid moves
' instead, never above the top margin. With Ctrl held, the bottom row is resized as well.
' Update_ReportGrid runs in every case.
Imports AppBasics
Public Class AppiglioOrizzontale
    Public ReportGridVisual As ReportGridVisual
    Public RigaGridTop As RigaGrid
    Public RigaGridBottom As RigaGrid
    Public Y As Integer
    Public TipoPosizioneAppiglio As PublicEnumerations.TipoPosizioneAppiglio
    ''' <summary>
    ''' dY_Rescalato may be negative and shrinks the row or moves the grid up.
    ''' </summary>
    Public Sub Move(ByVal MessagingSystem As MessagingSystem, ByVal dY_Rescalato As Integer)
        Dim YMaxPagina As Integer
        Dim YMinPagina As Integer
        Dim MaxHeight As Integer
        If Me.RigaGridTop IsNot Nothing Then
            Me.RigaGridTop.AltezzaMax += dY_Rescalato

            If Me.ReportGridVisual.ReportDocument.WebMode Then
                ' MaxValue means there is no page limit; only the spacing is subtracted from it
                ' below.
                YMaxPagina = Integer.MaxValue
            Else
                YMaxPagina = Me.ReportGridVisual.ReportDocument.ReportPageSettings.YMarginBottom
            End If

            ' Example: YTop 100 and AltezzaMax 950 after the delta, with a bottom margin of 1000
            ' and spacing of 10. MaxHeight 1050 is cut to 990, so AltezzaMax becomes 890.
            MaxHeight = Me.RigaGridTop.YTop + Me.RigaGridTop.AltezzaMax
            If MaxHeight > YMaxPagina - Me.ReportGridVisual.ReportGridStyles.RowSpacingCells Then
                MaxHeight = YMaxPagina - Me.ReportGridVisual.ReportGridStyles.RowSpacingCells
            End If
            Me.RigaGridTop.AltezzaMax = MaxHeight - Me.RigaGridTop.YTop
            ' The floor of 20 runs after the margin cap, so it wins when the two conflict.
            If Me.RigaGridTop.AltezzaMax < 20 Then Me.RigaGridTop.AltezzaMax = 20

            If Not Me.ReportGridVisual.ReportDocument.WebMode Then
                If Me.RigaGridTop.AltezzaMax > Me.RigaGridTop.PartizioneRighe.ReportGridVisual.ReportDocument.ReportPageSettings.SizeAreaTraMargini.Height Then Me.RigaGridTop.AltezzaMax = Me.RigaGridTop.PartizioneRighe.ReportGridVisual.ReportDocument.ReportPageSettings.SizeAreaTraMargini.Height
            End If
        ElseIf Me.TipoPosizioneAppiglio = PublicEnumerations.TipoPosizioneAppiglio.Iniziale Then
            Dim YNew As Integer
            ' The grid's own Y moves by the delta; the handle's Y field is neither read nor
            ' written.
            YNew = Me.RigaGridBottom.PartizioneRighe.ReportGridVisual.Y + dY_Rescalato
            YMinPagina = Me.ReportGridVisual.ReportDocument.ReportPageSettings.YMarginTop
            If YNew < YMinPagina Then
                YNew = YMinPagina
            End If
            Me.RigaGridBottom.PartizioneRighe.ReportGridVisual.Y = YNew
            ' An equality test, so Ctrl must be the only modifier held; Ctrl+Shift does not resize
            ' the row.
            If Control.ModifierKeys = Keys.Control Then
                ' The height becomes the distance from YNew to the row's previous bottom edge,
                ' YTop + AltezzaMax. Example: YTop 100 and height 200 with YNew 150 give 150.
                Me.RigaGridBottom.AltezzaMax = Me.RigaGridBottom.YTop + Me.RigaGridBottom.AltezzaMax - YNew
                If Me.RigaGridBottom.AltezzaMax < 20 Then Me.RigaGridBottom.AltezzaMax = 20
            End If
        End If
        ' Runs whichever branch applied, even when neither did, with standard width and height
        ' processing.
        Me.ReportGridVisual.Update_ReportGrid(MessagingSystem, False, PublicEnumerations.WidthProcessing.Standard, PublicEnumerations.HeightProcessing.Standard, False, False, False, False, Nothing)
    End Sub
End Class
