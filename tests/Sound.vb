Imports NAudio.Wave

''' <summary>Reads back and measures what the sound device stand-in played (stubs/winmm).</summary>
Public Module Sound

    ''' <summary>The rate of the program's tone generators.</summary>
    Public Const Rate As Integer = 44100

    ''' <summary>Channel 0 of what an output device played since it was last opened.</summary>
    Public Function Played(device As Integer) As Single()
        Return ReadSound(Path.Combine(Environment.GetEnvironmentVariable("WINMM_OUT_DIR"), $"waveout{device}.wav"))
    End Function

    Public Function ReadSound(file As String) As Single()
        If Not IO.File.Exists(file) Then Return {}
        Using reader As New WaveFileReader(file)
            Dim channels = reader.WaveFormat.Channels
            ' One frame more than the samples: NAudio cannot read an empty file into an empty array.
            Dim all((CInt(reader.SampleCount) + 1) * channels - 1) As Single
            Dim count = reader.ToSampleProvider().Read(all, 0, all.Length)
            Return Enumerable.Range(0, count \ channels).Select(Function(i) all(i * channels)).ToArray()
        End Using
    End Function

    ''' <summary>The frequency of a tone, from its upward zero crossings.</summary>
    Public Function Frequency(samples As Single(), Optional sampleRate As Integer = Rate) As Double
        Dim ups = Enumerable.Range(1, Math.Max(samples.Length - 1, 0)).Where(Function(i) samples(i - 1) < 0 AndAlso samples(i) >= 0).ToArray()
        Return If(ups.Length < 2, 0, (ups.Length - 1) * sampleRate / (ups.Last() - ups.First()))
    End Function

    Public Function Peak(samples As Single()) As Double
        Return If(samples.Length = 0, 0, samples.Max(Function(x) Math.Abs(x)))
    End Function
End Module
