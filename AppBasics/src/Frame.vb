' Puts four saved bitmap strips back onto the Graphics given to the constructor: L, R, T and B,
' each with its target rectangle Lr, Rr, Tr or Br. Each strip is disposed and cleared once it is
' drawn, so a second RestoreFrame without a new save draws nothing. RestorePreviousFrameSaveNew
' runs that restore first and then passes the new rectangle and radius to SaveFrame. Dispose
' releases the Graphics, any strips still held and the Bitmap, so the class ends up owning both
' objects passed to the constructor.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class Frame
    Private L As Bitmap
    Private R As Bitmap
    Private T As Bitmap
    Private B As Bitmap
    Private g As Graphics
    Private Bmp As Bitmap

    Private Lr As Rectangle
    Private Rr As Rectangle
    Private Tr As Rectangle
    Private Br As Rectangle

    Public Sub New(ByRef g As Graphics, ByRef Bmp As Bitmap)
        Me.g = g
        Me.Bmp = Bmp
    End Sub

    Public Sub RestorePreviousFrameSaveNew(ByVal Rect As Rectangle _
    , ByVal Radius As Integer)
        RestoreFrame()
        SaveFrame(Rect, Radius)
    End Sub

    Public Sub RestoreFrame()
        Dim CompositingMode As CompositingMode = g.CompositingMode
        Dim CompositingQuality As CompositingQuality = g.CompositingQuality
        ' SourceCopy makes each strip replace the target pixels, alpha included, instead of
        ' blending over them. Both compositing settings are read first and written back at the
        ' end.
        g.CompositingMode = CompositingMode.SourceCopy
        'Left
        If Not L Is Nothing AndAlso Lr.Width > 0 AndAlso Lr.Height > 0 Then
            ' The strip is copied from its own origin at the size of its rectangle, pixel for
            ' pixel. A strip whose rectangle is empty is not drawn and stays held until Dispose.
            g.DrawImage(L, Lr, New Rectangle(Point.Empty, Lr.Size), GraphicsUnit.Pixel)
            L.Dispose()
            L = Nothing
        End If
        'Right
        If Not R Is Nothing AndAlso Rr.Width > 0 AndAlso Rr.Height > 0 Then
            g.DrawImage(R, Rr, New Rectangle(Point.Empty, Rr.Size), GraphicsUnit.Pixel)
            R.Dispose()
            R = Nothing
        End If
        'Top
        If Not T Is Nothing AndAlso Tr.Width > 0 AndAlso Tr.Height > 0 Then
            g.DrawImage(T, Tr, New Rectangle(Point.Empty, Tr.Size), GraphicsUnit.Pixel)
            T.Dispose()
            T = Nothing
        End If
        'Bottom
        If Not B Is Nothing AndAlso Br.Width > 0 AndAlso Br.Height > 0 Then
            g.DrawImage(B, Br, New Rectangle(Point.Empty, Br.Size), GraphicsUnit.Pixel)
            B.Dispose()
            B = Nothing
        End If

        g.CompositingMode = CompositingMode
        g.CompositingQuality = CompositingQuality
    End Sub

    ''' <summary>
    ''' Disposes the Graphics and Bitmap passed to the constructor as well, so the caller must not
    ''' use them afterwards. Every field is set to Nothing, so a repeated call does nothing.
    ''' </summary>
    Public Sub Dispose()
        If Not g Is Nothing Then
            g.Dispose()
            g = Nothing
        End If
        If Not L Is Nothing Then
            L.Dispose()
            L = Nothing
        End If
        If Not R Is Nothing Then
            R.Dispose()
            R = Nothing
        End If
        If Not T Is Nothing Then
            T.Dispose()
            T = Nothing
        End If
        If Not B Is Nothing Then
            B.Dispose()
            B = Nothing
        End If
        If Not Bmp Is Nothing Then
            Bmp.Dispose()
            Bmp = Nothing
        End If
    End Sub
End Class
