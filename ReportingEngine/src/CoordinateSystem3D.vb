' Keeps the three reference planes of a 3D chart, a floor and two walls, and runs them through the
' same pipeline as the chart's solids. CreaPiani builds them through CreaPiano, each shifted by
' half the floor size so they share the chart's centre; then
' CalcolaCoordinate3DOrtonormaliPianiDaCoordinate3D derives 3D coordinates and face normals,
' ProiezionePiani projects them and DeterminaPianiCopertiECoprenti splits them by facing. Every
' step touches only planes whose ShowItem is set. The planes are not serialized, so after loading
' they stay Nothing until CreaPiani runs again.
Imports AppBasics

<Serializable()> _
Public Class CoordinateSystem3D
	Inherits LinkedChart3D
	''' <summary>
	''' The chart whose grid link this system shares and which owns the planes built by CreaPiano.
	''' </summary>
	Public LinkedChart3DAssociato As LinkedChart3D
	Public ImpostazioniCoordinateSystem3D As ImpostazioniCoordinateSystem3D
	<NonSerialized()> Public PianoXY, PianoXZ, PianoYZ As Piano
	''' <summary>
	''' Rebuilt on each DeterminaPianiCopertiECoprenti call; hidden planes are in neither list.
	''' </summary>
	<NonSerialized()> Public PianiCoperti, PianiCoprenti As List(Of Piano)

	Sub New(ByVal LinkedChart3DAssociato As LinkedChart3D)
		MyBase.New(LinkedChart3DAssociato.MultichartLinkedToGrid, False)
		Me.LinkedChart3DAssociato = LinkedChart3DAssociato
		Me.ImpostazioniCoordinateSystem3D = New ImpostazioniCoordinateSystem3D
		Me.AssignDefaults()
	End Sub

	Public Overrides Sub AssignDefaults()
		MyBase.AssignDefaults()
	End Sub

	Public Overrides Sub Backup()
		MyBase.Backup()
	End Sub

	Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
		' RuntimeLinks must be a RuntimeLinks_CoordinateSystem3D, or DirectCast throws.
		With DirectCast(RuntimeLinks, RuntimeLinks_CoordinateSystem3D)
			MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
		End With

		' Data saved without these settings gets fresh defaults, since every other method
		' dereferences them.
		If Me.ImpostazioniCoordinateSystem3D Is Nothing Then Me.ImpostazioniCoordinateSystem3D = New ImpostazioniCoordinateSystem3D
	End Sub

	Public Overloads Sub ProiezionePiani(ByVal XOffset As Integer, ByVal YOffset As Integer, ByVal IngrandimentoProiezione As Double)
		With ImpostazioniCoordinateSystem3D
			' A plane is projected only if shown and already built, using the offset and
			' magnification the caller gives.
			If .ImpostazioniColoreAlphaVisibilePianoXY.ShowItem AndAlso PianoXY IsNot Nothing Then Procedures_3D.Project3D(PianoXY.MatriceVerticiInCoordinateOmogeneeTrasformata, XOffset, YOffset, IngrandimentoProiezione)
			If .ImpostazioniColoreAlphaVisibilePianoXZ.ShowItem AndAlso PianoXZ IsNot Nothing Then Procedures_3D.Project3D(PianoXZ.MatriceVerticiInCoordinateOmogeneeTrasformata, XOffset, YOffset, IngrandimentoProiezione)
			If .ImpostazioniColoreAlphaVisibilePianoYZ.ShowItem AndAlso PianoYZ IsNot Nothing Then Procedures_3D.Project3D(PianoYZ.MatriceVerticiInCoordinateOmogeneeTrasformata, XOffset, YOffset, IngrandimentoProiezione)
		End With
	End Sub

	Public Sub CalcolaCoordinate3DOrtonormaliPianiDaCoordinate3D(ByVal LinkedChart3D As LinkedChart3D)
		With ImpostazioniCoordinateSystem3D
			If .ImpostazioniColoreAlphaVisibilePianoXY.ShowItem Then
				With PianoXY
					' With no transformed matrix the previous 3D coordinates stay, and the normals
					' below are recomputed from them; PianoXY is not checked for Nothing, so
					' CreaPiani must have run.
					If .MatriceVerticiInCoordinateOmogeneeTrasformata IsNot Nothing Then .MatriceVerticiInCoordinate3D = LinkedChart3D.CalcolaCoordinate3D(.MatriceVerticiInCoordinateOmogeneeTrasformata)
					.MatriceOrtonormaliFacce = Procedures_3D.CalcolaOrtonormaliDaCoordinate3D(.MatriceVerticiInCoordinate3D, .FacceDelSolido)
				End With
			End If
			If .ImpostazioniColoreAlphaVisibilePianoXZ.ShowItem Then
				With PianoXZ
					If .MatriceVerticiInCoordinateOmogeneeTrasformata IsNot Nothing Then .MatriceVerticiInCoordinate3D = LinkedChart3D.CalcolaCoordinate3D(.MatriceVerticiInCoordinateOmogeneeTrasformata)
					.MatriceOrtonormaliFacce = Procedures_3D.CalcolaOrtonormaliDaCoordinate3D(.MatriceVerticiInCoordinate3D, .FacceDelSolido)
				End With
			End If
			If .ImpostazioniColoreAlphaVisibilePianoYZ.ShowItem Then
				With PianoYZ
					If .MatriceVerticiInCoordinateOmogeneeTrasformata IsNot Nothing Then .MatriceVerticiInCoordinate3D = LinkedChart3D.CalcolaCoordinate3D(.MatriceVerticiInCoordinateOmogeneeTrasformata)
					.MatriceOrtonormaliFacce = Procedures_3D.CalcolaOrtonormaliDaCoordinate3D(.MatriceVerticiInCoordinate3D, .FacceDelSolido)
				End With
			End If
		End With
	End Sub

	Public Sub DeterminaPianiCopertiECoprenti()
		PianiCoperti = New List(Of Piano): PianiCoprenti = New List(Of Piano)
		' The view direction is the +Z axis, and each plane is judged by the normal of its lateral
		' face on its thickness axis: Z for XY, Y for XZ, X for YZ.
		Dim PuntoVistaOmogeneo() As Double = {0, 0, 1}
		With ImpostazioniCoordinateSystem3D
			If .ImpostazioniColoreAlphaVisibilePianoXY.ShowItem Then
				' A positive cosine puts the plane in PianiCoperti; zero or negative, including a
				' face seen edge-on, puts it in PianiCoprenti.
				If Procedures_Vettori.CosenoOrtonormaleOmogeneaVettore(PianoXY.OrtonormaleFacciaLateraleZ, PuntoVistaOmogeneo) > 0 Then
					PianiCoperti.Add(PianoXY)
				Else
					PianiCoprenti.Add(PianoXY)
				End If
			End If
			If .ImpostazioniColoreAlphaVisibilePianoXZ.ShowItem Then
				If Procedures_Vettori.CosenoOrtonormaleOmogeneaVettore(PianoXZ.OrtonormaleFacciaLateraleY, PuntoVistaOmogeneo) > 0 Then
					PianiCoperti.Add(PianoXZ)
				Else
					PianiCoprenti.Add(PianoXZ)
				End If
			End If
			If .ImpostazioniColoreAlphaVisibilePianoYZ.ShowItem Then
				If Procedures_Vettori.CosenoOrtonormaleOmogeneaVettore(PianoYZ.OrtonormaleFacciaLateraleX, PuntoVistaOmogeneo) > 0 Then
					PianiCoperti.Add(PianoYZ)
				Else
					PianiCoprenti.Add(PianoYZ)
				End If
			End If
		End With
	End Sub

	''' <summary>
	''' Builds the three planes for an XY extent of LunghezzaAsseX by LunghezzaAsseY: the floor
	''' under the XY plane (below z = 0), the XZ wall before y = 0 and the YZ wall before x = 0,
	''' both AltezzaPianiVerticali high. Each plane is as thick as its Spessore setting and
	''' takes colour and alpha from its ImpostazioniColoreAlphaVisibile. Like the solids of the
	''' chart, the planes are moved by half the XY extent, so rotation turns them about the
	''' centre of the floor.
	''' </summary>
	Public Sub CreaPiani(ByVal LunghezzaAsseX As Integer, ByVal LunghezzaAsseY As Integer, ByVal AltezzaPianiVerticali As Double)
		With ImpostazioniCoordinateSystem3D
			' Stored before the planes are made, because CreaPiano reads it for the centring
			' shift.
			.SizePianoXY = New Size(LunghezzaAsseX, LunghezzaAsseY)
			' With SpessorePianoXY 5 the floor runs from z = -5 up to z = 0; with 0 the height is
			' raised to 1, so the floor spans z 0 to 1.
			PianoXY = CreaPiano(New Rectangle(0, 0, LunghezzaAsseX, LunghezzaAsseY), -.SpessorePianoXY, .SpessorePianoXY, .ImpostazioniColoreAlphaVisibilePianoXY)
			' The XZ wall spans y from minus its thickness to 0 and the YZ wall spans x likewise,
			' both rising from z = 0.
			PianoXZ = CreaPiano(New Rectangle(0, -.SpessorePianoXZ, LunghezzaAsseX, .SpessorePianoXZ), 0, AltezzaPianiVerticali, .ImpostazioniColoreAlphaVisibilePianoXZ)
			PianoYZ = CreaPiano(New Rectangle(-.SpessorePianoYZ, 0, .SpessorePianoYZ, LunghezzaAsseY), 0, AltezzaPianiVerticali, .ImpostazioniColoreAlphaVisibilePianoYZ)
		End With
	End Sub

	Private Function CreaPiano(ByVal RettangoloDelimiter As Rectangle, ByVal QuotaSuperficieInferiore As Double, ByVal Altezza As Double, ByVal ImpostazioniColoreAlphaVisibile As ImpostazioniColoreAlphaVisibile) As Piano
		' The plane is tied to the associated chart, not to this coordinate system.
		Dim NuovoPiano As New Piano(LinkedChart3DAssociato)
		With NuovoPiano
			.RettangoloDelimiter = RettangoloDelimiter
			.QuotaSuperficieInferiore = QuotaSuperficieInferiore
			' A plane always has some thickness, so its faces have a normal.
			.Altezza = Math.Max(1, Altezza)
			.FacesProperties = New FacesProperties
			With .FacesProperties
				' Faces, edges and back faces all share one alpha, and back faces are drawn.
				.ColoreBaseFacce = ImpostazioniColoreAlphaVisibile.DrawStyle.Forecolor
				.FacesOpacity = ImpostazioniColoreAlphaVisibile.LivelloAlpha
				.EdgesOpacity = ImpostazioniColoreAlphaVisibile.LivelloAlpha
				.BackFacesOpacity = ImpostazioniColoreAlphaVisibile.LivelloAlpha
				.EnableDrawBackFaces = True
			End With
			.CalcolaListeVerticiPiano()

			' For a 400 by 300 floor the shift is (-200, -150, 0), so the floor spans x -200 to
			' 200 and y -150 to 150.
			Dim MatriceTrasl As Matrice = Procedures_3D.Operatore3D(New Double() {-ImpostazioniCoordinateSystem3D.SizePianoXY.Width / 2, -ImpostazioniCoordinateSystem3D.SizePianoXY.Height / 2, 0}, PublicEnumerations.TipoTrasformazione3D.Traslazione3D)
			.MatriceVerticiInCoordinateOmogeneeOriginale = MatriceTrasl.Premoltiplica(.MatriceVerticiInCoordinateOmogeneeOriginale)
		End With
		Return NuovoPiano
	End Function

	Public Overrides ReadOnly Property RestoreLinksType() As System.Type
		Get
			Return GetType(RuntimeLinks_CoordinateSystem3D)
		End Get
	End Property


End Class

Public Class RuntimeLinks_CoordinateSystem3D
	Inherits RuntimeLinks_LinkedChart3D

	''' <summary>
	''' Passes False as the flag that the Histogram3D links set to True.
	''' </summary>
	Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))
		MyBase.New(MultichartLinkedToGrid, False, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
	End Sub

End Class
