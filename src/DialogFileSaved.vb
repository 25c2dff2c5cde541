''' <summary>
''' The notice that FormMain's TimerFileSaved shows for about a second after the options are saved.
''' </summary>
Public Class DialogFileSaved

End Class
