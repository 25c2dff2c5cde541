''' <summary>Tone set memory: choosing a set recalls the tone last saved into it.</summary>
Public Class ToneSetTests
    Inherits ProgramTest

    ''' <summary>Chooses a set, sets a tone and saves it into that set with End(X).</summary>
    Private Shared Sub SaveIntoSet(chosen As Func(Of FormMain, RadioButton), type As Integer, frequency As Integer, gain As Integer)
        ' Each call runs the program once, saving one set's tone before the next run reads it
        ' back.
        RunProgram(Sub(form)
                       chosen(form).Checked = True
                       form.ComboBoxKeyToneType.SelectedIndex = type
                       form.NumericUpDownKeyFrequency.Value = frequency
                       form.TrackBarToneGain.Value = gain
                       form.EndXToolStripMenuItem.PerformClick()
                       ' Waits until End(X) has closed the form, so the next run starts only after
                       ' this save.
                       WaitFor(Function() form.IsDisposed)
                   End Sub)
    End Sub

    <Test>
    Public Sub ChoosingASetRecallsItsToneAndANeverSavedSetLeavesTheTone()
        ' Set 1 gets type 1, 700 Hz, gain 3; set 2 is saved last, with type 2, 900 Hz, gain 8.
        SaveIntoSet(Function(form) form.RadioButtonToneSet1, 1, 700, 3)
        SaveIntoSet(Function(form) form.RadioButtonToneSet2, 2, 900, 8)
        RunProgram(Sub(form)
                       ' The program reopens on set 2, the set saved last, with its 900 Hz.
                       Assert.That(form.RadioButtonToneSet2.Checked And form.NumericUpDownKeyFrequency.Value = 900)
                       form.RadioButtonToneSet1.Checked = True
                       ' The first pass leaves set 3 unchecked; the second checks never-saved set
                       ' 3, which must keep set 1's recalled tone.
                       For Each neverSaved In {False, True}
                           form.RadioButtonToneSet3.Checked = neverSaved
                           Assert.That(form.ComboBoxKeyToneType.SelectedIndex, [Is].EqualTo(1))
                           Assert.That(form.NumericUpDownKeyFrequency.Value, [Is].EqualTo(700))
                           Assert.That(form.TrackBarToneGain.Value, [Is].EqualTo(3))
                       Next
                   End Sub)
    End Sub
End Class
