Imports AppBasics.VariabiliGlobali
Imports System.Data
Imports System.Text
Imports VB = Microsoft.VisualBasic

Public Module Procedures_DataBase

    Private sb As StringBuilder


    Public Function SubstituteQueryParametersInQueryText(ByVal QueryText As String, _
                                                         ByVal QueryParameters As ListX(Of QueryParameter)) As String

        'Condizione di uscita
        If QueryParameters Is Nothing OrElse QueryParameters.Count = 0 Then Return QueryText

        'Per prima cosa ordino secondo lunghezza nome
        Dim ListaOrdinata As New List(Of QueryParameter)(QueryParameters)
        ListaOrdinata.Sort(New OrdinaQueryParameterSecondoLunghezzaName)

        'Creo lo string builder se necessario
        If sb Is Nothing Then sb = New StringBuilder Else sb.Length = 0

        'Inserisco la stringa nello string builder
        sb.Append(QueryText.ToString)

        For Each QPar As QueryParameter In ListaOrdinata
            ReplaceStringInsensitive(sb, QPar.Name_QueryParameter, QPar.Value_Current())
        Next

        Return sb.ToString

    End Function


    Public Function TipoSinteticoToString(ByVal TipoSintetico As PublicEnumerations.TipoSintetico) As String

        Select Case TipoSintetico
            Case PublicEnumerations.TipoSintetico.TrattabileComeNumero : Return "Numeric"
            Case PublicEnumerations.TipoSintetico.TrattabileComeStringa : Return "String"
            Case PublicEnumerations.TipoSintetico.DateTime : Return "DateTime"
            Case PublicEnumerations.TipoSintetico.Booleano : Return "Boolean"
            Case PublicEnumerations.TipoSintetico.DatoBinario : Return "Binary"
            Case PublicEnumerations.TipoSintetico.Unknown : Return "Type not determined"
            Case Else : Return "Unexpected type"
        End Select

    End Function


    Public Function StringaModalitaJoin(ByVal ModalitaDiJoin As PublicEnumerations.ModalitaDiJoin) As String
        '///////////////////////////////////////////////////////////////////////////
        '// La funzione accetta l'enumeratore e lo converte nella corrispondente
        '// stringa necessaria poi a formulare la query
        '///////////////////////////////////////////////////////////////////////////
        Select Case ModalitaDiJoin
            Case PublicEnumerations.ModalitaDiJoin.Inner : Return " INNER JOIN "
            Case PublicEnumerations.ModalitaDiJoin.LeftOuter : Return " LEFT OUTER JOIN "
            Case PublicEnumerations.ModalitaDiJoin.RightOuter : Return " RIGHT OUTER JOIN "
            Case PublicEnumerations.ModalitaDiJoin.FullOuter : Return " FULL OUTER JOIN "
            Case Else : Return String.Empty
        End Select


    End Function


    Public Function DataTable_StringaComposizioneTabella(ByVal DataTable As DataTable) As String

        If DataTable Is Nothing Then Return "Nothing"

        Return "[" & Format(DataTable.Rows.Count, "#,##0.##") & " records, " _
               & Format(DataTable.Columns.Count, "#,##0.##") & " columns, " _
                & Format(DataTable.Rows.Count * DataTable.Columns.Count, "#,##0.##") _
                & " values]"

    End Function


    Public Function IsSecureValue(ByVal Value As String) As Boolean

        Dim Parole() As String

        Parole = Value.Replace(";", " ; ").Split(" "c, ","c, "("c, ")"c, VB.ControlChars.Tab, VB.ControlChars.Cr, VB.ControlChars.Lf)

        For Each Parola As String In Parole
            If VettoreContieneStringaInsensitive(G_ForbiddenWords, Parola) Then Return False
        Next

        Return True

    End Function


End Module
