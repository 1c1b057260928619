''' <summary>
''' Splash shown by main while MiniFB starts.
''' </summary>
Public Class SplashScreen1
End Class
