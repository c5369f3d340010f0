Imports AppBasics.PublicEnumerations

Public Module Procedures_DataTypes
    ''' <summary>
    ''' Questa procedura restituisce un tipo sintetico dato il tipo nativo
    ''' </summary>
    ''' <param name="Type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TipoSinteticoDaType(ByVal Type As Type) As TipoSintetico
        ' Select Case compares Type objects exactly, so Nullable(Of T), enums and any unlisted
        ' type fall through to Unknown.
        Select Case Type
            ' numerici
            Case GetType(Single), GetType(Double), GetType(Decimal), _
                     GetType(Short), GetType(Integer), GetType(Long), GetType(Byte), GetType(SByte), _
                     GetType(UInt16), GetType(UInt32), GetType(UInt64)
                Return TipoSintetico.TrattabileComeNumero
                ' stringhe
            Case GetType(String), GetType(Char), GetType(Guid)
                Return TipoSintetico.TrattabileComeStringa
                ' datetime
            Case GetType(Date), GetType(TimeSpan)
                Return TipoSintetico.DateTime
                ' trattato apposta, altrimenti cade in Unknown
            Case GetType(Boolean)
                Return TipoSintetico.Booleano
            ' Byte arrays count as binary rather than numeric, so the INSERT helpers below return
            ' Nothing for them.
            Case GetType(Byte())
                Return TipoSintetico.DatoBinario
            Case GetType(Object)
                Return TipoSintetico.Unknown
            Case Else
                Return TipoSintetico.Unknown
        End Select
    End Function

    ''' <summary>
    '''  delimitazioni sql esterne
    '''  server = tutti delimitati virgolette singole
    '''  access = uniforme delimitazione quadre
    ''' </summary>
    ''' <param name="Dato"></param>
    ''' <param name="TipoSinteticoDato"></param>
    ''' <param name="TypeOfConnection_Inferred"></param>
    ''' <param name="DateFormatDestinazione"></param>
    ''' <param name="InsertTimeAlso"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AdattaDelimitaDatoSecondoTipoColonna(ByVal Dato As Object, ByVal TipoSinteticoDato As TipoSintetico, ByVal TypeOfConnection_Inferred As TypeOfConnection, _
                                                         ByVal DateFormatDestinazione As DateFormat, ByVal InsertTimeAlso As Boolean, _
                                                         ByVal DelimiterDate As Delimiter, ByVal SeparatorDate As Char) As String

        'delimito secondo il tipo sintetico (DateTime esco serve tipo database)
        Dim Stringa As String = AdattaDatoComeStringaPerINSERT(Dato, TipoSinteticoDato, TypeOfConnection_Inferred, DateFormatDestinazione, InsertTimeAlso, SeparatorDate)
        ' Numbers and booleans go unquoted, and binary or Unknown data returns Nothing unchanged.
        Select Case TipoSinteticoDato
            Case TipoSintetico.TrattabileComeNumero, TipoSintetico.Booleano
                'senza delimitatore
            Case TipoSintetico.TrattabileComeStringa ' è stringa da delimitare
                ' Embedded quotes were already doubled, so wrapping here keeps the literal intact.
                Stringa = "'" & Stringa & "'"
            Case TipoSintetico.DateTime 'DateTime
                ' Date delimiters come from DelimiterDate, so each database can take its own left
                ' and right marks.
                Stringa = DelimiterDate.Sinistro & Stringa & DelimiterDate.Destro

        End Select
        Return Stringa

    End Function

    ''' <summary>
    ''' pre-elabora un dato affinchè possa entrare in una stringa INSERT (string serve per nativi no-char)
    ''' </summary>
    ''' <param name="Dato">obj dato</param>
    ''' <param name="TipoSinteticoDato"></param>
    ''' <param name="TypeOfConnection_Inferred"></param>
    ''' <param name="DateFormatDestinazione"></param>
    ''' <param name="InsertTimeAlso"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AdattaDatoComeStringaPerINSERT(ByVal Dato As Object, ByVal TipoSinteticoDato As TipoSintetico, _
                                                   ByVal TypeOfConnection_Inferred As TypeOfConnection, _
                                                   ByVal DateFormatDestinazione As DateFormat, ByVal InsertTimeAlso As Boolean, ByVal SeparatorDate As Char) As String
        Dim StringaAdattata As String = Nothing
        Select Case TipoSinteticoDato
            Case TipoSintetico.DateTime
                ' A TimeSpan (a time column) has no date: it counts from 1 January of year 1, so in
                ' ISO 9:05:07 gives "0001-01-01 09:05:07", which time and timestamp columns accept.
                Dim d As Date = If(TypeOf Dato Is TimeSpan, Date.MinValue.Add(CType(Dato, TimeSpan)), CDate(Dato))
                Select Case DateFormatDestinazione 'DateFormat) As String
                    Case DateFormat.Europa
                        ' Example: 5 March 2024 gives "05/03/2024" whatever the current culture's
                        ' separator. ChrW(0) or "/" keeps the slash.
                        StringaAdattata = d.ToString("dd/MM/yyyy", VariabiliGlobali.G_CultureUS)
                        Select Case SeparatorDate
                            Case ChrW(0), "/"c
                            Case Else
                                StringaAdattata = StringaAdattata.Replace("/"c, SeparatorDate)
                        End Select
                    Case DateFormat.USA
                        ' Example: 5 March 2024 gives "03/05/2024".
                        StringaAdattata = d.ToString("MM/dd/yyyy", VariabiliGlobali.G_CultureUS)
                        If SeparatorDate <> "/"c AndAlso SeparatorDate <> ChrW(0) Then
                            StringaAdattata = StringaAdattata.Replace("/"c, SeparatorDate)
                        End If
                    Case DateFormat.Asia
                        StringaAdattata = d.ToString("yyyy/MM/dd", VariabiliGlobali.G_CultureUS)
                        Select Case SeparatorDate
                            Case ChrW(0), "/"c
                            Case Else
                                StringaAdattata = StringaAdattata.Replace("/"c, SeparatorDate)
                        End Select
                    Case DateFormat.ISO8601
                        ' Parts are zero-padded and SeparatorDate is ignored: 5 March 2024 gives
                        ' "2024-03-05".
                        StringaAdattata = d.ToString("yyyy-MM-dd", VariabiliGlobali.G_CultureUS)
                End Select

                ' Time parts are zero-padded too, so 9:05:07 stays "09:05:07". SQL Server gets a
                ' "T" before the time, other connections a space.
                If InsertTimeAlso Then
                    If TypeOfConnection_Inferred = TypeOfConnection.SQLServer Then
                        StringaAdattata = StringaAdattata & "T" & d.ToString("HH:mm:ss", VariabiliGlobali.G_CultureUS) 'lo "z" solo se UTC
                    Else
                        StringaAdattata = StringaAdattata & " " & d.ToString("HH:mm:ss", VariabiliGlobali.G_CultureUS)
                    End If
                End If
            Case TipoSintetico.TrattabileComeNumero
                Dim c_numero As Double = CDbl(Dato)
                ' Every number passes through Double with US culture, so the decimal mark is
                ' always a dot: 1234.5 gives "1234.5". Digits beyond Double precision are rounded.
                StringaAdattata = c_numero.ToString(VariabiliGlobali.G_CultureUS)
            Case TipoSintetico.TrattabileComeStringa ' è stringa da delimitare
                ' stringa racchiusa tra virgolette singole, problema: tutte quelle raddoppiare
                StringaAdattata = Dato.ToString
                ' Single quotes are doubled, so O'Brien becomes O''Brien; double quotes stay as
                ' they are inside the single-quoted literal.
                If StringaAdattata.IndexOf("'") > -1 Then StringaAdattata = StringaAdattata.Replace("'", "''")
            Case TipoSintetico.Booleano
                ' DirectCast needs a boxed Boolean, and the result is returned without delimiters.
                Return If(DirectCast(Dato, Boolean), "1", "0")
            Case Else
                ' gli altri non impaccio la funzione

        End Select
        Return StringaAdattata
    End Function

End Module
