' Stand-in for NAudio.WinForms 2.2.1 (not served here): WaveOut with only the members this
' program calls. Playback is NAudio.WinMM's WaveOutEvent; the device list asks winmm.dll.
Imports System.Runtime.InteropServices

Namespace NAudio.Wave
    Public Class WaveOut
        Inherits WaveOutEvent

        Public Shared ReadOnly Property DeviceCount As Integer
            Get
                Return WaveInterop.waveOutGetNumDevs()
            End Get
        End Property

        Public Shared Function GetCapabilities(devNumber As Integer) As WaveOutCapabilities
            Dim caps As New WaveOutCapabilities
            MmException.Try(WaveInterop.waveOutGetDevCaps(New IntPtr(devNumber), caps, Marshal.SizeOf(caps)), "waveOutGetDevCaps")
            Return caps
        End Function
    End Class
End Namespace
