Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Module Procedures_Clipboard

    Public Function GetClipboardImage(ByVal ClipCheck As Boolean) As Bitmap

        ' Chiaramente questa funzione non può essere 
        ' certo eseguita in un ambiente non
        ' Windows, poiché altri sistemi operativi trattano 
        ' il concetto di Clipboard in forme diverse.
        Dim iData As IDataObject = Clipboard.GetDataObject

        If iData.GetDataPresent(DataFormats.Bitmap) Then
            Return DirectCast(iData.GetData(DataFormats.Bitmap), Bitmap)
        End If

        Dim bm As New Bitmap(800, 100, PixelFormat.Format32bppPArgb)
        Dim g As Graphics = Graphics.FromImage(bm)
        g.Clear(Color.Ivory)
        Dim s601 As String = "You have placed no bitmap in the Clipboard"
        Dim s602 As String = _
        "Note: Press Alt+Stamp to place the current window " & _
        "image in the Clipboard (or Stamp for whole screen)"
        Dim f As New Font("Arial", 11, GraphicsUnit.Pixel)
        Dim b As Brush = New SolidBrush(Color.Green)
        Dim sz As SizeF = g.MeasureString(s602, f)

        Dim x As Double = (bm.Width - sz.Width) / 2
        Dim y As Double = (bm.Height - sz.Height) / 2

        g.DrawString(s601, f, b, CSng(x), CSng(y - sz.Height))
        g.DrawString(s602, f, b, CSng(x), CSng(y + sz.Height))
        f.Dispose()
        b.Dispose()
        g.Dispose()

        Return bm

    End Function


    Public Function GetClipboardText() As String

        ' Chiaramente questa funzione non può essere 
        ' certo eseguita in un ambiente non
        ' Windows, poiché altri sistemi operativi trattano
        ' il concetto di Clipboard in forme diverse.
        Dim iData As IDataObject = Clipboard.GetDataObject

        If iData.GetDataPresent(DataFormats.Text) Then
            Return CStr(iData.GetData(DataFormats.Text))
        Else
            Return _
            "Clipboard contains no text. Place some text " & _
            "into the Clipboard if you wish to use this " & _
            "functionality. A simple way to place text into " & _
            "the Windows Clipboard in to copy (Ctrl+C) or cut " & _
            "it (Ctrl+X) from any document"
        End If

    End Function


End Module
