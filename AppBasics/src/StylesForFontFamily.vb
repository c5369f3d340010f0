' Pairs a font family with the list of styles the family reports as available. The constructor
' fills the list at once. CreateStyles can be called again to rebuild it, and it reuses the same
' list object.
Imports System.Drawing
Imports System.Collections
Imports System.Collections.Generic

Public Class StylesForFontFamily
    Public FontFamily As System.Drawing.FontFamily
    Public Styles As Generic.List(Of System.Drawing.FontStyle)
    Public Sub New(ByVal FontFamily As System.Drawing.FontFamily)
        Me.FontFamily = FontFamily
        Call CreateStyles()
    End Sub
    ''' <summary>
    ''' Styles are checked in a fixed order (Regular, Bold, Italic, Strikeout, Underline), so the
    ''' list keeps that order and holds single styles only, never combinations.
    ''' </summary>
    Public Sub CreateStyles()
        If Styles Is Nothing Then
            Styles = New Generic.List(Of System.Drawing.FontStyle)
        Else
            Styles.Clear()
        End If
        With Me.FontFamily
            If .IsStyleAvailable(System.Drawing.FontStyle.Regular) Then Styles.Add(System.Drawing.FontStyle.Regular)
            If .IsStyleAvailable(System.Drawing.FontStyle.Bold) Then Styles.Add(System.Drawing.FontStyle.Bold)
            If .IsStyleAvailable(System.Drawing.FontStyle.Italic) Then Styles.Add(System.Drawing.FontStyle.Italic)
            If .IsStyleAvailable(System.Drawing.FontStyle.Strikeout) Then Styles.Add(System.Drawing.FontStyle.Strikeout)
            If .IsStyleAvailable(System.Drawing.FontStyle.Underline) Then Styles.Add(System.Drawing.FontStyle.Underline)
        End With
    End Sub
End Class
