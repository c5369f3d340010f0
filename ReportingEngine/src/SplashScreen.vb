''' <summary>
''' The plain window shown while the program starts: the program's name, centred, no border. The
''' caller shows it and disposes of it.
''' </summary>
Public Class SplashScreen

End Class
