' Stand-in for NAudio.WinForms 2.2.1 (not served here): WaveIn, recording through NAudio.WinMM's
' WaveInEvent, whose constructor, properties and events it keeps.
Namespace NAudio.Wave
    Public Class WaveIn
        Inherits WaveInEvent
    End Class
End Namespace
