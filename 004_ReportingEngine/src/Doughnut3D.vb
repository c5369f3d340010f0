Imports AppBasics
''' <summary>
''' Doughnut chart over the grid cells. Its solids are always ordered by area.
''' </summary>
<Serializable()> _
Public Class Doughnut3D
	Inherits LinkedChart3D

	Public AngoloInizioDoughnut As Double
	''' <summary>
	''' Radians, so 2π sweeps the whole ring.
	''' </summary>
	Public TotalSweepAngle As Double = Math.PI * 2 'Pi vale 180 °
	Public NumeroFacceSuSezione As Integer = 6
	Public TotaleFacceLaterali As Integer = 100
	Public LunghezzaSezioneX As Integer = 150
	Public LunghezzaSezioneY As Integer = 150
	Public RaggioInterno As Integer = 150
	Public MakeBlocksByColumn As Boolean = True
	Public DistanzaTraSettori_Percentuale As Double = 0.0
	Public DistanzaTraBlocchi_Percentuale As Double = 3.0
	<NonSerialized()> Public Doughnut3DPropertiesForm As DoughnutEditorForm

	Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
		MyBase.New(MultichartLinkedToGrid, False)
		TipoOrdinamentoSolidi = PublicEnumerations.TipoOrdinamentoSolidi.Area
		AssignDefaults()
	End Sub

	Public Overrides Sub AssignDefaults()
		MyBase.AssignDefaults()
	End Sub

	Public Overrides Sub Backup()
		MyBase.Backup()
	End Sub

	Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
		With DirectCast(RuntimeLinks, RuntimeLinks_Doughnut3D)
			MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart3D(.MultichartLinkedToGrid, False, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
		End With

		' Set again after a load, so the saved ordering never overrides Area.
		Me.TipoOrdinamentoSolidi = PublicEnumerations.TipoOrdinamentoSolidi.Area

	End Sub

	Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)
		' One properties window per chart. A closed (disposed) window is recreated and an open one
		' is brought forward.
		If Doughnut3DPropertiesForm Is Nothing OrElse Doughnut3DPropertiesForm.IsDisposed Then
			Doughnut3DPropertiesForm = New DoughnutEditorForm
			With Doughnut3DPropertiesForm
				.Doughnut3D = MultichartLinkedToGrid.Doughnut3D
				.Doughnut3D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
				.Owner = OwnerForm
				.Show()
			End With
		Else
			Doughnut3DPropertiesForm.Activate()
		End If
		' Processes pending messages so the window paints before control returns.
		Application.DoEvents()
	End Sub

	Public Overrides ReadOnly Property RestoreLinksType() As System.Type
		Get
			Return GetType(RuntimeLinks_Doughnut3D)
		End Get
	End Property


End Class

Public Class RuntimeLinks_Doughnut3D
	Inherits RuntimeLinks_LinkedChart3D

	Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))
		MyBase.New(MultichartLinkedToGrid, False, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
	End Sub

End Class
