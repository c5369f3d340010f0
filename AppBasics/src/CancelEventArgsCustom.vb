''' <summary>
''' Carries one public Cancel flag that a receiver sets and the caller reads.
''' </summary>
Public Class CancelEventArgsCustom

    Public Cancel As Boolean


End Class
