Imports System.Drawing.Printing

''' <summary>
''' RichTextBox that prints its text page by page (FormatRange) and changes the style of the
''' selection.
''' </summary>
Public Class RichTextBoxEx
    Inherits RichTextBox

    ''' <summary>
    ''' Lays out the characters from CharFrom to CharTo in the page's margin bounds and draws them
    ''' unless MeasureOnly. Returns the index of the first character that did not fit (CharTo when
    ''' everything fitted).
    ''' </summary>
    Public Function FormatRange(ByVal MeasureOnly As Boolean, ByVal e As PrintPageEventArgs, ByVal CharFrom As Integer, ByVal CharTo As Integer) As Integer
        If CharFrom >= CharTo Then Return CharTo
        Dim Testo As String = Me.Text.Substring(CharFrom, CharTo - CharFrom)
        Dim Area As RectangleF = e.MarginBounds
        Dim Formato As New StringFormat(StringFormat.GenericTypographic)
        If Not Me.WordWrap Then Formato.FormatFlags = Formato.FormatFlags Or StringFormatFlags.NoWrap
        Formato.Trimming = StringTrimming.Word
        Dim CaratteriEntrati, RigheEntrate As Integer
        e.Graphics.MeasureString(Testo, Me.Font, Area.Size, Formato, CaratteriEntrati, RigheEntrate)
        If CaratteriEntrati <= 0 Then CaratteriEntrati = Math.Min(1, Testo.Length)
        If Not MeasureOnly Then
            Using Pennello As New SolidBrush(Me.ForeColor)
                e.Graphics.DrawString(Testo.Substring(0, CaratteriEntrati), Me.Font, Pennello, Area, Formato)
            End Using
        End If
        Return CharFrom + CaratteriEntrati
    End Function

    ''' <summary>
    ''' Ends a print job started with FormatRange.
    ''' </summary>
    Public Sub FormatRangeDone()
        Me.Invalidate()
    End Sub

    Public Sub SetSelectionBold(ByVal Value As Boolean)
        SetSelectionStyle(FontStyle.Bold, Value)
    End Sub

    Public Sub SetSelectionItalic(ByVal Value As Boolean)
        SetSelectionStyle(FontStyle.Italic, Value)
    End Sub

    Public Sub SetSelectionUnderlined(ByVal Value As Boolean)
        SetSelectionStyle(FontStyle.Underline, Value)
    End Sub

    Public Sub SetSelectionSize(ByVal Size As Integer)
        Dim Attuale As Font = If(Me.SelectionFont, Me.Font)
        Me.SelectionFont = New Font(Attuale.FontFamily, Size, Attuale.Style)
    End Sub

    Public Sub SetSelectionFont(ByVal Face As String)
        Dim Attuale As Font = If(Me.SelectionFont, Me.Font)
        Me.SelectionFont = New Font(Face, Attuale.Size, Attuale.Style)
    End Sub

    Private Sub SetSelectionStyle(ByVal Stile As FontStyle, ByVal Value As Boolean)
        Dim Attuale As Font = If(Me.SelectionFont, Me.Font)
        Dim Nuovo As FontStyle = If(Value, Attuale.Style Or Stile, Attuale.Style And Not Stile)
        Me.SelectionFont = New Font(Attuale, Nuovo)
    End Sub

End Class
