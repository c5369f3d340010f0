' Gathers the change events of its child editors into one event, so a container can listen to a
' single source when any scale setting is edited.
#Region "Imports"



#End Region

Public Class ScaleControl


#Region " Componenti "
#End Region

#Region "Variabili"
#End Region

#Region "Costruttore"

    ''' <summary>
    ''' Costruttore
    ''' </summary>
    Public Sub New()

        ' Creates the child controls; the Handles clause below only takes effect once these fields
        ' are assigned.
        Me.InitializeComponent()

    End Sub

#End Region

#Region " Proprietà  "
#End Region

#Region " Metodi "
#End Region

    Public Event ScaleControl_Modificato(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' One handler serves all eight child events, whatever their source.
    ''' </summary>
    Private Sub ModificaCheRichiedeSalvataggioInterfacciaSuClasse(ByVal sender As Object, ByVal e As EventArgs) Handles ColorControlConTrackBarDigits.AttributiChanged, MyNumeric_UpDownStep.ValoreChanged_TextChanged, MyNumeric_UpDownSegmentLength.ValoreChanged_TextChanged, ColorControlConTrackBarRuler.AttributiChanged, MyNumeric_UpDownSegmentWidth.ValoreChanged_TextChanged, ValueControlRulerLabelDistance.ValoreModificato, CheckBoxEndValuesOnly.CheckedChanged, CheckBoxDisplayAbsoluteValues.CheckedChanged

        ' Sends this control as the sender, so listeners cannot tell which child changed; the
        ' child's EventArgs is passed on unchanged.
        RaiseEvent ScaleControl_Modificato(Me, e)

    End Sub

End Class
