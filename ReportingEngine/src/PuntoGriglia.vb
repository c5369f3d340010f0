' Holds a grid point as two guide indices, a condition string and an operator, and is
' serializable; the associated editor control and screen point are left out when serialized, so
' they must be set again after loading.
Imports AppBasics.PublicEnumerations
Imports System.Drawing

<Serializable()> Public Class PuntoGriglia
    Public IndiceGuidaVerticale As Integer
    Public IndiceGuidaOrizzontale As Integer

    Public Condizione As String
    Public OperatoreCorrente As ListaOperatori

    <NonSerialized()> Public ControlloAssociato As ControlloSQLConditionEditorControl

    ''' <summary>
    ''' Coordinate dello schermo. NON SALVATE nel file binario !
    ''' </summary>
    <NonSerialized()> Public PuntoScreen As Point

    Private _DestinazioneUso As DestinazioneDiUso
    Public ReadOnly Property DestinazioneUso() As DestinazioneDiUso
        Get
            ' The value is recomputed on every read: index 4 gives Condizione, index 3 (or -3)
            ' gives Esterno.
            If IndiceGuidaOrizzontale Mod 2 = 0 Then
                '   pari
                _DestinazioneUso = DestinazioneDiUso.Condizione
            Else
                '   dispari
                _DestinazioneUso = DestinazioneDiUso.Esterno
            End If
            Return _DestinazioneUso
        End Get
    End Property

End Class
