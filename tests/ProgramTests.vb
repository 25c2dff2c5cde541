''' <summary>Start, saved options, closing and the Help menu.</summary>
Public Class ProgramTests
    Inherits ProgramTest

    <Test>
    Public Sub StartMakesSettingsAndListsTheDevices()
        RunProgram(Sub(form)
                       ' StartClean deleted settings.ini, so the start itself must have written
                       ' it.
                       Assert.That(File.Exists(SettingsPath))
                       ' Both output lists hold the two devices, and the input list's first item
                       ' is read through GetItemText, as the combo box shows it.
                       Assert.That(form.ComboBoxOutputDevice.Items.Count, [Is].EqualTo(2))
                       Assert.That(form.ComboBoxOutputDeviceJumper.Items.Count, [Is].EqualTo(2))
                       Assert.That(form.ComboBoxInputDevice.GetItemText(form.ComboBoxInputDevice.Items(0)), [Is].EqualTo("Stand-in Input 1"))
                   End Sub)
    End Sub

    <Test>
    Public Sub EndSavesTheOptionsAndTheNextStartRestoresThem()
        RunProgram(Sub(form)
                       form.ComboBoxOutputDevice.SelectedIndex = 1
                       ' The monitor option is checked first because it enables the monitor device
                       ' list that the next line sets.
                       form.CheckBoxCrossSoundDevice.Checked = True
                       form.ComboBoxOutputDeviceJumper.SelectedIndex = 0
                       form.RadioButtonComDsr.Checked = True
                       form.RadioButtonKeyingSerial.Checked = True
                       form.RadioButtonSoundLoopbackStereo.Checked = True
                       form.RadioButtonToneSet2.Checked = True
                       form.TextBoxToneSet2.Text = "Low"
                       form.ComboBoxKeyToneType.SelectedIndex = 2
                       form.NumericUpDownKeyFrequency.Value = 750
                       form.TrackBarToneGain.Value = 3
                       form.TextBoxUserName.Text = "JA1ABC"
                       form.RadioButtonSubName.Checked = True
                       form.EndXToolStripMenuItem.PerformClick()
                       ' WaitFor pumps messages until End(X) has disposed the form, or until 5 s
                       ' pass.
                       Assert.That(WaitFor(Function() form.IsDisposed), "End(X) ends the program")
                   End Sub)
        Dim lines = File.ReadAllLines(SettingsPath)
        ' The file holds one line per option, OPTIONS_MAX lines in all.
        Assert.That(lines.Length, [Is].EqualTo(FormMain.OPTIONS_MAX))
        ' Option numbers count from 1, hence the minus one; each line reads NAME=value.
        Assert.That(lines(FormMain.OPTION_TONE_SET2_FREEQUENCY - 1), [Is].EqualTo("TONE_SET2_FREEQUENCY=750"))
        ' The second run starts from the file the first run saved, since StartClean runs only
        ' before each test.
        RunProgram(Sub(form)
                       Assert.That(form.ComboBoxOutputDevice.Text, [Is].EqualTo("Stand-in Output 2"))
                       Assert.That(form.ComboBoxOutputDeviceJumper.Text, [Is].EqualTo("Stand-in Output 1"))
                       ' Loopback comes back checked along with the monitor option.
                       Assert.That(form.CheckBoxCrossSoundDevice.Checked And form.CheckBoxSoundLoopback.Checked)
                       Assert.That(form.RadioButtonComDsr.Checked And form.RadioButtonKeyingSerial.Checked)
                       Assert.That(form.RadioButtonSoundLoopbackStereo.Checked And form.RadioButtonSubName.Checked)
                       Assert.That(form.RadioButtonToneSet2.Checked And form.TextBoxToneSet2.Text = "Low")
                       Assert.That(form.ComboBoxKeyToneType.SelectedIndex, [Is].EqualTo(2))
                       Assert.That(form.NumericUpDownKeyFrequency.Value, [Is].EqualTo(750))
                       Assert.That(form.TrackBarToneGain.Value, [Is].EqualTo(3))
                       Assert.That(form.TextBoxUserName.Text, [Is].EqualTo("JA1ABC"))
                   End Sub)
    End Sub

    <Test>
    Public Sub ClosingSavesShowsTheNoticeAndEndsTheProgram()
        RunProgram(Sub(form)
                       form.TextBoxSubName.Text = "ABC"
                       form.Close()
                       ' Closing shows the DialogFileSaved notice before the form goes away.
                       Assert.That(WaitFor(Function() Application.OpenForms.OfType(Of DialogFileSaved)().Any(Function(d) d.Visible)))
                       Assert.That(form.IsDisposed, [Is].False, "the notice stays about a second")
                       ' The form stays open under the notice and must be disposed within 3 s.
                       Assert.That(WaitFor(Function() form.IsDisposed, 3000))
                   End Sub)
        ' The sub name was saved on closing, on line OPTION_SUB_NAME.
        Assert.That(File.ReadAllLines(SettingsPath)(FormMain.OPTION_SUB_NAME - 1), [Is].EqualTo("SUB_NAME=ABC"))
    End Sub

    <Test>
    Public Sub AboutShowsTheTitleAndVersion()
        Dim shown As String = Nothing
        RunProgram(Sub(form)
                       ' WhenShown is set up before the click because a modal About dialog would
                       ' block PerformClick. Its timer still ticks in the dialog's message loop,
                       ' reads the labels and clicks OK.
                       WhenShown(Of DialogAbout)(Sub(about)
                                                     shown = about.LabelTitle.Text & " " & about.LabelVersion.Text
                                                     about.ButtonOK.PerformClick()
                                                 End Sub)
                       form.Ton2OscillatorToolStripMenuItem.PerformClick()
                   End Sub)
        ' The version shown must equal the program assembly's version.
        Assert.That(shown, [Is].EqualTo("Ton2 Oscillator Version " & GetType(FormMain).Assembly.GetName().Version.ToString()))
    End Sub

    <Test>
    Public Sub OnlineManualHandsTheUrlToTheShell()
        RunProgram(Sub(form) form.OnlineManualMToolStripMenuItem.PerformClick())
        ' ShellOpened is polled for up to 5 s until the log holds ONLINE_MANUAL_URL.
        Assert.That(WaitFor(Function() ShellOpened().Contains(FormMain.ONLINE_MANUAL_URL)))
    End Sub
End Class
