' Histogram variant of LinesOrHistogram2D: construction selects ISTOGRAMMAASOLO mode with WrapUp
' off and applies defaults. DrawChart lays the chart out and draws grid and axis. It then measures
' each sequence's elements against the returned axial position and draws their bars, values and
' labels. Restore and RestoreLinksType tie the class to RuntimeLinks_Histogram2D, and
' OpenChartSpecificProperties keeps at most one live properties form.
Imports System.Windows.Forms
Imports AppBasics

<Serializable()> Public Class Histogram2D

    Inherits LinesOrHistogram2D

    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid)
        TypeOfLinesOrHistogram2DMode = PublicEnumerations.TypeOfLinesOrHistogram2D.ISTOGRAMMAASOLO
        WrapUp = False
        AssignDefaults()
    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub

    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_Histogram2D, as RestoreLinksType announces, or the CType
    ''' throws. Its seven members are repacked into the base links type.
    ''' </summary>
    Public Overloads Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)

        With CType(RuntimeLinks, RuntimeLinks_Histogram2D)

            MyBase.Restore(MessagingSystem, New Runtimelinks_LinesOrHistogram2D(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleLabels, .TreeNodesAssociated_DrawStyleValues, .TreeNodesAssociated_DrawStyleAxis, .TreeNodesAssociated_DrawStyleGrid, .TreeNodesAssociated_DrawStyleBoundingBox))

        End With

    End Sub

#Region "Properties"

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_Histogram2D)
        End Get
    End Property

#End Region

#Region "Functions_Public"

    Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As System.Windows.Forms.Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)

        ' A new form is built only when none exists or the last one was closed and disposed;
        ' otherwise the open one is brought forward.
        If Me.SequenceGraphicElements2DPropertiesForm Is Nothing OrElse Me.SequenceGraphicElements2DPropertiesForm.IsDisposed Then

            Me.SequenceGraphicElements2DPropertiesForm = New SequenceGraphicElements2DPropertiesForm

            With Me.SequenceGraphicElements2DPropertiesForm
                .LinesOrHistogram2D = Me.MultichartLinkedToGrid.Histogram2D
                .LinesOrHistogram2D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With

        Else

            Me.SequenceGraphicElements2DPropertiesForm.Activate()

        End If

        ' Processes pending window messages so the form can paint before control returns.
        Application.DoEvents()

    End Sub

    Public Overrides Sub DrawChart(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle)

        ' Layout comes first, and each sequence is measured against the axial position returned by
        ' TracciaGriglia_Asse, so these steps cannot be reordered.
        Me.CreaLinesOrHistogram2D(Graphics, RettangoloRiferimento)

        Dim DisabilitaDrawLabels As Boolean 'CREATO 10.November.2008

        Dim PosizioneAssialeCompattatoRidotto As Integer = Me.TracciaGriglia_Asse(Graphics, RettangoloRiferimento)

        Dim value As SequenzaElementiGrafici

        For Each value In Me.SequenzeElementiGrafici

            With value

                .MisurazioneElementi(PosizioneAssialeCompattatoRidotto)

                .DisegnoElementiGrafici_OggettiEValori(Graphics) 'VALUE 9.December.2008

                If Not DisabilitaDrawLabels Then .DisegnoElementiGrafici_Labels(Graphics)

            End With

        Next

    End Sub

#End Region

End Class
