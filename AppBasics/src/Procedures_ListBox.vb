''' <summary>
''' Maps a mouse or drag-drop position to the index of the ListBox item under it by comparing only
''' the Y coordinate with each item's rectangle. The mouse variant uses the client coordinates it
''' receives; the drag variant first converts the screen coordinates carried by DragEventArgs.
''' </summary>
Public Module Procedures_ListBox
    ''' <summary>
    ''' Only the vertical span is tested against e.Y, in client coordinates. When no item matches,
    ''' the function returns -1.
    ''' </summary>
    Function IndiceClick(ByVal ListBox As ListBox, ByVal e As System.Windows.Forms.MouseEventArgs) As Integer
        Dim i As Integer = 0
        Dim Rettangolo As Rectangle


        With ListBox

            For i = 0 To .Items.Count - 1
                Rettangolo = .GetItemRectangle(i)
                ' Both bounds are inclusive and an item's Bottom equals the next item's Top, so a
                ' Y on that border matches the upper item first.
                If Rettangolo.Top <= e.Y And Rettangolo.Bottom >= e.Y Then
                    Return i
                End If
            Next i
        End With
        Return -1
    End Function
    Public Function IndiceClickUp(ByVal ListBox As ListBox, ByVal e As System.Windows.Forms.DragEventArgs) As Integer
        Dim i As Integer = 0
        Dim point As Point
        Dim Rettangolo As Rectangle


        With ListBox
            For i = 0 To .Items.Count - 1
                Rettangolo = .GetItemRectangle(i)
                ' DragEventArgs X and Y are screen coordinates, so they must be converted to the
                ' ListBox client area before being compared with GetItemRectangle.
                point = .PointToClient(New Point(e.X, e.Y))

                If Rettangolo.Top <= point.Y And Rettangolo.Bottom >= point.Y Then

                    Return i
                End If
            Next i
        End With
        ' -1 signals a drop below the last item or on an empty list.
        Return -1
    End Function

End Module
