''' <summary>
''' Holds two DBField references, named for a left and a right table.
''' </summary>
Public Class CondizioneUguaglianza
    Public DBFieldLeftTable As DBField
    Public DBFieldRightTable As DBField 'new, 07/11/2011

End Class
