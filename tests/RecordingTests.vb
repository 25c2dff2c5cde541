Imports NAudio.Wave

''' <summary>Sound recording from the input device stand-in's file: Rec, Stop, Play and List.</summary>
Public Class RecordingTests
    Inherits ProgramTest

    ''' <summary>
    ''' Recordings land in this folder, and Record takes the newest file in it.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Application.StartupPath, "Recorded")

    ''' <summary>The input device sounds 440 Hz for 3 s; no recordings yet.</summary>
    <SetUp>
    Public Sub InputSound()
        Dim input = Path.Combine(Environment.GetEnvironmentVariable("WINMM_OUT_DIR"), "input.wav")
        ' This writes 3 s at 8000 Hz, 16-bit mono: 24000 samples of a 440 Hz sine at half scale.
        Using writer As New WaveFileWriter(input, New WaveFormat(8000, 16, 1))
            For i = 0 To 3 * 8000 - 1
                writer.WriteSample(CSng(0.5 * Math.Sin(2 * Math.PI * 440 * i / 8000)))
            Next
        End Using
        ' The input file's path is published through WINMM_IN_FILE before the program starts.
        Environment.SetEnvironmentVariable("WINMM_IN_FILE", input)
        ' Removing the folder leaves each test with only its own recordings.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Records for a while with Rec and Stop; returns the newest recording.</summary>
    Private Shared Function Record(form As FormMain, milliseconds As Integer) As String
        form.ButtonSoundRecord.PerformClick()
        ' While recording, Rec and Play are both disabled.
        Assert.That(form.ButtonSoundRecord.Enabled Or form.ButtonSoundPlay.Enabled, [Is].False)
        Pause(milliseconds)
        form.ButtonSoundStop.PerformClick()
        ' Stop must bring back Rec and Play and disable Stop; WaitFor allows this to happen after
        ' the click returns.
        Assert.That(WaitFor(Function() form.ButtonSoundRecord.Enabled And form.ButtonSoundPlay.Enabled And Not form.ButtonSoundStop.Enabled))
        Return Directory.GetFiles(Folder).OrderBy(Function(f) File.GetLastWriteTimeUtc(f)).Last()
    End Function

    <Test>
    Public Sub RecordingHoldsTheInputSoundInTheChosenChannels()
        RunProgram(Sub(form)
                       For Each channels In {0, 1, 2}
                           ' channels 0 means loopback off, 1 loopback mono and 2 loopback stereo;
                           ' Math.Max maps these to 1, 1 and 2 channels in the file.
                           form.CheckBoxSoundLoopback.Checked = channels > 0
                           If channels = 2 Then form.RadioButtonSoundLoopbackStereo.Checked = True Else form.RadioButtonSoundLoopbackMono.Checked = True
                           Dim recorded = Record(form, 700)
                           Using reader As New WaveFileReader(recorded)
                               Assert.That(reader.WaveFormat.Channels, [Is].EqualTo(Math.Max(channels, 1)))
                               ' A 700 ms recording is accepted anywhere from 0.4 to 2.0 s.
                               Assert.That(reader.TotalTime.TotalSeconds, [Is].InRange(0.4, 2.0))
                           End Using
                           Assert.That(Frequency(ReadSound(recorded), 8000), [Is].EqualTo(440).Within(2).Percent)
                       Next
                   End Sub)
    End Sub

    <Test>
    Public Sub PlayPlaysTheRecordingOnTheChosenDeviceUntilItEndsOrStop()
        RunProgram(Sub(form)
                       ' seconds is the recording's sample count divided by 8000.
                       Dim seconds = ReadSound(Record(form, 600)).Length / 8000
                       form.ComboBoxOutputDevice.SelectedIndex = 1
                       form.ButtonSoundPlay.PerformClick()
                       ' While playing, Rec and Play are disabled and Stop is enabled.
                       Assert.That(form.ButtonSoundRecord.Enabled Or form.ButtonSoundPlay.Enabled Or Not form.ButtonSoundStop.Enabled, [Is].False)
                       Assert.That(WaitFor(Function() form.ButtonSoundPlay.Enabled And form.ButtonSoundRecord.Enabled, 3000), "the buttons come back at the end")
                       Dim heard = Played(1)
                       ' Device 1 must have played the whole recording, to within 0.2 s.
                       Assert.That(heard.Length / 8000, [Is].EqualTo(seconds).Within(0.2))
                       Assert.That(Frequency(heard, 8000), [Is].EqualTo(440).Within(2).Percent)
                       form.ButtonSoundPlay.PerformClick()
                       Pause(100)
                       form.ButtonSoundStop.PerformClick()
                       Assert.That(WaitFor(Function() form.ButtonSoundPlay.Enabled, 1000))
                       ' This holds only if Played(1) now covers the second playback alone, which
                       ' was stopped after about 100 ms.
                       Assert.That(Played(1).Length / 8000, [Is].LessThan(seconds / 2), "Stop ends it")
                   End Sub)
    End Sub

    <Test>
    Public Sub ListHandsTheRecordingsFolderToTheShell()
        RunProgram(Sub(form) form.ButtonOpenRecordedList.PerformClick())
        ' The folder is compared in file-URI form, as Uri.AbsoluteUri writes it.
        Assert.That(WaitFor(Function() ShellOpened().Contains(New Uri(Folder).AbsoluteUri)))
    End Sub
End Class
