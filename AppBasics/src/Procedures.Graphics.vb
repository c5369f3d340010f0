' Provides GDI+ drawing and imaging helpers: styled text cells with plain, rounded or 3D borders,
' angle scaling for sectors grouped into blocks, raw pixel access on locked 32bpp premultiplied
' bitmaps, gradient shapes, image encoding and saving, and the lifecycle of an off-screen Bitmap
' and Graphics pair shown in a PictureBox. Compute runs first, and its ByRef outputs
' SpazioResiduoPerBlocco and SpazioAngolareSettore become inputs of ComputeLocal for each block.
' ResetGrafica disposes the previous Graphics, Bitmap and Frame through DisposeGrafica before
' creating new ones, so callers must hold them in variables passed ByRef. GetPixel32bppPArgb and
' SetPixel32bppPArgb work on the Scan0 pointer of BitmapData that the caller has already locked.
Imports System.IO
Imports System.Data.SQLClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Public Module Procedures_Graphics

    ''' <summary>
    ''' Created once for the module and reused by every call of ShowInfoTextOnGraphics.
    ''' </summary>
    Dim f As New Font("Arial", 8)

    ''' <summary>
    ''' Paints in a fixed order: background, then border, then text, so the text always lands on
    ''' top. The background and the solid border share one inset rectangle, while the text goes into
    ''' the content rectangle that the DrawStyle computes from the outer rectangle.
    ''' </summary>
    Sub DrawTextIntoBordedRectangle(ByVal Graphics As Graphics, ByVal StringaEDrawStyle As StringaEDrawStyle, ByVal RettangoloContenitore As Rectangle)
        With StringaEDrawStyle.DrawStyle
            Dim ContenutoContenitore As Rectangle = StringaEDrawStyle.DrawStyle.ContentsContainerDaContainerWithBorders(RettangoloContenitore)
            ' Moves the outline inward by about half the border width and shrinks it one extra
            ' pixel, so a border drawn on it stays inside RettangoloContenitore.
            Dim ContainerWithBorders_AdjustedForDrawing As Rectangle = ContainerWithBorders_AdjustedForDrawingDaContainerWithBorders(RettangoloContenitore, StringaEDrawStyle.DrawStyle)

            'Questa parte ridisegna il background.
            If .ShowBackColor Then

                ' Square corners fill the inset rectangle directly.
                If Not .Rounded Then
                    Graphics.FillRectangle(.Brush_BackColor, ContainerWithBorders_AdjustedForDrawing)
                Else
                    'Costruisco roundrectangle incorporati 
                    Dim RoundRectangle As New System.Drawing.Drawing2D.GraphicsPath
                    ' Arcs are added clockwise from the top-right corner, starting at 270, 0, 90
                    ' and 180 degrees, each sweeping 90. GraphicsPath joins each arc to the next
                    ' with a straight side, and CloseFigure adds the last side. ArcSize is the
                    ' full ellipse of a corner, so the corner radius is half of it.
                    RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Right - .ArcSize.Width, ContainerWithBorders_AdjustedForDrawing.Top, .ArcSize.Width, .ArcSize.Height, 270, 90)
                    RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Right - .ArcSize.Width, ContainerWithBorders_AdjustedForDrawing.Bottom - .ArcSize.Height, .ArcSize.Width, .ArcSize.Height, 0, 90)
                    RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Left, ContainerWithBorders_AdjustedForDrawing.Bottom - .ArcSize.Height, .ArcSize.Width, .ArcSize.Height, 90, 90)
                    RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Left, ContainerWithBorders_AdjustedForDrawing.Top, .ArcSize.Width, .ArcSize.Height, 180, 90)
                    RoundRectangle.CloseFigure()

                    Dim path2 As New System.Drawing.Drawing2D.GraphicsPath
                    path2.AddClosedCurve(RoundRectangle.PathPoints)

                    ' The path already holds the rounded corners, so the fill needs only the brush
                    ' and the path.
                    FillRoundRectangle(Graphics, .Brush_BackColor, RoundRectangle, .ArcSize)
                    path2.Dispose()
                    RoundRectangle.Dispose()
                End If
            End If

            ' A size of zero or less skips every border kind, but the text is still drawn.
            If StringaEDrawStyle.DrawStyle.CellBorderSize > 0 Then
                Select Case .TypeOfCellBorder

                    ' The solid border traces the same outline as the background, so the fill and
                    ' the border line up on both square and rounded shapes.
                    Case PublicEnumerations.TypeOfCellBorder.Solido

                        'Questa parte ridisegna il bordo.
                        If Not .Rounded Then
                            Graphics.DrawRectangle(.Pen_BorderColor, ContainerWithBorders_AdjustedForDrawing)
                        Else
                            'Costruisco roundrectangle incorporati 
                            Dim RoundRectangle As New System.Drawing.Drawing2D.GraphicsPath
                            RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Right - .ArcSize.Width, ContainerWithBorders_AdjustedForDrawing.Top, .ArcSize.Width, .ArcSize.Height, 270, 90)
                            RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Right - .ArcSize.Width, ContainerWithBorders_AdjustedForDrawing.Bottom - .ArcSize.Height, .ArcSize.Width, .ArcSize.Height, 0, 90)
                            RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Left, ContainerWithBorders_AdjustedForDrawing.Bottom - .ArcSize.Height, .ArcSize.Width, .ArcSize.Height, 90, 90)
                            RoundRectangle.AddArc(ContainerWithBorders_AdjustedForDrawing.Left, ContainerWithBorders_AdjustedForDrawing.Top, .ArcSize.Width, .ArcSize.Height, 180, 90)
                            RoundRectangle.CloseFigure()

                            DrawRoundRectangle(Graphics, .Pen_BorderColor, RoundRectangle, .ArcSize)
                            RoundRectangle.Dispose()
                        End If

                    ' The 3D kinds draw square grooves or ridges from CellBorderSize and
                    ' BorderColor and ignore Rounded.
                    Case PublicEnumerations.TypeOfCellBorder.TreDDown
                        Draw3DRectGroove(Graphics, ContainerWithBorders_AdjustedForDrawing, .CellBorderSize, .BorderColor)

                    Case PublicEnumerations.TypeOfCellBorder.TreDUp
                        Draw3DRectRidge(Graphics, ContainerWithBorders_AdjustedForDrawing, .CellBorderSize, .BorderColor)
                End Select
            End If

            ' Placement inside the content rectangle follows the style's StringFormat.
            Graphics.DrawString(StringaEDrawStyle.Stringa, .Font, .Brush_Forecolor, ContenutoContenitore, .StringFormat)
        End With
    End Sub

    ''' <summary>
    ''' Fills the prebuilt path; all corner geometry comes from the path.
    ''' </summary>
    Sub FillRoundRectangle(ByVal Graphics As Graphics, ByVal Brush As Brush, ByVal RoundRectangle As GraphicsPath, ByVal ArcSize As Size)
        Graphics.FillPath(Brush, RoundRectangle)
    End Sub

    ''' <summary>
    ''' Strokes the prebuilt path with the given pen.
    ''' </summary>
    Sub DrawRoundRectangle(ByVal Graphics As Graphics, ByVal Pen As Pen, ByVal RoundRectangle As GraphicsPath, ByVal ArcSize As Size)
        Graphics.DrawPath(Pen, RoundRectangle)
    End Sub

    ''' <summary>
    ''' Sectors carry values and are grouped into NumberOfExternalElements blocks. Gaps are given in
    ''' value units: DistanzaTraSettori between neighbours, DistanzaTraBlocchi at block boundaries.
    ''' The factor turns value units into degrees so that values plus gaps fill TotalSweepAngle.
    ''' Example: 6 sectors in 2 blocks, values summing to 90, gaps 2 and 6, sweep 360 equal to
    ''' LimiteCircolo: 2 block gaps and 4 sector gaps, spacing 4*2+2*6=20, factor 360/110≈3.273,
    ''' sector gap ≈6.545°, block gap ≈19.636°, residual per block (360-39.27)/2≈160.36°, constant
    ''' sweep (360-65.45)/6≈49.09°.
    ''' </summary>
    Sub Compute(ByVal TotalNumberOfElements As Integer, ByVal NumberOfExternalElements As Integer, ByVal SommaValoriRappresentati As Double, ByVal DistanzaTraSettori As Double, ByVal DistanzaTraBlocchi As Double, ByVal TotalSweepAngle As Double, ByVal LimiteCircolo As Double, ByRef NumeroSpaziatoriBlocchi As Integer, ByRef NumeroSpaziatoriSettori As Integer, ByRef SpazioAngolareTraBlocchi As Double, ByRef SpazioAngolareSettore As Double, ByRef SpazioResiduoPerBlocco As Double, ByRef FattoreRelativizzazioneGlobale As Double, ByRef AngoloSweepCostante As Double)

        Dim NumeroSpaziaturaCircolare As Integer


        If NumberOfExternalElements > 1 Then
            ' A closed sweep wraps the last item onto the first, so there are as many gaps as
            ' items.
            If TotalSweepAngle = LimiteCircolo Then
                NumeroSpaziatoriBlocchi = NumberOfExternalElements
                NumeroSpaziaturaCircolare = TotalNumberOfElements
            Else
                ' An open sweep has one gap fewer than items; Math.Max keeps the count at zero
                ' when there are no items.
                NumeroSpaziatoriBlocchi = Math.Max(0, NumberOfExternalElements - 1)
                NumeroSpaziaturaCircolare = Math.Max(0, TotalNumberOfElements - 1)
            End If
        Else
            ' With a single block there are no boundaries, so every gap is a sector gap.
            NumeroSpaziatoriBlocchi = 0
            If TotalSweepAngle = LimiteCircolo Then
                NumeroSpaziaturaCircolare = TotalNumberOfElements
            Else
                NumeroSpaziaturaCircolare = Math.Max(0, TotalNumberOfElements - 1)
            End If
        End If
        ' Block boundaries are counted among all the gaps, so removing them leaves only the gaps
        ' inside blocks.
        NumeroSpaziatoriSettori = NumeroSpaziaturaCircolare - NumeroSpaziatoriBlocchi

        Dim TotaleSpaziaturaCircolare As Double = DistanzaTraSettori * NumeroSpaziatoriSettori + DistanzaTraBlocchi * NumeroSpaziatoriBlocchi


        FattoreRelativizzazioneGlobale = TotalSweepAngle / (SommaValoriRappresentati + TotaleSpaziaturaCircolare)
        ' A zero denominator, with no values and no gaps, gives Infinity or, when the sweep is
        ' also 0, NaN; the factor then falls back to 1 so later products stay finite.
        If Double.IsInfinity(FattoreRelativizzazioneGlobale) OrElse Double.IsNaN(FattoreRelativizzazioneGlobale) Then FattoreRelativizzazioneGlobale = 1

        'Spazio angolare tra settori o blocchi
        SpazioAngolareSettore = DistanzaTraSettori * FattoreRelativizzazioneGlobale
        ' Both gap widths use the same factor as the values, so every angle is on one scale.
        SpazioAngolareTraBlocchi = DistanzaTraBlocchi * FattoreRelativizzazioneGlobale

        'Calcolo spazio angolare residuo dopo aver scalato gli spazi dei blocchi.
        SpazioResiduoPerBlocco = (TotalSweepAngle - NumeroSpaziatoriBlocchi * SpazioAngolareTraBlocchi) / NumberOfExternalElements

        ' Gives each sector an equal share of the sweep once all scaled gaps are removed, ignoring
        ' the values; 49.09° in the example above.
        AngoloSweepCostante = (TotalSweepAngle - TotaleSpaziaturaCircolare * FattoreRelativizzazioneGlobale) / TotalNumberOfElements

    End Sub

    ''' <summary>
    ''' Computes the scale for one block's values: the block's residual angle, less its inner sector
    ''' gaps, divided by the block total. Continuing the Compute example, a block of 3 sectors
    ''' totalling 45 has 2 gaps: (160.36-2*6.545)/45≈3.273, matching the global factor.
    ''' </summary>
    Sub ComputeLocal(ByVal NumeroSpaziatoriBlocchi As Integer, ByVal NumberOfInternalElements As Integer, ByVal TotalSweepAngle As Double, ByVal TotaleDiGruppo As Double, ByVal LimiteCircolo As Double, ByVal SpazioResiduoPerBlocco As Double, ByVal SpazioAngolareSettore As Double, ByRef FattoreRelativizzazioneLocale As Double)

        Dim NumeroSpaziatoriSettoriLocale As Integer

        ' Only a single-block closed circle wraps inside the block; otherwise the block gap
        ' already separates its last sector from the next block.
        If NumeroSpaziatoriBlocchi = 0 Then
            If TotalSweepAngle = LimiteCircolo Then
                NumeroSpaziatoriSettoriLocale = NumberOfInternalElements
            Else
                NumeroSpaziatoriSettoriLocale = NumberOfInternalElements - 1
            End If
        Else
            NumeroSpaziatoriSettoriLocale = NumberOfInternalElements - 1
        End If

        'Spazio residuo
        FattoreRelativizzazioneLocale = (SpazioResiduoPerBlocco - NumeroSpaziatoriSettoriLocale * SpazioAngolareSettore) / TotaleDiGruppo
        ' A zero group total gives Infinity or NaN; the factor then falls back to 1.
        If Double.IsInfinity(FattoreRelativizzazioneLocale) OrElse Double.IsNaN(FattoreRelativizzazioneLocale) Then FattoreRelativizzazioneLocale = 1

    End Sub

    ''' <summary>
    ''' Rows are counted from the bottom: y=0 maps to the last row in memory. Offset =
    ''' (Height-y-1)*Stride + 4x; with Height 10, Stride 400, x 3, y 0 that is 9*400+12=3612.
    ''' </summary>
    Function GetPixel32bppPArgb(ByRef bmpData As BitmapData, ByVal x As Integer, ByVal y As Integer) As Color
        'Requires BitmapData bmpData = bmp.LockBits(Roi, ImageLockMode.ReadOnly, bmp.PixelFormat);
        Dim B, G, R, A As Byte
        Dim pixel As Integer

        Dim Scan0 As IntPtr = bmpData.Scan0
        pixel = (bmpData.Height - y - 1) * bmpData.Stride
        pixel = pixel + x * 4

        ' A 32bpp pixel is stored as B, G, R, A in ascending addresses. The colour bytes go to
        ' Color.FromArgb as stored, so for premultiplied data they are still scaled by alpha.
        B = Marshal.ReadByte(Scan0, pixel)
        G = Marshal.ReadByte(Scan0, pixel + 1)
        R = Marshal.ReadByte(Scan0, pixel + 2)
        A = Marshal.ReadByte(Scan0, pixel + 3)

        Return System.Drawing.Color.FromArgb(A, R, G, B)
    End Function

    ''' <summary>
    ''' Uses the same bottom-up offset as GetPixel32bppPArgb, so both address the same pixel for the
    ''' same x and y.
    ''' </summary>
    Sub SetPixel32bppPArgb(ByRef bmpData As BitmapData, ByVal x As Integer, ByVal y As Integer, ByVal c As Color)
        'Requires BitmapData bmpData = bmp.LockBits(Roi, ImageLockMode.WriteOnly, bmp.PixelFormat);
        Dim Factor As Double
        Dim pixel As Integer
        Dim Scan0 As IntPtr = bmpData.Scan0
        pixel = (bmpData.Height - y - 1) * bmpData.Stride
        pixel = pixel + x * 4

        'You must premultiply the components of a pixel with the Alpha componet.
        Factor = c.A / 255

        ' VB's / is floating division, so Factor lies between 0 and 1 and each product stays
        ' within a byte. Example: A 128, R 200 gives 200*0.502≈100.4, stored as 100.
        Marshal.WriteByte(Scan0, pixel, CByte(c.B * Factor))
        Marshal.WriteByte(Scan0, pixel + 1, CByte(c.G * Factor))
        Marshal.WriteByte(Scan0, pixel + 2, CByte(c.R * Factor))
        Marshal.WriteByte(Scan0, pixel + 3, c.A)
    End Sub

    ''' <summary>
    ''' The gradient ellipse, 2*GradienteSizeW by 2*GradienteSizeH around CenterEllipse, is
    ''' independent of the filled shape, whose size comes from RadiusX and RadiusY. AsPie fills a
    ''' solid wedge; otherwise only a band ArcSize thick along the wedge's outer edge is filled.
    ''' Math.Max(1, ...) keeps every rectangle at least 1 pixel wide and high.
    ''' </summary>
    Sub DrawEllipse3D(ByVal Graphics As Graphics, ByVal CenterEllipse As Point, ByVal RadiusX As Integer, ByVal RadiusY As Integer, ByVal SurroundColor As Color, ByVal CenterColor As Color, ByVal AsPie As Boolean, ByVal StartAngle As Single, ByVal SweepAngle As Single, ByVal GradientOffsetX As Integer, ByVal GradientOffsetY As Integer, ByVal ArcSize As Integer, ByVal GradienteSizeW As Integer, ByVal GradienteSizeH As Integer, ByVal BlendShape As PublicEnumerations.BlendShape, ByVal GradientFocus As Single)

        Dim RectGradientEllipse As New System.Drawing.Rectangle(CenterEllipse.X - GradienteSizeW, CenterEllipse.Y - GradienteSizeH, Math.Max(1, GradienteSizeW + GradienteSizeW), Math.Max(1, GradienteSizeH + GradienteSizeH))
        Dim gPath3 As New GraphicsPath
        gPath3.AddEllipse(RectGradientEllipse)

        Dim GradientBrush As New System.Drawing.Drawing2D.PathGradientBrush(gPath3)
        With GradientBrush
            .CenterColor = CenterColor
            .SurroundColors = New Color() {SurroundColor} 'Colore di sfondo
            ' Positive offsets move the bright centre left and up from the geometric centre.
            .CenterPoint = New Point(CenterEllipse.X - GradientOffsetX, CenterEllipse.Y - GradientOffsetY)

            ' Linear keeps the brush's default blend; the other shapes take GradientFocus, a
            ' position from 0 to 1. An unknown value shows a message box and then draws with the
            ' default blend.
            Select Case BlendShape
                Case PublicEnumerations.BlendShape.Linear
                Case PublicEnumerations.BlendShape.SigmaBell
                    .SetSigmaBellShape(GradientFocus)
                Case PublicEnumerations.BlendShape.TriangularShape
                    .SetBlendTriangularShape(GradientFocus)
                Case Else
                    MsgBox("Unexpected event")
            End Select
        End With

        If AsPie Then
            Dim RettangoloContenteOsametrica1 As Rectangle = New Rectangle(CenterEllipse.X - RadiusX, CenterEllipse.Y - RadiusY, Math.Max(1, RadiusX + RadiusX), Math.Max(1, RadiusY + RadiusY))
            Graphics.FillPie(GradientBrush, RettangoloContenteOsametrica1, StartAngle, SweepAngle)
        Else
            Dim EllipseWithinWedge1 As Rectangle = New Rectangle(CenterEllipse.X - RadiusX, CenterEllipse.Y - RadiusY, Math.Max(1, RadiusX + RadiusX), Math.Max(1, RadiusY + RadiusY))

            Dim EllipsePath1 As New GraphicsPath
            EllipsePath1.AddPie(EllipseWithinWedge1, StartAngle, SweepAngle)

            Dim PiePathRegion1 As New Region(EllipsePath1)

            ' The inner wedge is inset by ArcSize on every side; with RadiusX 50 and ArcSize 10
            ' the outer wedge is 100 wide and the inner one 80 wide, starting 10 pixels further
            ' in.
            Dim EllipseWithinWedge2 As Rectangle = New Rectangle(CenterEllipse.X - RadiusX + ArcSize, CenterEllipse.Y - RadiusY + ArcSize, Math.Max(1, RadiusX + RadiusX - ArcSize - ArcSize), Math.Max(1, RadiusY + RadiusY - ArcSize - ArcSize))
            Dim EllipsePath2 As New GraphicsPath
            EllipsePath2.AddPie(EllipseWithinWedge2, StartAngle, SweepAngle)

            Dim PiePathRegion2 As New Region(EllipsePath2)
            ' Xor keeps only the area covered by exactly one wedge, which is the band between
            ' them; with ArcSize 0 the wedges coincide and nothing is filled.
            PiePathRegion1.Xor(PiePathRegion2)
            Graphics.FillRegion(GradientBrush, PiePathRegion1)
            PiePathRegion2.Dispose()
            PiePathRegion1.Dispose()
            EllipsePath2.Dispose()
            EllipsePath1.Dispose()
        End If
        GradientBrush.Dispose()
        gPath3.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a full 360° disc with a white centre, offset up and left by 0.2 of the radius; radius
    ''' 50 gives an offset of 10 pixels. The gradient ellipse equals the ball, so the edge reaches
    ''' BaseColor.
    ''' </summary>
    Sub DrawBall(ByVal Graphics As Graphics, ByVal CenterEllipse As Point, ByVal RadiusBall As Integer, ByVal BaseColor As Color)

        Dim traslazione As Integer = 0.4 * RadiusBall / 2
        DrawEllipse3D(Graphics, CenterEllipse, RadiusBall, RadiusBall, BaseColor, Color.White, True, 0, 360, traslazione, traslazione, 0, RadiusBall, RadiusBall, PublicEnumerations.BlendShape.Linear, 0)
    End Sub

    ''' <summary>
    ''' Returns the byte length of the image encoded as JPEG in memory, which can differ from the
    ''' size of any file it came from.
    ''' </summary>
    Function ImageSize(ByVal imgOutput As System.Drawing.Image) As Long
        Dim mssTemp As New System.IO.MemoryStream
        imgOutput.Save(mssTemp, System.Drawing.Imaging.ImageFormat.Jpeg)
        Dim img(CInt(mssTemp.Length)) As Byte
        Dim size As Integer = img.Length
        img = mssTemp.GetBuffer
        ImageSize = mssTemp.Length
        mssTemp.Dispose()
    End Function

    ''' <summary>
    ''' For several pages, the first Save with MultiFrame writes page 0 through the TIFF encoder,
    ''' each later page is selected and appended with FrameDimensionPage, and a final Flush closes
    ''' the file; SaveAdd depends on that first Save. A single-page image is saved in its own
    ''' RawFormat. The returned stream is left positioned at its end.
    ''' </summary>
    Private Function MultipageTiffToMemoryStream(ByVal img As System.Drawing.Image) As System.IO.MemoryStream
        Dim returnStream As New MemoryStream()
        If img.GetFrameCount(FrameDimension.Page) > 1 Then
            'Multipage Tiff
            Dim imgEncoder = Imaging.Encoder.SaveFlag
            Dim eps As New EncoderParameters(1)

            'The first EncoderParameter must be set with "Save" and then 
            'To Save additional pages of a multi-page tiff all additional 
            'EncoderParameter objects in the EncoderParameters collection 
            '  must be set with "FlushPage".
            eps.Param(0) = New EncoderParameter(imgEncoder, Convert.ToInt32(EncoderValue.MultiFrame))
            img.Save(returnStream, GetEncoderInfo2("image/tiff"), eps)
            ' Starts at 1 because page 0 was written by Save.
            For i = 1 To img.GetFrameCount(FrameDimension.Page) - 1

                eps.Param(0) = New EncoderParameter(imgEncoder, Convert.ToInt32(EncoderValue.FrameDimensionPage))

                img.SelectActiveFrame(FrameDimension.Page, i)
                img.SaveAdd(eps)
            Next

            eps.Param(0) = New EncoderParameter(imgEncoder, Convert.ToInt32(EncoderValue.Flush))
            img.SaveAdd(eps)
        Else
            'Singlepage Tiff
            img.Save(returnStream, img.RawFormat)
        End If
        Return returnStream
    End Function

    ''' <summary>
    ''' Linear search of the installed encoders for an exact MIME type; returns Nothing when none
    ''' matches.
    ''' </summary>
    Private Function GetEncoderInfo2(ByVal str As String) As ImageCodecInfo
        Dim j As Integer
        Dim encoders As ImageCodecInfo()
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = str Then
                Return encoders(j)
            End If
        Next j
        Return Nothing
    End Function


    Private Sub SaveMultipageTiffToDatabase()
        Dim imgArray As Byte()
        Dim myCommand As SqlCommand
        Dim myConnection As SqlConnection
        Dim myAdapter As SqlDataAdapter
        Dim myDataSet As DataTable
        Dim myParameter As SqlParameter
        Dim returnStream As New MemoryStream
        Using tiffImage As Image = Image.FromFile("c:\test.tiff")
            returnStream = MultipageTiffToMemoryStream(tiffImage)
        End Using
        'Read the memory stream into the byte array
        ReDim imgArray(CInt(returnStream.Length - 1))
        ' The stream sits at its end after saving; without rewinding, Read would copy no bytes.
        returnStream.Position = 0
        returnStream.Read(imgArray, 0, CInt(returnStream.Length))

        'Now, save the byte array to SQL Server
        'Create the command to insert the image into SQL Server.
        myCommand = New SqlCommand("procInsertMultipageTiff")
        myCommand.CommandType = CommandType.StoredProcedure
        myParameter = New SqlParameter
        myParameter.ParameterName = "@image"
        myParameter.Value = imgArray
        myParameter.SqlDbType = SqlDbType.Image
        myCommand.Parameters.Add(myParameter)

        'Setup your database connection
        myDataSet = New DataTable
        myConnection = New SqlConnection("[whatever you sql conneciton string is here]")
        'Associate the command object with the database connecition object
        Try
            myCommand.Connection = myConnection
            myAdapter = New SqlDataAdapter(myCommand)
            ' SqlDataAdapter.Fill opens the closed connection, runs the procedure and closes it
            ' again; the Finally block still closes and disposes the connection if Fill throws.
            myAdapter.Fill(myDataSet)
        Finally

            'Always, Always dispose of your objects
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Both effects share one ImageAttributes. The remap table turns pixels that exactly match
    ''' ColorTransparent fully transparent, and a new ColorMatrix is the identity apart from
    ''' Matrix33, which scales alpha, so OpacityLevel 0.5 halves every alpha. With both flags off
    ''' the image is drawn unchanged, with SourceRectangle in pixels stretched to
    ''' DestinationRectangle.
    ''' </summary>
    Sub DrawImageWithDoubleTransparency(ByVal Graphics As Graphics, ByVal Image As Image, ByVal DestinationRectangle As Rectangle, ByVal SourceRectangle As Rectangle, ByVal UseColorTransparency As Boolean, ByVal ColorTransparent As Color, ByVal UseAlphaTransparency As Boolean, ByVal OpacityLevel As Single)

        Dim imageAttributes1 As New ImageAttributes
        If UseColorTransparency Then
            Dim colorMap1(0) As ColorMap
            colorMap1(0) = New ColorMap
            colorMap1(0).OldColor = ColorTransparent
            colorMap1(0).NewColor = Color.Transparent
            imageAttributes1.SetRemapTable(colorMap1)
        End If

        If UseAlphaTransparency Then
            Dim colorMatrix1 As New ColorMatrix
            colorMatrix1.Matrix33 = OpacityLevel
            imageAttributes1.SetColorMatrix(colorMatrix1)
        End If

        Graphics.DrawImage(Image, DestinationRectangle, SourceRectangle.X, SourceRectangle.Y, SourceRectangle.Width, SourceRectangle.Height, GraphicsUnit.Pixel, imageAttributes1)
    End Sub

    ''' <summary>
    ''' Makes a light and a dark variant of BaseColor, then fills a rectangle |AB| long and Width
    ''' thick, rotated about A to point at B, with a gradient band half the thickness repeated
    ''' across it.
    ''' </summary>
    Sub DrawTube(ByVal g As Graphics, ByVal A As PointF, ByVal B As PointF, ByVal Width As Integer, ByVal BaseColor As Color)

        Dim ScarsaLuminosita As Integer = 100
        Dim AltaLuminosita As Integer = 100

        Dim HighColor As Color
        Dim RedLow, GreenLow, BlueLow As Integer
        RedLow = 255 - BaseColor.R
        GreenLow = 255 - BaseColor.G
        BlueLow = 255 - BaseColor.B
        ' A1 is the largest gap to 255 minus 100, added to every channel. For (200,50,100),
        ' A1=205-100=105, giving HighColor (255,155,205). When every channel exceeds 155, A1 is
        ' negative and HighColor is darker, yet each channel stays above 55.
        Dim A1 As Integer = Math.Max(RedLow, GreenLow)
        A1 = Math.Max(A1, BlueLow)
        A1 = A1 - ScarsaLuminosita
        HighColor = Color.FromArgb(Math.Min(BaseColor.R + A1, 255), Math.Min(BaseColor.G + A1, 255), Math.Min(BaseColor.B + A1, 255))

        Dim LowColor As Color
        ' A2 is the largest channel minus 100, subtracted from every channel; (200,50,100) gives
        ' A2=100 and LowColor (100,0,0). No channel can go above 255 or below 0.
        Dim A2 As Integer = Math.Max(BaseColor.R, BaseColor.G)
        A2 = Math.Max(A2, BaseColor.B)
        A2 = A2 - AltaLuminosita
        LowColor = Color.FromArgb(Math.Max(BaseColor.R - A2, 0), Math.Max(BaseColor.G - A2, 0), Math.Max(BaseColor.B - A2, 0))

        ' Spans from -Width\2 to +Width\2 across the axis, so after the transforms the tube is
        ' centred on the line from A to B.
        Dim R1 As New Rectangle(0, -Width \ 2, Math.Sqrt((A.Y - B.Y) ^ 2 + (A.X - B.X) ^ 2), Width)
        Dim R2 As New Rectangle(0, 0, Math.Max(R1.Width, 1), Math.Max(R1.Height / 2, 1))

        ' Atan only covers -90° to 90°, so 180 is added when B is left of A. For a vertical
        ' segment the Single division by zero yields ±Infinity, and Atan gives ±90°.
        Dim Angolo As Single = Math.Atan((B.Y - A.Y) / (B.X - A.X)) / Math.PI * 180
        If B.X - A.X < 0 Then Angolo = 180 + Angolo

        Dim LGB As New Drawing2D.LinearGradientBrush(R2, LowColor, HighColor, Drawing2D.LinearGradientMode.Vertical)
        LGB.WrapMode = Drawing2D.WrapMode.TileFlipX

        ' Translating before rotating turns the rectangle about A. ResetTransform clears every
        ' transform on g, including any the caller had set.
        g.TranslateTransform(A.X, A.Y)
        g.RotateTransform(Angolo)
        g.FillRectangle(LGB, R1)
        g.ResetTransform()
        LGB.Dispose()
    End Sub

    ''' <summary>
    ''' Steps back from RightEndPoint along angle Deg by the label's width plus height, adding to Y
    ''' because screen Y grows downward. Deg 0 gives (X-(W+H), Y) and Deg 90 gives (X, Y+(W+H)),
    ''' with results rounded into the integer Point.
    ''' </summary>
    Function CoordinataOrigine(ByVal RightEndPoint As Point, ByVal SizeLabel As SizeF, ByVal Deg As Integer) As Point
        Dim A As New Point
        Dim Ang As Double = Deg / 180 * Math.PI
        A.X = RightEndPoint.X - (SizeLabel.Width + SizeLabel.Height) * Math.Cos(Ang)
        A.Y = RightEndPoint.Y + (SizeLabel.Width + SizeLabel.Height) * Math.Sin(Ang)
        Return A
    End Function

    ''' <summary>
    ''' The inset is half the border rounded up: size 3 or 4 both give 2, so (0,0,100,40) becomes
    ''' (2,2,95,35). The extra -1 on each size allows for DrawRectangle covering width+1 pixels.
    ''' </summary>
    Function ContainerWithBorders_AdjustedForDrawingDaContainerWithBorders(ByVal RettangoloConBordo As Rectangle, ByVal DrawStyle As DrawStyle) As Rectangle

        Dim cellborderSizeCousinFirstBrush As Integer
        If DrawStyle.CellBorderSize Mod 2 = 1 Then
            cellborderSizeCousinFirstBrush = (DrawStyle.CellBorderSize + 1) \ 2
        Else
            cellborderSizeCousinFirstBrush = DrawStyle.CellBorderSize \ 2
        End If

        Dim ContainerWithBorders_AdjustedForDrawing As Rectangle = New Rectangle(RettangoloConBordo.Left + cellborderSizeCousinFirstBrush _
                                                                             , RettangoloConBordo.Top + cellborderSizeCousinFirstBrush _
                                                                             , RettangoloConBordo.Width - cellborderSizeCousinFirstBrush - cellborderSizeCousinFirstBrush - 1 _
                                                                             , RettangoloConBordo.Height - cellborderSizeCousinFirstBrush - cellborderSizeCousinFirstBrush - 1)

        Return ContainerWithBorders_AdjustedForDrawing
    End Function

    ''' <summary>
    ''' The pair is rebuilt first because the new Frame is built on the new Graphics and Bitmap. The
    ''' old Frame is disposed here, since the three-argument overload does not touch it.
    ''' </summary>
    Sub ResetGrafica(ByRef Graphics As Graphics, ByRef Bitmap As Bitmap, ByRef PictureBox As PictureBox, ByRef Frame As Frame)

        'Reset vario
        ResetGrafica(Graphics, Bitmap, PictureBox)

        If (Frame IsNot Nothing) Then
            Frame.Dispose()
            Frame = Nothing
        End If

        Frame = New Frame(Graphics, Bitmap)
    End Sub

    ''' <summary>
    ''' The bitmap uses 32bpp premultiplied ARGB, the layout GetPixel32bppPArgb and
    ''' SetPixel32bppPArgb expect, and is at least 1×1 because Bitmap rejects zero sizes.
    ''' </summary>
    Sub ResetGrafica(ByRef Graphics As Graphics, ByRef Bitmap As Bitmap, ByRef PictureBox As PictureBox)

        'Reset vario
        DisposeGrafica(Graphics, Bitmap)

        Bitmap = New System.Drawing.Bitmap(Math.Max(1, PictureBox.Width), Math.Max(1, PictureBox.Height), System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Graphics = System.Drawing.Graphics.FromImage(Bitmap)

        With Graphics
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        End With

        'inizializza.
        PictureBox.Image = Bitmap
    End Sub

    ''' <summary>
    ''' Passes Nothing for the Frame, so only the Graphics and Bitmap are released.
    ''' </summary>
    Sub DisposeGrafica(ByRef Graphics As Graphics, ByRef Bitmap As Bitmap)
        DisposeGrafica(Graphics, Bitmap, Nothing)
    End Sub

    ''' <summary>
    ''' The Frame goes first, then the Graphics, then the Bitmap it draws on. Each ByRef is set to
    ''' Nothing, so a repeat call does nothing.
    ''' </summary>
    Sub DisposeGrafica(ByRef Graphics As Graphics, ByRef Bitmap As Bitmap, ByRef Frame As Frame)

        If (Frame IsNot Nothing) Then
            Frame.Dispose()
            Frame = Nothing
        End If

        If (Graphics IsNot Nothing) Then
            Graphics.Dispose()
            Graphics = Nothing
        End If

        If (Bitmap IsNot Nothing) Then
            Bitmap.Dispose()
            Bitmap = Nothing
        End If
    End Sub

    ''' <summary>
    ''' RGB packs red into the low byte: R + G*256 + B*65536, so pure red gives 255.
    ''' </summary>
    Function ColoreRGBDaVBColor(ByRef Colore As Color) As Integer

        Return RGB(Colore.R, Colore.G, Colore.B)
    End Function

    ''' <summary>
    ''' ToArgb gives AARRGGBB; x8 writes 8 lowercase hex digits, two's complement for negative
    ''' values, and Substring(2) drops the alpha. Opaque red ffff0000 becomes #ff0000, and 0 gives
    ''' the same #000000 either way.
    ''' </summary>
    Function HexStringFromColor(ByVal Colore As Color) As String
        Dim intColor As Integer = Colore.ToArgb
        If intColor <> 0 Then
            Return "#" & intColor.ToString("x8").Substring(2)
        Else
            Return "#000000"
        End If
    End Function

    ''' <summary>
    ''' NoFilePicked is only ever set to True, so the caller should start it at False.
    ''' </summary>
    Sub CaricaImageDaFileInPictureBox(ByVal MessagingSystem As MessagingSystem, ByVal PictureBoxImmagine As PictureBox, ByVal TextBoxDestinazioneFileName As TextBox, ByVal ResizeImmagineMantieniAltezzaPictureBox As Boolean, ByVal UseDocumentFolder As Boolean, ByRef NoFilePicked As Boolean)
        Dim strFileName As String = BrowseFileNameImage(MessagingSystem, UseDocumentFolder)
        If strFileName Is Nothing Then
            NoFilePicked = True
            Exit Sub
        End If

        If Not TextBoxDestinazioneFileName Is Nothing Then
            TextBoxDestinazioneFileName.Text = IO.Path.GetFullPath(strFileName)
        End If


        'Read image wz file
        Dim imm As Drawing.Image = Nothing

        ' On a load error the message is recorded in MessagingSystem and the original exception is
        ' rethrown, so the caller must still handle it. Image.FromFile keeps the file open while
        ' the image lives.
        Try
            imm = Drawing.Image.FromFile(strFileName)
        Catch ex As Exception
            MessagingSystem.StoreMultilineErrorText("Possible invalid format")
            Throw
        End Try
        If imm Is Nothing Then Return
        Dim SizePictureBoxPrecedente As Size = PictureBoxImmagine.Size

        ' AutoSize first sizes the control to the image; StretchImage then scales the image to
        ' whatever size follows. With resizing on, the earlier height is kept and the width
        ' follows the aspect ratio: height 100 and a 400×200 image give width 200.
        PictureBoxImmagine.SizeMode = PictureBoxSizeMode.AutoSize
        PictureBoxImmagine.Image = imm

        PictureBoxImmagine.SizeMode = PictureBoxSizeMode.StretchImage
        If ResizeImmagineMantieniAltezzaPictureBox Then PictureBoxImmagine.Size = New Size(CInt((SizePictureBoxPrecedente.Height * imm.Width) / imm.Height), SizePictureBoxPrecedente.Height)

    End Sub

    ''' <summary>
    ''' Sums the straight distances between consecutive points; an array of 0 or 1 points gives 0.
    ''' Example: (0,0), (3,4), (3,10) gives 5+6=11.
    ''' </summary>
    Function LunghezzaTracciato(ByVal VettorePointF() As PointF) As Double

        Dim x As Double = 0
        For l = 1 To VettorePointF.GetUpperBound(0)
            x = x + Math.Sqrt((VettorePointF(l).X - VettorePointF(l - 1).X) * (VettorePointF(l).X - VettorePointF(l - 1).X) + (VettorePointF(l).Y - VettorePointF(l - 1).Y) * (VettorePointF(l).Y - VettorePointF(l - 1).Y))
        Next l

        Return x

    End Function

    ''' <summary>
    ''' The returned Graphics draws on the bitmap now set as the control's BackgroundImage, so
    ''' drawings persist through repaints. The bitmap starts filled with the control's BackColor.
    ''' </summary>
    Function CreaOggettoGraficoPersistenteDaControllo(ByVal Controllo As Control) As Graphics

        Dim Bitmap As New System.Drawing.Bitmap(Controllo.Width, Controllo.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim Graphics As Graphics = Graphics.FromImage(Bitmap)
        Graphics.Clear(Controllo.BackColor)
        Controllo.BackgroundImage = Bitmap

        Return Graphics
    End Function

    ''' <summary>
    ''' Splits both colours into channels for the interpolating overload.
    ''' </summary>
    Function GeneraVettoreTransizioneColori(ByVal NumeroColori As Integer, ByVal ColoreIniziale As Color, ByVal ColoreFinale As Color) As Color()

        Return GeneraVettoreTransizioneColori(NumeroColori, ColoreIniziale.R, ColoreIniziale.G, ColoreIniziale.B, ColoreFinale.R, ColoreFinale.G, ColoreFinale.B)
    End Function

    ''' <summary>
    ''' Entry i lies (i+1)/N of the way from start to end, so the start colour itself never appears
    ''' and the last entry equals the end colour. With N=4 and red from 0 to 100: 25, 50, 75, 100.
    ''' N=1 leaves a single default Color, and N=0 returns an empty array.
    ''' </summary>
    Function GeneraVettoreTransizioneColori(ByVal NumeroColori As Integer, ByVal RIniziale As Integer, ByVal GIniziale As Integer, ByVal BIniziale As Integer, ByVal RFinale As Integer, ByVal GFinale As Integer, ByVal BFinale As Integer) As Color()

        Dim ColorArray(NumeroColori - 1) As Color
        If NumeroColori > 1 Then
            For i = 0 To NumeroColori - 1
                Dim r1 As Double = RIniziale + (i + 1) / NumeroColori * (RFinale - RIniziale)
                Dim g1 As Double = GIniziale + (i + 1) / NumeroColori * (GFinale - GIniziale)
                Dim b1 As Double = BIniziale + (i + 1) / NumeroColori * (BFinale - BIniziale)
                ColorArray(i) = Color.FromArgb(255, CInt(r1), CInt(g1), CInt(b1))
            Next
        End If

        Return ColorArray
    End Function

    ''' <summary>
    ''' Fixed start and end channels passed to the interpolator; the first entry is already one step
    ''' past the start.
    ''' </summary>
    Function GeneraVettoreColoriVersoGold(ByVal NumeroColori As Integer) As Color()
        Return GeneraVettoreTransizioneColori(NumeroColori, 255, 100, 255, 255, 210, 0)
    End Function

    ''' <summary>
    ''' Fixed start and end channels passed to the interpolator; the first entry is already one step
    ''' past the start.
    ''' </summary>
    Function GeneraVettoreColoriLeggeri(ByVal NumeroColori As Integer) As Color()
        Return GeneraVettoreTransizioneColori(NumeroColori, 255, 240, 200, 200, 240, 255)
    End Function

    ''' <summary>
    ''' Quality is inverted into the compression value: quality 80 sends 20.
    ''' </summary>
    Sub SavePNG(ByVal Image As Image, ByVal FileName As String, ByVal QualityLevel_0_100 As Long, ByVal ColorDepthLevel As Long)
        Dim myImageCodecInfo As ImageCodecInfo = GetEncoderInfo("image/png")

        Dim myEncoderParameters As New EncoderParameters(2)

        myEncoderParameters.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, CLng(100 - QualityLevel_0_100))
        myEncoderParameters.Param(1) = New EncoderParameter(System.Drawing.Imaging.Encoder.ColorDepth, ColorDepthLevel)

        Image.Save(FileName, myImageCodecInfo, myEncoderParameters)
    End Sub

    ''' <summary>
    ''' Quality 0 to 100 is passed straight to the JPEG encoder along with the colour depth.
    ''' </summary>
    Sub SaveJPG(ByVal Image As Image, ByVal FileName As String, ByVal QualityLevel_0_100 As Long, ByVal ColorDepthLevel As Long)
        Dim myImageCodecInfo As ImageCodecInfo = GetEncoderInfo("image/jpeg")

        Dim myEncoderParameters As New EncoderParameters(2)

        myEncoderParameters.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, QualityLevel_0_100)
        myEncoderParameters.Param(1) = New EncoderParameter(System.Drawing.Imaging.Encoder.ColorDepth, ColorDepthLevel)

        Image.Save(FileName, myImageCodecInfo, myEncoderParameters)
    End Sub

    ''' <summary>
    ''' Returns the first installed encoder whose MIME type matches exactly, or Nothing.
    ''' </summary>
    Function GetEncoderInfo(ByVal MimeType As String) As ImageCodecInfo
        Dim j As Integer
        Dim encoders() As ImageCodecInfo
        encoders = ImageCodecInfo.GetImageEncoders

        For j = 0 To encoders.Length - 1
            Dim mine As ImageCodecInfo
            mine = encoders(j)
            If mine.MimeType = MimeType Then
                Return mine
            End If
        Next j

        Return Nothing
    End Function

    ''' <summary>
    ''' Brightens and darkens every channel by the gains, clamped to 0..255, with AlphaLevel applied
    ''' to both; (100,150,200) with gains 50 gives (150,200,250) and (50,100,150). The brush spans
    ''' half the rectangle along the gradient axis and its wrap mode repeats it over the rest.
    ''' Horizontal=True varies colour top to bottom.
    ''' </summary>
    Sub DrawGradientRectangle(ByVal g As Graphics, ByVal Rect As Rectangle, ByVal c As Color, ByVal AlphaLevel As Integer, ByVal DarkGain As Integer, ByVal LightGain As Integer, ByVal Horizontal As Boolean)

        Dim HighColor As Color = Color.FromArgb(AlphaLevel, Math.Min(c.R + LightGain, 255), Math.Min(c.G + LightGain, 255), Math.Min(c.B + LightGain, 255))
        Dim LowColor As Color = Color.FromArgb(AlphaLevel, Math.Max(c.R - DarkGain, 0), Math.Max(c.G - DarkGain, 0), Math.Max(c.B - DarkGain, 0))


        Dim NewR As Rectangle
        Dim NewLGB As Drawing2D.LinearGradientBrush

        If Not Horizontal Then
            NewR = New Rectangle(Rect.X, Rect.Y, Math.Max(Rect.Width \ 2, 1), Math.Max(Rect.Height, 1))
            NewLGB = New Drawing2D.LinearGradientBrush(NewR, LowColor, HighColor, Drawing2D.LinearGradientMode.Horizontal)
            NewLGB.WrapMode = Drawing2D.WrapMode.TileFlipX
        Else
            NewR = New Rectangle(Rect.X, Rect.Y, Math.Max(Rect.Width, 1), Math.Max(Rect.Height \ 2, 1))
            NewLGB = New Drawing2D.LinearGradientBrush(NewR, LowColor, HighColor, Drawing2D.LinearGradientMode.Vertical)
            NewLGB.WrapMode = Drawing2D.WrapMode.TileFlipX
        End If


        g.FillRectangle(NewLGB, Rect)
        NewLGB.Dispose()
    End Sub

    ''' <summary>
    ''' More than 16 colours yields the 8bpp palette, otherwise the 4bpp one. Bitmap.Palette returns
    ''' a copy, so it stays usable after the helper bitmap is disposed.
    ''' </summary>
    Private Function GetPalette(ByVal ColorCount As Integer) As ColorPalette
        Dim PixelFormat As PixelFormat = PixelFormat.Format1bppIndexed
        Dim HelperBMP As Bitmap
        If ColorCount > 16 Then
            HelperBMP = New Bitmap(1, 1, PixelFormat.Format8bppIndexed)
        Else
            HelperBMP = New Bitmap(1, 1, PixelFormat.Format4bppIndexed)
        End If
        GetPalette = HelperBMP.Palette
        HelperBMP.Dispose()
    End Function

    ''' <summary>
    ''' The grey box is fixed at 65×15 at the top-left corner; longer text runs past it.
    ''' </summary>
    Sub ShowInfoTextOnGraphics(ByVal g As Graphics, ByVal Txt As String)
        g.FillRectangle(Brushes.LightGray, 0, 0, 65, 15)
        g.DrawString(Txt, f, Brushes.White, 0, 0)
    End Sub

End Module
