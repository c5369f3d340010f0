' Builds and tidies SQL-like text. It covers filtering and repeating characters, a symmetric key
' for a pair of names, aggregate-function detection, case-insensitive search and replace, and
' collapsing spaces outside quoted or bracketed regions. Aggregate detection relies on the
' case-insensitive containment test. The String overload of CleanQuery wraps the StringBuilder
' version. ReplicateString shares one module-level StringBuilder that each call clears and
' refills.
Imports System.Text

Public Module Procedures_String
    ''' <summary>
    ''' Its content is only meaningful until the next ReplicateString call, which is why that
    ''' function returns a String built from it.
    ''' </summary>
    Dim ReplicateBuffer As Text.StringBuilder = New Text.StringBuilder()

    ''' <summary>
    ''' Removes every occurrence of each character in Chars from Sb in place, e.g. Chars "-." turns
    ''' "1.2-3" into "123".
    ''' </summary>
    Public Sub Filter(ByVal Chars As String, ByVal Sb As System.Text.StringBuilder)
        Dim ch As Char
        For Each ch In Chars.ToCharArray()
            Sb.Replace(ch, String.Empty)
        Next
    End Sub


    Function ReplicateString(ByVal Stringa As String, ByVal Count As Integer) As String
        Dim i As Integer
        ' Setting Length to 0 drops output from the previous call; a Count of 0 or less returns an
        ' empty string.
        ReplicateBuffer.Length = 0

        For i = 0 To Count - 1
            ReplicateBuffer.Append(Stringa)
        Next
        Return ReplicateBuffer.ToString
    End Function


    Public Function ChiaveSimmetrica(ByVal Key1 As String, ByVal Key2 As String) As String
        ' crea una chiave unica per le joins anche reciproche con lo swap di variabili
        If Key1 > Key2 Then
            ' The larger key by VB string comparison comes first, so ("A","B") and ("B","A") both
            ' give "B-A", and equal keys give "A-A".
            Return Key1 + "-" + Key2
        Else
            Return Key2 + "-" + Key1
        End If
    End Function

    Function DeterminaSeContieneFunzioneAggregativa(ByVal Stringa As String) As Boolean

        ' Uppercasing and removing spaces lets "sum (x)" or "COUNT ( * )" match the patterns; tabs
        ' and line breaks stay, and matching is by substring, so "DBO.MYSUM(" also counts.
        Dim StringaTrans As String = Stringa.ToUpper.Replace(" ", String.Empty)

        If Not StringaContieneStringa_Insensitive(StringaTrans, "SUM(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "SUMDIST") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "COUNT(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "COUNT*") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "COUNTDIST") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "AVG(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "AVGDIST") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "MIN(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "MAX(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "STDEV(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "STDEVP(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "VAR(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "VARP(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "BINARY_CHECKSUM(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "CHECKSUM(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "CHECKSUM_AGG(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "COUNT_BIG(") AndAlso _
            Not StringaContieneStringa_Insensitive(StringaTrans, "GROUPING(") _
        Then Return False

        Return True

    End Function

    Function Capitalizza(ByVal Stringa As String) As String
        ' ProperCase uppercases the first letter of each word and lowercases the rest, so "hELLO
        ' world" becomes "Hello World".
        Return StrConv(Stringa, VbStrConv.ProperCase)
    End Function

    Function StringaContieneStringa_Insensitive(ByVal Contenitore As String, ByVal Contenuto As String) As Boolean
        ' A Nothing container gives False, Contenuto must not be Nothing, and an empty Contenuto
        ' matches any non-null container because IndexOf returns 0.
        If Contenitore Is Nothing Then Return False
        If Contenitore.ToUpper.IndexOf(Contenuto.ToUpper) > -1 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Finds matches in an uppercased copy and then replaces the original-cased span. Start moves
    ''' past the inserted text, so the new text is never searched again: replacing "ab" with "xab"
    ''' in "AB-ab" gives "xab-xab".
    ''' </summary>
    Public Sub ReplaceStringInsensitive(ByRef sb As StringBuilder, ByVal ReplacedString As String, ByVal NewString As String)
        Dim Start As Integer = 0
        If sb.Length = 0 Then Exit Sub

        ' An empty search string would match at every position, so it is ignored.
        If ReplacedString.Length = 0 Then Exit Sub
        ReplacedString = ReplacedString.ToUpper

        Do
            Start = sb.ToString.ToUpper.IndexOf(ReplacedString, Start)

            If Not (Start >= 0 And Start < sb.Length) Then Exit Do

            Dim ActualReplacedString As String = sb.ToString.Substring(Start, ReplacedString.Length)
            ' Passing a start index and count limits the replacement to exactly the span just
            ' found.
            sb.Replace(ActualReplacedString, NewString, Start, ReplacedString.Length)
            Start = Start + NewString.Length
        Loop

    End Sub

    Public Function CleanQuery(ByVal Stringa As String) As String
        Dim sb As StringBuilder = New StringBuilder(Stringa)
        CleanQuery(sb)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Trims the text and collapses runs of spaces to one, but copies [bracketed], 'single-quoted'
    ''' and "double-quoted" regions as they are, so "SELECT  'a  b'   ,  [x  y]" becomes "SELECT 'a
    ''' b' , [x  y]"; sb is emptied and refilled.
    ''' </summary>
    Public Sub CleanQuery(ByVal sb As StringBuilder)
        Dim st As String = sb.ToString.Trim
        sb.Length = 0
        If st = String.Empty Then Exit Sub

        Dim Parentesi As Boolean = False
        Dim Apici As Boolean = False
        Dim Virgolette As Boolean = False
        Dim Contatore As Integer = 0
        Dim EscapeUltimoUnpair As Boolean = False
        Dim ApiceRaddoppiato As Boolean = False
        Dim CarattereCorrente, CarattereSuccessivo, CarattereCorrecorrente As Char

        ' The first and last characters go in outside the loop so each pass can look one character
        ' back and one ahead; after Trim, neither is a space.
        sb.Append(st.Chars(0))
        For Contatore = 1 To st.Length - 2
            ' escaping
            CarattereCorrente = st.Chars(Contatore)
            CarattereCorrecorrente = st.Chars(Contatore - 1)
            CarattereSuccessivo = st.Chars(Contatore + 1)

            ' A [ opens a region only when no region is open; a ] closes only a bracket region, so
            ' a ] inside quotes is kept as text.
            If CarattereCorrente = "[" And Not EscapeUltimoUnpair Then
                Parentesi = True
            ElseIf CarattereCorrente = "]" AndAlso Parentesi Then
                Parentesi = False
            ElseIf CarattereCorrente = "'" And Not EscapeUltimoUnpair Then
                Apici = True
            ElseIf CarattereCorrente = "'" AndAlso Apici Then
                ' A doubled quote inside a string is an escaped quote: the first sets
                ' ApiceRaddoppiato when the next character is also a quote and the second clears
                ' it, so in 'it''s' only the final quote closes.
                If ApiceRaddoppiato Then
                    ApiceRaddoppiato = False
                ElseIf CarattereSuccessivo <> "'" Then
                    Apici = False
                Else
                    ApiceRaddoppiato = True
                End If
            ElseIf CarattereCorrente = ControlChars.Quote And Not EscapeUltimoUnpair Then
                Virgolette = True
            ElseIf CarattereCorrente = ControlChars.Quote AndAlso Virgolette Then
                If ApiceRaddoppiato Then
                    ApiceRaddoppiato = False
                ElseIf CarattereSuccessivo <> ControlChars.Quote Then
                    Virgolette = False
                Else
                    ApiceRaddoppiato = True
                End If
            End If

            ' This holds the state after the current character, and the next pass reads it to
            ' decide whether a [ or quote opens a new region.
            EscapeUltimoUnpair = Parentesi OrElse Apici OrElse Virgolette

            ' A space is dropped only outside protected regions and only when the original
            ' previous character was also a space; tabs and line breaks are kept.
            If Not EscapeUltimoUnpair AndAlso CarattereCorrente = " "c AndAlso CarattereCorrecorrente = " "c Then
            Else
                sb.Append(st.Chars(Contatore))
            End If
        Next

        ' A one-character string already went in as the first character, so the last is added only
        ' when the length is at least 2.
        If st.Length - 1 >= 1 Then sb.Append(st.Chars(st.Length - 1))


    End Sub

End Module
