Imports System.Windows.Forms

Public Module Procedures_ComboBox


    ''' <summary>
    ''' Removes the existing items, then adds the strings of each array in VettoriStringhe in order.
    ''' </summary>
    Public Sub ComboBox_AggiungiItems(ByVal ComboBox As ComboBox, _
                                      ByVal VettoriStringhe As Object())

        ComboBox.Items.Clear()

        Dim Vettore As String()
        Dim Stringa As String

        ' Each element is converted to String() as the loop takes it.
        For Each Vettore In VettoriStringhe
            For Each Stringa In Vettore
                ComboBox.Items.Add(Stringa)
            Next
        Next

    End Sub


End Module
