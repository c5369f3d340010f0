Imports System.Collections.Generic

Public Class OrdinaQueryParameterSecondoLunghezzaName : Implements IComparer(Of QueryParameter)

    Public Function Compare(ByVal x As QueryParameter, ByVal y As QueryParameter) As Integer Implements System.Collections.Generic.IComparer(Of QueryParameter).Compare

        Dim LunghezzaNameX As Integer
        
        If x.Name_QueryParameter IsNot Nothing Then LunghezzaNameX = x.Name_QueryParameter.Length
        
        Dim LunghezzaNameY As Integer
        
        If y.Name_QueryParameter IsNot Nothing Then LunghezzaNameY = y.Name_QueryParameter.Length

        ' The arguments are passed as (Y, X), so the order is reversed and longer names sort
        ' first. A Nothing name keeps its default length 0: for "ab" against Nothing, this returns
        ' a negative value, so "ab" goes first.
        Return Generic.Comparer(Of Integer).Default.Compare(LunghezzaNameY, LunghezzaNameX)

    End Function
End Class
