''' <summary>
''' Splash shown by Form1_Load while the device is probed.
''' </summary>
Public Class j3
End Class
