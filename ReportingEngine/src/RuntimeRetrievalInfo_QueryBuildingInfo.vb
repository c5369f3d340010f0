Imports AppBasics.PublicEnumerations
Imports System.Collections.Generic

<Serializable()> Public Class RuntimeRetrievalInfo_QueryBuildingInfo

#Region "gruppo di decine di righe di codice molto simili e ripetitive che tentano di mitigare il problema del riferimento ciclico !"

    ''' <summary>
    ''' (ad uso dei tracciatori di giunzioni) Chiave unica per identificare una giunzione (ovvero
    ''' un percorso di gemmazioni o giunzioni).
    ''' </summary>
    ''' <remarks>
    ''' dovrebbe trovarsi nella RetrievalInfo_QueryIndicationsObject.vb, classe RetrievalInfo_JoinInfo, 
    ''' ma è stato messo qui perchè altrimenti c'è un riferimento ciclico !!
    ''' </remarks>
    Public Key_JoinPathCluster As String

    ''' <summary>
    ''' Serialized along with this object, but each point's associated control and screen point are
    ''' not, so both must be reassigned after loading.
    ''' </summary>
    Public PuntiGrigliaConControlli As List(Of PuntoGriglia)
    Public NomeGemmazioneCorrente As String
    Public NomePartizioneCorrente As String


#End Region

End Class
