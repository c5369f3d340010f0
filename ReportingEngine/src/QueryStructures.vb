' Data holders for conditioned SQL: QUnion groups Q entries, each holding HAVING and WHERE
' fragments, and ReplicaQuerySuCondizione pairs one WHERE with one HAVING condition.
Imports System.Text

Public Class QUnion
    Public PrimoLivelloOrizzontale As Int32 = Int32.MaxValue
    Public UltimoLivelloOrizzontale As Int32 = Int32.MinValue
    Public Qs As New List(Of Q)

End Class
Public Class Q
    Public GruppoHaving As New List(Of String)
    Public GruppoWhere As New List(Of String)

End Class
<Serializable()> Public Class ReplicaQuerySuCondizione
    Public CondizioneWhere As StringBuilder
    Public CondizioneHaving As StringBuilder
End Class
