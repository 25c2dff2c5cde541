''' <summary>Button keying, the tone types, the tone monitor and changes while keyed on.</summary>
Public Class KeyingTests
    Inherits ProgramTest

    <Test>
    Public Sub KeyButtonSoundsTheToneOnTheChosenDeviceOnlyWhileDown()
        RunProgram(Sub(form)
                       ' Index 1 is the second output device, so the tone must show up in
                       ' Played(1) while Played(0) stays empty.
                       form.ComboBoxOutputDevice.SelectedIndex = 1
                       form.ComboBoxKeyToneType.SelectedIndex = 0
                       form.NumericUpDownKeyFrequency.Value = 800
                       form.RadioButtonKeyOn.Checked = True
                       ' The check below sets only a lower bound of 0.25 against this 600 ms hold.
                       KeyWithMouse(form, 600)
                       Dim heard = Played(1)
                       Assert.That(heard.Length / Rate, [Is].GreaterThan(0.25))
                       Assert.That(Frequency(heard), [Is].EqualTo(800).Within(2).Percent)
                       ' The peak is 0.5 at the gain the form starts with; the gain test expects
                       ' 0.2 at gain 2.
                       Assert.That(Peak(heard), [Is].EqualTo(0.5).Within(0.02))
                       Assert.That(Played(0), [Is].Empty)
                       Pause(300)
                       ' Waiting 300 ms more with the key up must add nothing to what device 1 has
                       ' played.
                       Assert.That(Played(1).Length, [Is].EqualTo(heard.Length), "key up silences it")
                       ' Space on the key button keys like the mouse does, and a BackColor of Blue
                       ' marks the keyed state.
                       Raise(form.ButtonKey, "OnKeyDown", New KeyEventArgs(Keys.Space))
                       Assert.That(form.ButtonKey.BackColor, [Is].EqualTo(Drawing.Color.Blue))
                       Pause(400)
                       Raise(form.ButtonKey, "OnKeyUp", New KeyEventArgs(Keys.Space))
                       ' Rate \ 5 is one fifth of Rate, the least that the 400 ms Space press must
                       ' add.
                       Assert.That(Played(1).Length - heard.Length, [Is].GreaterThan(Rate \ 5))
                       form.RadioButtonKeyOff.Checked = True
                       ' Key Off disables the key button and lets the monitor option be changed
                       ' again.
                       Assert.That(form.ButtonKey.Enabled, [Is].False)
                       Assert.That(form.CheckBoxCrossSoundDevice.Enabled)
                   End Sub)
    End Sub

    <Test>
    Public Sub EachToneTypeSoundsAsItsName()
        RunProgram(Sub(form)
                       form.NumericUpDownKeyFrequency.Value = 600
                       ' The sweep comes first, while its generator is at the start of its 15 s.
                       For Each type In {6, 0, 1, 2, 3, 4, 5}
                           form.ComboBoxKeyToneType.SelectedIndex = type
                           form.RadioButtonKeyOn.Checked = True
                           ' The sweep is held for 1600 ms so that its first and last 0.3 s
                           ' windows lie far apart.
                           KeyWithMouse(form, If(type = 6, 1600, 500))
                           form.RadioButtonKeyOff.Checked = True
                           Dim heard = Played(0)
                           ' crest is the peak over the root mean square: √2 (about 1.414) for a
                           ' sine, 1 for a square, and √3 (about 1.732) for a triangle or a
                           ' sawtooth.
                           Dim crest = Peak(heard) / Math.Sqrt(heard.Average(Function(x) x * x))
                           ' jump is the largest step between neighbouring samples: small on a
                           ' triangle, and near the full swing where a sawtooth resets.
                           Dim jump = Enumerable.Range(1, heard.Length - 1).Max(Function(i) Math.Abs(heard(i) - heard(i - 1)))
                           ' likeNext is the lag-one autocorrelation over the energy. It is near 0
                           ' when neighbouring samples are unrelated, as in white noise, and well
                           ' above 0 when the noise is smoothed.
                           Dim likeNext = Enumerable.Range(1, heard.Length - 1).Sum(Function(i) heard(i) * heard(i - 1)) / heard.Sum(Function(x) x * x)
                           Dim name = form.ComboBoxKeyToneType.Items(type).ToString()
                           ' Only types 0 to 3 have a single pitch to measure.
                           If type <= 3 Then Assert.That(Frequency(heard), [Is].EqualTo(600).Within(2).Percent, name)
                           Select Case type
                               Case 0
                                   Assert.That(crest, [Is].EqualTo(Math.Sqrt(2)).Within(0.05), name)
                               Case 1
                                   Assert.That(crest, [Is].EqualTo(1).Within(0.02), name)
                               Case 2
                                   Assert.That(crest, [Is].EqualTo(Math.Sqrt(3)).Within(0.06), name)
                                   Assert.That(jump, [Is].LessThan(0.1), name)
                               Case 3
                                   Assert.That(crest, [Is].EqualTo(Math.Sqrt(3)).Within(0.06), name)
                                   Assert.That(jump, [Is].GreaterThan(0.8), name)
                               Case 4
                                   Assert.That(likeNext, [Is].EqualTo(0).Within(0.1), name)
                               Case 5
                                   Assert.That(likeNext, [Is].GreaterThan(0.5), name)
                               Case 6
                                   ' Rate * 3 \ 10 samples is three tenths of Rate; early is
                                   ' measured at the start of the sound and late at the end.
                                   Dim early = Frequency(heard.Take(Rate * 3 \ 10).ToArray())
                                   Dim late = Frequency(heard.Skip(heard.Length - Rate * 3 \ 10).ToArray())
                                   ' With early at 600, late must lie between 300 and 585, that
                                   ' is, at least 15 below the start and no lower than half of
                                   ' 600.
                                   Assert.That(late, [Is].InRange(300, early - 15), name & " falls toward half the pitch")
                           End Select
                       Next
                   End Sub)
    End Sub

    <Test>
    Public Sub ToneMonitorSoundsTheToneOnTheMonitorDeviceToo()
        RunProgram(Sub(form)
                       form.CheckBoxCrossSoundDevice.Checked = True
                       ' Checking the monitor option enables the monitor device list and checks
                       ' loopback along with it.
                       Assert.That(form.ComboBoxOutputDeviceJumper.Enabled And form.CheckBoxSoundLoopback.Checked)
                       form.ComboBoxOutputDevice.SelectedIndex = 0
                       form.ComboBoxOutputDeviceJumper.SelectedIndex = 1
                       form.RadioButtonKeyOn.Checked = True
                       KeyWithMouse(form, 500)
                       ' The frequency is left as the form starts it, and both devices must sound
                       ' 500.
                       Assert.That(Frequency(Played(0)), [Is].EqualTo(500).Within(2).Percent)
                       Assert.That(Frequency(Played(1)), [Is].EqualTo(500).Within(2).Percent)
                       form.RadioButtonKeyOff.Checked = True
                       form.CheckBoxCrossSoundDevice.Checked = False
                       ' Unchecking the monitor option undoes both of those changes.
                       Assert.That(form.ComboBoxOutputDeviceJumper.Enabled Or form.CheckBoxSoundLoopback.Checked, [Is].False)
                   End Sub)
    End Sub

    <Test>
    Public Sub FrequencyAndGainApplyAtOnceWhileOtherChangesKeyOff()
        RunProgram(Sub(form)
                       form.CheckBoxCrossSoundDevice.Checked = True
                       form.ComboBoxOutputDeviceJumper.SelectedIndex = 1
                       form.ComboBoxKeyToneType.SelectedIndex = 0
                       form.RadioButtonKeyOn.Checked = True
                       ' The key is held down through the changes below and released only after
                       ' them.
                       Raise(form.ButtonKey, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                       Pause(400)
                       form.NumericUpDownKeyFrequency.Value = 1000
                       form.TrackBarToneGain.Value = 2
                       ' OnScroll is raised by hand because setting Value in code does not raise
                       ' the TrackBar's Scroll event.
                       Raise(form.TrackBarToneGain, "OnScroll", EventArgs.Empty)
                       Pause(600)
                       Raise(form.ButtonKey, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                       For Each device In {0, 1}
                           Dim heard = Played(device)
                           ' The last Rate \ 10 samples cover time after the changes have taken
                           ' effect on both devices.
                           Dim last = heard.Skip(heard.Length - Rate \ 10).ToArray()
                           Assert.That(Frequency(last), [Is].EqualTo(1000).Within(3).Percent)
                           Assert.That(Peak(last), [Is].EqualTo(0.2).Within(0.02))
                       Next
                       Dim changes As New List(Of Action) From {
                           Sub() form.ComboBoxKeyToneType.SelectedIndex = 1,
                           Sub() form.ComboBoxOutputDevice.SelectedIndex = 1,
                           Sub() form.ComboBoxOutputDeviceJumper.SelectedIndex = 0,
                           Sub() form.RadioButtonKeyingSerial.Checked = True}
                       For Each change In changes
                           ' Key On is set again on each pass because the previous change turned
                           ' it off.
                           form.RadioButtonKeyOn.Checked = True
                           change()
                           ' Changing the tone type, either device or the keying source while
                           ' keyed on must leave Key Off checked and the key button disabled.
                           Assert.That(form.RadioButtonKeyOff.Checked And Not form.ButtonKey.Enabled)
                       Next
                   End Sub)
    End Sub
End Class
