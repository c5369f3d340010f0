' Escapes text for HTML by walking a table of character and entity pairs and replacing every
' occurrence of each character with its entity, then turning line breaks into <br>.
Imports System.Text

Friend Module Procedures_HTML

    ''' <summary>
    ''' Entries come in pairs, character then replacement, so the length must stay even. "&amp;"
    ''' must stay first, or the ampersands of entities already written would be escaped again
    ''' ("&lt;" would become "&amp;amp;lt;"). The line break must stay last, so the "&lt;" of the
    ''' inserted "&lt;br&gt;" is not escaped.
    ''' </summary>
    Dim WebSymbols() As String = {"&", "&amp;", """", "&quot;", ">", "&gt;", "<", "&lt;", "€", "&euro;", "…", "&hellip;", "†", "&#8224;", "‡", "&#8225;", "‰", "&permil;", "Š", "&Scaron;", "‹", "&lsaquo;", "Œ", "&OElig;", "‘", "&lsquo;", "’", "&rsquo;", "•", "&bull;", "–", "&ndash;", "—", "&mdash;", "‾", "&oline;", "™", "&trade;", "š", "&scaron;", "›", "&rsaquo;", "œ", "&oelig;", "Ÿ", "&Yuml;", "¡", "&iexcl;", "¢", "&cent;", "£", "&pound;", "¤", "&curren;", "¥", "&yen;", "¦", "&brvbar;", "§", "&sect;", "¨", "&die;", "©", "&copy;", "ª", "&ordf;", "«", "&laquo;", "¬", "&not;", "®", "&reg;", "¯", "&macr;", "°", "&deg;", "±", "&plusmn;", "²", "&sup2;", "³", "&sup3;", "´", "&acute;", "µ", "&micro;", "¶", "&para;", "·", "&middot;", "¸", "&cedil;", "¹", "&sup1;", "º", "&ordm;", "»", "&raquo;", "¼", "&frac14;", "½", "&frac12;", "¾", "&frac34;", "¿", "&iquest;", "À", "&Agrave;", "Á", "&Aacute;", "Â", "&Acirc;", "Ã", "&Atilde;", "Ä", "&Auml;", "Å", "&Aring;", "Æ", "&AElig;", "Ç", "&Ccedil;", "È", "&Egrave;", "É", "&Eacute;", "Ê", "&Ecirc;", "Ë", "&Euml;", "Ì", "&Igrave;", "Í", "&Iacute;", "Î", "&Icirc;", "Ï", "&Iuml;", "Ð", "&ETH;", "Ñ", "&Ntilde;", "Ò", "&Ograve;", "Ó", "&Oacute;", "Ô", "&Ocirc;", "Õ", "&Otilde;", "Ö", "&Ouml;", "Ø", "&Oslash;", "Ù", "&Ugrave;", "Ú", "&Uacute;", "Û", "&Ucirc;", "Ü", "&Uuml;", "Ý", "&Yacute;", "Þ", "&THORN;", "ß", "&szlig;", "à", "&agrave;", "á", "&aacute;", "â", "&acirc;", "ã", "&atilde;", "ä", "&auml;", "å", "&aring;", "æ", "&aelig;", "ç", "&ccedil;", "è", "&egrave;", "é", "&eacute;", "ê", "&ecirc;", "ë", "&euml;", "ì", "&igrave;", "í", "&iacute;", "î", "&icirc;", "ï", "&iuml;", "ð", "&eth;", "ñ", "&ntilde;", "ò", "&ograve;", "ó", "&oacute;", "ô", "&ocirc;", "õ", "&otilde;", "ö", "&ouml;", "÷", "&divide;", "ø", "&oslash;", "ù", "&ugrave;", "ú", "&uacute;", "û", "&ucirc;", "ü", "&uuml;", "ý", "&yacute;", "þ", "&thorn;", "ÿ", "&yuml;", "ƒ", "&fnof;", "ˆ", "&circ;", "˜", "&tilde;", ControlChars.NewLine, "<br>"}

    Function FixStringForWEB(ByVal Text As String) As String

        Dim SB As New StringBuilder(Text)

        ' Each pass replaces every occurrence of one character in the whole buffer, in table
        ' order. For example, "Tom & Jerry" + NewLine becomes "Tom &amp; Jerry<br>".
        For h As Integer = 0 To WebSymbols.Length - 1 Step 2
            SB.Replace(WebSymbols(h), WebSymbols(h + 1))
        Next

        Return SB.ToString

    End Function

End Module
