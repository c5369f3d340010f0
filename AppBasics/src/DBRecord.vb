' Serializable record that holds its values in an untyped Object array.
Imports System.Data.Common
<Serializable()> _
Public Class DBRecord
    Public Values() As Object
End Class
