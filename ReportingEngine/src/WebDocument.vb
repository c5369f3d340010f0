' Builds a static HTML page for a report in memory and writes it, with its image files, to a
' folder. A Start method resets the shared state, opens the head, collects one CSS class pair per
' distinct style, and opens the body. PublishBitmap then appends absolutely positioned image
' blocks and records each image under a file name. EndWebDocument appends footers below the lowest
' image and closes the page, and WriteFilesImages saves the page text and every recorded image
' beside it. The string builder, the style and image dictionaries, the transparency flag and the
' lowest rectangle are shared by these steps, so they must run in that order.
Option Compare Text

Imports AppBasics
Imports GDIRoutines
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.IO

Public Class WebDocument

#Region "Variabili 'IO' conversione immagini e jpg"

	''' <summary>
	''' Holds the whole page text; each Start method creates or empties it, and WriteFilesImages
	''' saves exactly what it holds when called.
	''' </summary>
	Public sbCodeWebDocument As StringBuilder

	''' <summary>
	''' Maps an image file name, compared without regard to case, to the bitmap and settings to save
	''' under it; filled by AddNewBitmapToWebDocument and emptied by each Start method.
	''' </summary>
	Public ListaImageProperties As DictionaryX(Of String, ImageProperties)

	Private ImageFormat As ImageFormat = System.Drawing.Imaging.ImageFormat.Png

#End Region

#Region "Gestione Stili distinti"

	''' <summary>
	''' Cell styles keyed by their combined CSS text, so cells whose styles render the same CSS
	''' share one class name.
	''' </summary>
	Dim StiliDistinti_Cell As DictionaryX(Of String, DrawStyle)

	''' <summary>
	''' Text box styles, kept apart from cell styles so text classes get their own counter and
	''' prefix.
	''' </summary>
	Dim StiliDistinti_Text As DictionaryX(Of String, DrawStyle)

#End Region

	''' <summary>
	''' Set once any published image needs alpha and cleared only when a Start method runs;
	''' WriteFilesImages uses it to decide whether the png helper files are written or the img
	''' behavior rule is stripped.
	''' </summary>
	Public AlphaTransparencyUsedByOneImage As Boolean

	''' <summary>
	''' The published rectangle with the greatest bottom so far; EndWebDocument places its footers
	''' below it.
	''' </summary>
	Public LastRectangleWritten As Rectangle

#Region "Metodi output WebDocument"

	''' <summary>
	''' Writes the doctype, opens html and head, adds meta tags and a title stamped with local and
	''' UTC time, and leaves a style element open, so the caller must append the CSS rules and then
	''' close style and head.
	''' </summary>
	Public Sub AppendPreliminaryHTMLCode()

		With sbCodeWebDocument

			.Append( _
	       "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN"" ""http://www.w3.org/TR/html4/strict.dtd"">")

			.Append(vbCrLf & "<html>")
			.Append(vbCrLf & "<head>")

			.Append(vbCrLf & "<meta http-equiv=""content-type"" content=""text/html;charset=UTF-8"">")

			.Append(vbCrLf & "<meta name=""generator"" content=""Torvirel Reporting Solution"">")

			.Append(vbCrLf & "<title>Report generated: " & GiornoOraNow() & " [" & CurrentDateUTCISO8601() & "]</title>")
			.Append(vbCrLf & "<style type=""text/css"">")

		End With

	End Sub


	''' <summary>
	''' Variant of StartWebDocument for a page holding one grid: it gathers only cell styles, adds
	''' no script or instance element, and leaves the text style dictionary as it was.
	''' </summary>
	Public Sub StartWebDocumentForSingleGrid(ByVal MessagingSystem As MessagingSystem, _
																					 ByVal ReportGridVisual As ReportGridVisual)

		' Reset per-page state so nothing from a previous page carries into this one.
		Me.AlphaTransparencyUsedByOneImage = False

		If Me.sbCodeWebDocument Is Nothing Then
			Me.sbCodeWebDocument = New StringBuilder
		Else
			Me.sbCodeWebDocument.Length = 0
		End If

		Me.AppendPreliminaryHTMLCode()

		Me.LastRectangleWritten = Rectangle.Empty

		MessagingSystem.StatusLineSend("Extracting CSS styles from ReportGrid...")

		DictionaryX(Of String, DrawStyle).NewIfNothingOrElseClear( _
																		Me.StiliDistinti_Cell, Nothing)

		Const INIZIO_NOME_STILE_CELL As String = "cellStyle"

		With ReportGridVisual

			' Names are assigned before Add, so the class number equals the dictionary size at
			' that moment: the first distinct key gets cellStyle0 and cellStyle0fg, the second
			' cellStyle1 and cellStyle1fg.
			For Each Cell As Cell In DirectCast(.CelleReportGrid, IDictionary(Of RowColCoordinate, Cell)).Values

				With Cell

					If Not .DrawStyleUsato Is Nothing Then
						Dim PropertiesKey As String = _
							.DrawStyleUsato.CSS_CellProperties() & ";" & _
							.DrawStyleUsato.CSS_ContentProperties()

						If Not Me.StiliDistinti_Cell.ContainsKey(PropertiesKey) Then

							.DrawStyleUsato.NameStyleComplete = _
								INIZIO_NOME_STILE_CELL & Me.StiliDistinti_Cell.Count

							.DrawStyleUsato.NameStyleContentOnly = _
								INIZIO_NOME_STILE_CELL & Me.StiliDistinti_Cell.Count & "fg"

							Me.StiliDistinti_Cell.Add(PropertiesKey, Cell.DrawStyleUsato)

						Else

							' A cell whose CSS matches an earlier one copies that style's names
							' instead of getting new ones, so both cells refer to the same class
							' in the body.
							Dim DrawStile_Precedente As DrawStyle = Me.StiliDistinti_Cell( _
								PropertiesKey)

							.DrawStyleUsato.NameStyleComplete = DrawStile_Precedente. _
																											NameStyleComplete

							.DrawStyleUsato.NameStyleContentOnly = DrawStile_Precedente. _
																											NameStyleContentOnly

						End If
					End If

				End With

			Next

			' Each distinct style emits two classes: the full one with cell and content
			' properties, and the fg one with content properties only.
			For Each StileDaDescrivere As DrawStyle In Me.StiliDistinti_Cell.Values

				With StileDaDescrivere

					sbCodeWebDocument.Append( _
						vbCrLf & "." & .NameStyleComplete & "{" & _
						.CSS_CellProperties() & ";" & _
						.CSS_ContentProperties() & "}")

					sbCodeWebDocument.Append( _
						vbCrLf & "." & .NameStyleContentOnly & "{" & _
						.CSS_ContentProperties() & "}")

				End With

			Next

			' WriteFilesImages removes this rule again if no image uses alpha transparency.
			sbCodeWebDocument.Append( _
					vbCrLf & vbCrLf & _
					"img { behavior: url(iepngfix.htc); }")

			sbCodeWebDocument.Append( _
			vbCrLf & "</style>")

			sbCodeWebDocument.Append( _
			vbCrLf & "</head>")

			With .ReportDocument.ReportPageSettings

				' bgcolor is written only when the background colour is shown and also enabled for
				' web output; otherwise a plain body tag opens.
				If .DrawStyleBackGround.ShowBackColor AndAlso .UseBackGround_Web Then
					sbCodeWebDocument.Append( _
				vbCrLf & "<body bgcolor=""" & HexStringFromColor( _
				.DrawStyleBackGround.BackColor) & """>" & vbCrLf)
				Else
					sbCodeWebDocument.Append( _
				vbCrLf & "<body>" & vbCrLf)
				End If

			End With

		End With

		' Bitmaps this class made for the previous page are disposed right before the image list
		' that refers to them is emptied.
		Me.DisposeImmaginiPubblicate()
		DictionaryX(Of String, ImageProperties).NewIfNothingOrElseClear(Me.ListaImageProperties, StringComparer.InvariantCultureIgnoreCase)

	End Sub


	''' <summary>
	''' Opens the page for a whole report document: it collects styles from every visible grid and
	''' text box, writes their CSS classes, optionally links the drill-down script, and opens the
	''' body. It must precede PublishBitmap and EndWebDocument.
	''' </summary>
	Public Sub StartWebDocument( _
		ByVal MessagingSystem As MessagingSystem, _
		ByVal ReportDocument As ReportDocument, _
		ByVal InstanceID As String, _
		ByVal EnableDrillDownFunctionality As Boolean, _
		ByVal RelativePath_DrillScript As String, _
		ByVal AddDownloadLinkForClientDesigners As Boolean, _
		ByVal LinkForRemoteDesigners As String)

		Me.AlphaTransparencyUsedByOneImage = False

		If Me.sbCodeWebDocument Is Nothing Then
			Me.sbCodeWebDocument = New StringBuilder
		Else
			Me.sbCodeWebDocument.Length = 0
		End If

		Me.AppendPreliminaryHTMLCode()

		Me.LastRectangleWritten = Rectangle.Empty

		MessagingSystem.StatusLineSend("Extracting CSS styles...")

		DictionaryX(Of String, DrawStyle).NewIfNothingOrElseClear( _
																		Me.StiliDistinti_Cell, Nothing)

		DictionaryX(Of String, DrawStyle).NewIfNothingOrElseClear( _
																			Me.StiliDistinti_Text, Nothing)

		Const INIZIO_NOME_STILE_CELL As String = "cellStyle"
		Const INIZIO_NOME_STILE_TEXT As String = "textStyle"

		' Each object has its own Try, so an object whose style cannot be read is logged and
		' skipped while the rest still get class names.
		For Each ObjectInReportDocument As ObjectInReportDocument In _
						ReportDocument.ListOfObjectInReportDocument.OrderedSequence

			Try

				If ObjectInReportDocument.Hidden Then
					Continue For
				End If

				If TypeOf ObjectInReportDocument Is ReportGridVisual Then

					With DirectCast(ObjectInReportDocument, ReportGridVisual)

						For Each Cell As Cell In DirectCast(.CelleReportGrid, IDictionary(Of RowColCoordinate, Cell)).Values

							With Cell

								If Not .DrawStyleUsato Is Nothing Then
									Dim PropertiesKey As String = _
										.DrawStyleUsato.CSS_CellProperties() & ";" & _
										.DrawStyleUsato.CSS_ContentProperties()

									If Not Me.StiliDistinti_Cell.ContainsKey(PropertiesKey) Then

										.DrawStyleUsato.NameStyleComplete = _
											INIZIO_NOME_STILE_CELL & Me.StiliDistinti_Cell.Count
										.DrawStyleUsato.NameStyleContentOnly = _
											INIZIO_NOME_STILE_CELL & Me.StiliDistinti_Cell.Count & "fg"

										Me.StiliDistinti_Cell.Add(PropertiesKey, Cell.DrawStyleUsato)

									Else

										Dim DrawStile_Precedente As DrawStyle = Me.StiliDistinti_Cell( _
											PropertiesKey)

										.DrawStyleUsato.NameStyleComplete = DrawStile_Precedente. _
																										NameStyleComplete
										.DrawStyleUsato.NameStyleContentOnly = DrawStile_Precedente. _
																										NameStyleContentOnly

									End If
								End If

							End With

						Next

					End With

				ElseIf TypeOf ObjectInReportDocument Is ReportTextBox Then

					' Text box styles use the textStyle prefix and their own dictionary, so
					' textStyle0 and cellStyle0 can exist on the same page.
					With DirectCast(ObjectInReportDocument, ReportTextBox)

						If Not .StringaEDrawStyle.DrawStyle Is Nothing Then
							Dim PropertiesKey As String = _
								.StringaEDrawStyle.DrawStyle.CSS_CellProperties() & ";" & _
								.StringaEDrawStyle.DrawStyle.CSS_ContentProperties()

							If Not Me.StiliDistinti_Text.ContainsKey(PropertiesKey) Then

								.StringaEDrawStyle.DrawStyle.NameStyleComplete = _
										INIZIO_NOME_STILE_TEXT & Me.StiliDistinti_Text.Count
								.StringaEDrawStyle.DrawStyle.NameStyleContentOnly = _
										INIZIO_NOME_STILE_TEXT & Me.StiliDistinti_Text.Count & "fg"

								Me.StiliDistinti_Text.Add( _
																PropertiesKey, _
																.StringaEDrawStyle.DrawStyle)
							Else

								Dim DrawStile_Precedente As DrawStyle = Me.StiliDistinti_Text( _
									PropertiesKey)

								.StringaEDrawStyle.DrawStyle.NameStyleComplete = DrawStile_Precedente. _
																									NameStyleComplete
								.StringaEDrawStyle.DrawStyle.NameStyleContentOnly = DrawStile_Precedente. _
																									NameStyleContentOnly

							End If
						End If

					End With

				End If

			Catch ex As Exception
				MessagingSystem.StoreMultiLineInfoText( _
				ExpandException(ex))
			End Try

		Next

		' Cell classes are written before text classes, each group in the order its dictionary
		' returns them.
		For Each StileDaDescrivere As DrawStyle In Me.StiliDistinti_Cell.Values

			With StileDaDescrivere

				sbCodeWebDocument.Append( _
					vbCrLf & "." & .NameStyleComplete & "{" & _
					.CSS_CellProperties() & ";" & _
					.CSS_ContentProperties() & "}")

				sbCodeWebDocument.Append( _
					vbCrLf & "." & .NameStyleContentOnly & "{" & _
					.CSS_ContentProperties() & "}")

			End With

		Next

		For Each StileDaDescrivere As DrawStyle In Me.StiliDistinti_Text.Values

			With StileDaDescrivere

				sbCodeWebDocument.Append( _
					vbCrLf & "." & .NameStyleComplete & "{" & _
					.CSS_CellProperties() & ";" & _
					.CSS_ContentProperties() & "}")

				sbCodeWebDocument.Append( _
					vbCrLf & "." & .NameStyleContentOnly & "{" & _
					.CSS_ContentProperties() & "}")

			End With

		Next

		sbCodeWebDocument.Append( _
				vbCrLf & vbCrLf & _
				"img { behavior: url(iepngfix.htc); }")

		sbCodeWebDocument.Append( _
			vbCrLf & "</style>")

		' The script tag goes inside head, after the styles, with the path used exactly as given.
		If EnableDrillDownFunctionality Then

			sbCodeWebDocument.Append(vbCrLf)

			sbCodeWebDocument.Append( _
			vbCrLf & "<script type=""text/javascript"" src=""" & RelativePath_DrillScript & """></script>")

		End If

		sbCodeWebDocument.Append( _
		vbCrLf & "</head>")

		With ReportDocument.ReportPageSettings

			If .DrawStyleBackGround.ShowBackColor AndAlso .UseBackGround_Web Then
				sbCodeWebDocument.Append( _
			vbCrLf & "<body bgcolor=""" & HexStringFromColor( _
			.DrawStyleBackGround.BackColor) & """>" & vbCrLf)
			Else
				sbCodeWebDocument.Append( _
			vbCrLf & "<body>" & vbCrLf)
			End If

		End With

		' When an ID is given it is placed in the page as an attribute of an empty element with id
		' InstanceID; an empty or missing ID adds nothing.
		If Not String.IsNullOrEmpty(InstanceID) Then
			sbCodeWebDocument.Append( _
			vbCrLf & "<div id=""InstanceID"" InstanceID=""" & _
			InstanceID & """></div>" & vbCrLf)
		End If

		Me.DisposeImmaginiPubblicate()
		DictionaryX(Of String, ImageProperties). _
		NewIfNothingOrElseClear(Me.ListaImageProperties, StringComparer.InvariantCultureIgnoreCase)

	End Sub

	''' <summary>
	''' Appends optional footers and closes body and html. Footers are placed absolutely below the
	''' lowest published image: with a last rectangle whose bottom is 450, the remote design link
	''' goes at top 650 and the generator note at top 750, so the two do not overlap.
	''' </summary>
	Public Sub EndWebDocument( _
		ByVal AddDownloadLinkForClientDesigners As Boolean, _
		ByVal LinkForRemoteDesigners As String, _
		ByVal AddInformationOnGenerator As Boolean)

		Dim TotalHeight As Int32 = Me.LastRectangleWritten.Bottom + 200
		Dim MessaggioWorksheetGeneratedBy As String

		If AddDownloadLinkForClientDesigners AndAlso _
		Not String.IsNullOrEmpty(LinkForRemoteDesigners) Then

			sbCodeWebDocument.Append( _
				vbCrLf & vbCrLf & _
				"<div style=""position:absolute;top:" & _
				TotalHeight & _
				"px;font-family:Tahoma;font-size:11px;font-weight:bold""><br>" & _
				"<a style=""color:#55aaff"" href=""" & LinkForRemoteDesigners & """>" & _
				"Design report from remote" & _
				"</a><p></p>" & _
				"</div>")

		End If


		If AddInformationOnGenerator Then

			TotalHeight = Me.LastRectangleWritten.Bottom + 300
			MessaggioWorksheetGeneratedBy = "Report generated by Torvirel Reporting Solution"

			' The edition text is added in parentheses only when a license object exists.
			If Not G_HardLicense Is Nothing Then
				MessaggioWorksheetGeneratedBy &= " (" & G_HardLicense.StringaTipoEdizione() & ")"
			End If

			sbCodeWebDocument.Append( _
				vbCrLf & vbCrLf & _
				"<div style=""position:absolute;top:" & _
				TotalHeight & _
				"px;color:#c0c0c0;font-family:Tahoma;font-size:11px;font-weight:bold"">" & _
				MessaggioWorksheetGeneratedBy & _
				"<br>" & GiornoOraNow() & _
				"<br><a style=""color:#c0c0c0"" href=""http://community.example/reporting"">" & _
				"http://community.example/reporting" & _
				"</a><p></p>" & _
				"</div>")

		End If

		' After this the page is complete, ready for WriteFilesImages to save.
		sbCodeWebDocument.Append( _
		vbCrLf & vbCrLf & _
		"</body>" & vbCrLf & _
		"</html>" & vbCrLf)

	End Sub

	''' <summary>
	''' Saves the helper files if needed, then the page, then every recorded image into the page's
	''' folder, and returns the bare file names written, starting with the page's own name.
	''' </summary>
	Public Function WriteFilesImages(ByVal MessagingSystem As MessagingSystem, _
																	 ByVal InformationAboutFileWebPage As InformationAboutFile, _
																	 ByVal BackupIsNecessaryWarn As Boolean) As List(Of String)

		Dim CartellaWebPage As String = IO.Path.GetDirectoryName( _
			InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile)
		Dim ListaFile As New List(Of String)

		ListaFile.Add(IO.Path.GetFileName(InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile))

		' Helper files are written before the page, and a failure here is logged and rethrown, so
		' the page itself is not saved when they cannot be written.
		If Me.AlphaTransparencyUsedByOneImage Then

			Dim CopiatoreFile As New CopiatoreDiFile
			With CopiatoreFile
				Try

					Dim ScritturaFile As New ScrittoreSuFile

					With ScritturaFile
						.InformationAboutFile = New InformationAboutFile

						With .InformationAboutFile
							.NameOfAssociatedFile_InformationAboutFile = Path.Combine( _
							CartellaWebPage, "Readme_Transparency.txt")
							.TypeOfFile = TypeOfFile.UnspecifiedDocument

						End With

						.TipoIO = TipoIO.Text
						.WriteBOM = True
						.BodyString = My.Resources.Readme_Transparency
						.Scrivi(MessagingSystem, False, False, False, Nothing)

					End With

					ListaFile.Add("Readme_Transparency.txt")

					My.Resources.Blank.Save(Path.Combine(CartellaWebPage, "blank.gif"))

					ListaFile.Add("Blank.gif")

					With ScritturaFile

						.InformationAboutFile = New InformationAboutFile

						With .InformationAboutFile
							.NameOfAssociatedFile_InformationAboutFile = Path.Combine( _
							CartellaWebPage, "iepngfix.htc")
							.TypeOfFile = TypeOfFile.UnspecifiedDocument

						End With

						.TipoIO = TipoIO.Text
						.WriteBOM = False
						.BodyString = My.Resources.pngbehavior
						.Scrivi(MessagingSystem, False, False, False, Nothing)

					End With

					ListaFile.Add("iepngfix.htc")

				Catch ex As Exception
					MessagingSystem.StoreMultilineErrorText( _
					"MSIE 6.0 transparency support may fail")
					Throw
				End Try
			End With

		Else

			' With no alpha image the helper files are not written, so the rule pointing to one of
			' them is taken out of the style block.
			Me.sbCodeWebDocument.Replace( _
			vbCrLf & "img { behavior: url(iepngfix.htc); }", "")

		End If

		CentralizzatoreIO.SalvataggioTesto(MessagingSystem, _
																			  Me.sbCodeWebDocument.ToString, _
																			  False, _
																			  InformationAboutFileWebPage, _
																			  BackupIsNecessaryWarn, _
																			  False)

		' Each image is encoded into a temporary file first and moved over the target only after
		' encoding succeeds, so an existing image is replaced only by a complete one.
		For Each kvp As KeyValuePair(Of String, ImageProperties) In Me.ListaImageProperties

			Dim NomeImmagine As String = kvp.Key
			Dim Estensione As String = IO.Path.GetExtension(NomeImmagine)
			Dim DatiIP As ImageProperties = kvp.Value

			Dim ImageInformationAboutFile As New InformationAboutFile

			With ImageInformationAboutFile
				.NameOfAssociatedFile_InformationAboutFile = Path.Combine( _
																	 CartellaWebPage, NomeImmagine)
				.TypeOfFile = TypeOfFile.ImageFile
				ListaFile.Add(NomeImmagine)
			End With

			Dim Scritto As Boolean = False

			While Not Scritto
				Try
					Dim NomeFileTemp As String = My.Computer.FileSystem.GetTempFileName

					' The extension comes from the key set by AddNewBitmapToWebDocument; Option
					' Compare Text makes these cases match regardless of letter case.
					Select Case Estensione
						Case ".jpg"

							Procedures_Graphics.SaveJPG( _
															 DatiIP.ImmagineOriginale, _
															 NomeFileTemp, _
															 DatiIP.QualityForWebOutput, _
															 32L)

						Case ".png"

							Procedures_Graphics.SavePNG( _
															 DatiIP.ImmagineOriginale, _
															 NomeFileTemp, _
															 DatiIP.QualityForWebOutput, _
															 32L)

					End Select

					' File.Delete does nothing when the file is absent, so a first write and an
					' overwrite take the same path; Move needs the target gone.
					IO.File.Delete(ImageInformationAboutFile.NameOfAssociatedFile_InformationAboutFile)

					IO.File.Move(NomeFileTemp, ImageInformationAboutFile.NameOfAssociatedFile_InformationAboutFile)

					Scritto = True

				Catch Err As Exception
					Scritto = False
					Throw
				End Try

			End While

		Next

		Return ListaFile

	End Function

	''' <summary>
	''' Renders the image at most at the target size, picks its format, records it, and appends a
	''' div placed absolutely at the given position holding an img tag sized to the target.
	''' </summary>
	Public Sub PublishBitmap(ByVal BitmapOriginale As System.Drawing.Image, _
								 ByVal Posizione As Point, _
								 ByVal SizeTarget As System.Drawing.Size, _
								 ByVal NomeFileSenzaEstensione As String, _
								 ByVal UseColorTransparency As Boolean, _
								 ByVal ColorTransparent As Color, _
								 ByVal UseAlphaTransparency As Boolean, _
								 ByVal AlphaTransparencyLevel As Single, _
								 ByVal QualityForWebOutput As Int64, _
								 ByVal AltText As String)

		Dim KVPImg As ImageProperties

		Dim ImgUsaAlphaTransparency As Boolean

		' The bitmap is never larger than the source: a source of 800 by 600 with a target of 400
		' by 700 gives 400 by 600, and the img tag's 400 by 700 lets the browser stretch it.
		Dim NuovaDimensione As Size = New Size( _
			Math.Min(BitmapOriginale.Size.Width, SizeTarget.Width), _
			Math.Min(BitmapOriginale.Size.Height, SizeTarget.Height))

		' Premultiplied 32-bit ARGB keeps transparent pixels, so the alpha check below can see
		' them.
		Dim BitmapDaPubblicare As New Bitmap( _
			NuovaDimensione.Width, NuovaDimensione.Height, _
			PixelFormat.Format32bppPArgb)


		Using g As Graphics = Graphics.FromImage(BitmapDaPubblicare)

			' Transparency drawing is used only when requested; otherwise a plain scaled draw
			' copies the whole source rectangle.
			If UseColorTransparency OrElse UseAlphaTransparency Then

				DrawImageWithDoubleTransparency(g, _
																	  BitmapOriginale, _
																	  New Rectangle(Point.Empty, NuovaDimensione), _
																	  New Rectangle(0, 0, _
																											BitmapOriginale.Size.Width, _
																											BitmapOriginale.Size.Height), _
																	  UseColorTransparency, _
																	  ColorTransparent, _
																	  UseAlphaTransparency, _
																	  AlphaTransparencyLevel)

			Else

				g.DrawImage(BitmapOriginale, _
								   New Rectangle(Point.Empty, NuovaDimensione), _
								   New Rectangle(0, 0, _
																														 BitmapOriginale.Size.Width, _
																														 BitmapOriginale.Size.Height), _
								   GraphicsUnit.Pixel)


			End If

		End Using

		' The check runs on the rendered bitmap, not the source, so png or jpg is chosen from what
		' will actually be saved.
		ImgUsaAlphaTransparency = GDIRoutines.GDIRoutines.ImageUsesAlphaTransparency(BitmapDaPubblicare, True)

		KVPImg = Me.AddNewBitmapToWebDocument( _
			NomeFileSenzaEstensione, BitmapDaPubblicare, ImgUsaAlphaTransparency, QualityForWebOutput)

		' AddNewBitmapToWebDocument keeps an earlier entry when the name is taken, so this bitmap
		' is kept for later disposal only if it became the stored image; otherwise nothing refers
		' to it and it is disposed now.
		If Me.ListaImageProperties(KVPImg.NomeFile).ImmagineOriginale Is BitmapDaPubblicare Then
			Me.ImmaginiCreate.Add(BitmapDaPubblicare)
		Else
			BitmapDaPubblicare.Dispose()
		End If

		With Me.sbCodeWebDocument

			.Append( _
					vbCrLf & vbCrLf & "<div style=""position:absolute;top:" & _
					Posizione.Y & "px;left:" & _
					Posizione.X & "px;width:" & _
					SizeTarget.Width & "px;height:" & _
					SizeTarget.Height & "px"">" & _
					"<img alt=""" & AltText & """ src=""" & KVPImg.NomeFile & """ width=""" & _
					SizeTarget.Width & """ height=""" & _
					SizeTarget.Height & """></div>")

			Dim TargetRectangle As Rectangle

			TargetRectangle = New Rectangle(Posizione, SizeTarget)

			' Only a rectangle reaching lower replaces the stored one, so EndWebDocument measures
			' from the lowest bottom seen.
			If Me.LastRectangleWritten.Bottom < TargetRectangle.Bottom Then
				Me.LastRectangleWritten = TargetRectangle
			End If

		End With

	End Sub

	''' <summary>
	''' Chooses png when the bitmap has alpha and jpg otherwise, and records the image under its
	''' name unless that name is already present. Names compare without case, so a base name
	''' published twice as jpg keeps the first bitmap, while a png and a jpg with the same base name
	''' are two entries. It returns the new properties even when they were not stored.
	''' </summary>
	Public Function AddNewBitmapToWebDocument( _
		ByVal NomeFileSenzaEstensione As String, _
		ByVal b As Bitmap, _
		ByVal ImgUsaAlphaTransparency As Boolean, _
		ByVal QualityForWebOutput As Int64) As ImageProperties

		Dim ExtensionForFileName As String

		If ImgUsaAlphaTransparency Then
			ExtensionForFileName = ".png"
		Else
			ExtensionForFileName = ".jpg"
		End If

		' Once true, later opaque images cannot clear the flag.
		Me.AlphaTransparencyUsedByOneImage = _
			Me.AlphaTransparencyUsedByOneImage OrElse ImgUsaAlphaTransparency

		Dim KVPImg As New ImageProperties

		With KVPImg

			.ImmagineOriginale = b

			.NomeFile = NomeFileSenzaEstensione & ExtensionForFileName

			.ImgUsaAlphaTransparency = ImgUsaAlphaTransparency

			.QualityForWebOutput = QualityForWebOutput


		End With

		If Not Me.ListaImageProperties.ContainsKey(KVPImg.NomeFile) Then
			Me.ListaImageProperties.Add(KVPImg.NomeFile, KVPImg)
		End If

		Return KVPImg

	End Function

	' Only the bitmaps PublishBitmap made are disposed; cells also add images they keep drawing.
	Private ImmaginiCreate As New List(Of Image)

	''' <summary>
	''' Called by each Start method before the image list is cleared.
	''' </summary>
	Private Sub DisposeImmaginiPubblicate()
		For Each Immagine As Image In Me.ImmaginiCreate
			Immagine.Dispose()
		Next
		Me.ImmaginiCreate.Clear()
	End Sub

#End Region

End Class
