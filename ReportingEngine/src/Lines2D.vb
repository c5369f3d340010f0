' Line-and-point variant of LinesOrHistogram2D in LINEEPUNTI mode with WrapUp on. DrawChart lays
' out the chart and draws grid and axis. For each sequence it then measures the elements, builds
' the point sequence with CreaSequenzaPuntiNonNothing, draws the connecting line, and then the
' elements, values and labels. Restore and RestoreLinksType pair the class with
' RuntimeLinks_Lines2D, and the properties form is reused while it stays open.
Imports System.Windows.Forms
Imports AppBasics

<Serializable()> Public Class Lines2D

    Inherits LinesOrHistogram2D

    ''' <summary>
    ''' Unlike Histogram2D, this constructor does not call AssignDefaults.
    ''' </summary>
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid)
        TypeOfLinesOrHistogram2DMode = PublicEnumerations.TypeOfLinesOrHistogram2D.LINEEPUNTI
        WrapUp = True
    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub

    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_Lines2D or the CType throws; its seven members are
    ''' repacked for the base Restore.
    ''' </summary>
    Public Overloads Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)

        With CType(RuntimeLinks, RuntimeLinks_Lines2D)

            MyBase.Restore(MessagingSystem, New Runtimelinks_LinesOrHistogram2D(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleLabels, .TreeNodesAssociated_DrawStyleValues, .TreeNodesAssociated_DrawStyleAxis, .TreeNodesAssociated_DrawStyleGrid, .TreeNodesAssociated_DrawStyleBoundingBox))

        End With

    End Sub

#Region "Properties"

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_Lines2D)
        End Get
    End Property

#End Region

#Region "Functions_Public"

    Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As System.Windows.Forms.Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)

        ' A new form is built only when none exists or the previous one was disposed; otherwise
        ' the existing one is activated.
        If Me.SequenceGraphicElements2DPropertiesForm Is Nothing OrElse Me.SequenceGraphicElements2DPropertiesForm.IsDisposed Then

            Me.SequenceGraphicElements2DPropertiesForm = New SequenceGraphicElements2DPropertiesForm

            With Me.SequenceGraphicElements2DPropertiesForm
                .LinesOrHistogram2D = Me.MultichartLinkedToGrid.Lines2D
                .LinesOrHistogram2D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With

        Else

            Me.SequenceGraphicElements2DPropertiesForm.Activate()

        End If

        Application.DoEvents()

    End Sub

    Public Overrides Sub DrawChart(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle)

        Me.CreaLinesOrHistogram2D(Graphics, RettangoloRiferimento)

        Dim DisabilitaDrawLabels As Boolean 'CREATO 10.November.2008

        ' Each sequence is measured against this axial position, so the grid and axis must be
        ' traced before the loop.
        Dim PosizioneAssialeCompattatoRidotto As Integer = Me.TracciaGriglia_Asse(Graphics, RettangoloRiferimento)

        Dim value As SequenzaElementiGrafici

        For Each value In Me.SequenzeElementiGrafici

            With value

                .MisurazioneElementi(PosizioneAssialeCompattatoRidotto)

                .CreaSequenzaPuntiNonNothing()

                ' The line is drawn before the elements and values, so they appear on top of it.
                .DisegnaLineaSequenzaElementiGrafici(Graphics, Me.LineSize)

                .DisegnoElementiGrafici_OggettiEValori(Graphics) 'VALUE 9.December.2008

                If Not DisabilitaDrawLabels Then .DisegnoElementiGrafici_Labels(Graphics)

                ' With WrapUp on, the flag is raised after the first pass, so only the first
                ' sequence gets labels.
                If Me.WrapUp Then DisabilitaDrawLabels = True

            End With

        Next

    End Sub

#End Region

End Class
