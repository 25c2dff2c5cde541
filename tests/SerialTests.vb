Imports System.IO.Ports
Imports System.Reflection

''' <summary>Serial keying and the port-2 mirror, through the null-modem stand-in (stubs/serial).</summary>
Public Class SerialTests
    Inherits ProgramTest

    ''' <summary>
    ''' Each port pairs with its partner: RTS on one end raises CTS on the other and DTR raises DSR,
    ''' as the tests below rely on.
    ''' </summary>
    Private Const KeyPort = "/dev/ttyUSB90", KeyPartner = "/dev/ttyUSB91", MirrorPort = "/dev/ttyUSB92", MirrorPartner = "/dev/ttyUSB93"

    ''' <summary>
    ''' Raises the port's PinChanged on a thread of its own, as the runtime's event thread does (Mono
    ''' never raises it itself); returns what the handler threw there.
    ''' </summary>
    Private Shared Function RaisePinChangedFromAnotherThread(port As SerialPort) As Exception
        ' The one non-public instance method whose only parameter is SerialPinChangedEventArgs is
        ' taken as the one that raises PinChanged; Single throws if there is none or more than
        ' one.
        Dim raiser = GetType(SerialPort).GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic).Single(Function(m) m.GetParameters().Select(Function(p) p.ParameterType).SequenceEqual({GetType(SerialPinChangedEventArgs)}))
        ' SerialPinChangedEventArgs has no public constructor, so it is built through reflection
        ' with a CTS change.
        Dim args = Activator.CreateInstance(GetType(SerialPinChangedEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {SerialPinChange.CtsChanged}, Nothing)
        Dim thrown As Exception = Nothing
        Dim eventThread As New Threading.Thread(Sub()
                                                    Try
                                                        ' Invoke wraps whatever the handler throws in a
                                                        ' TargetInvocationException, so the inner exception
                                                        ' is kept; Join waits for the thread before that
                                                        ' exception is returned.
                                                        raiser.Invoke(port, {args})
                                                    Catch ex As TargetInvocationException
                                                        thrown = ex.InnerException
                                                    End Try
                                                End Sub)
        eventThread.Start()
        eventThread.Join()
        Return thrown
    End Function

    <Test>
    Public Sub CtsOrDsrLineKeysTheToneWhileItIsUp()
        Using partner As New SerialPort(KeyPartner)
            ' The partner is opened before the program so it can drive the lines that the
            ' program's port reads.
            partner.Open()
            RunProgram(Sub(form)
                           form.RadioButtonKeyingSerial.Checked = True
                           form.ComboBoxKeyComPort.SelectedItem = KeyPort
                           For Each dsr In {False, True}
                               ' The first pass keys on CTS, raised by the partner's RTS; the
                               ' second keys on DSR, raised by the partner's DTR.
                               form.RadioButtonComDsr.Checked = dsr
                               form.RadioButtonKeyOn.Checked = True
                               ' Key On opens the port, which locks the port list.
                               Assert.That(form.ComboBoxKeyComPort.Enabled, [Is].False, "the port is open")
                               If dsr Then partner.DtrEnable = True Else partner.RtsEnable = True
                               ' The line change arrives asynchronously, so the test waits for the
                               ' keyed colour.
                               Assert.That(WaitFor(Function() form.ButtonKey.BackColor = Drawing.Color.Blue))
                               Pause(500)
                               ' Both lines are dropped so that either pass ends keyed off.
                               partner.DtrEnable = False
                               partner.RtsEnable = False
                               Assert.That(WaitFor(Function() form.ButtonKey.BackColor = Drawing.SystemColors.Control))
                               Dim heard = Played(0).Length
                               Assert.That(heard, [Is].GreaterThan(Rate \ 5))
                               Pause(300)
                               ' Played(0) must not grow once the line has dropped.
                               Assert.That(Played(0).Length, [Is].EqualTo(heard), "the dropped line silences it")
                               form.RadioButtonKeyOff.Checked = True
                               ' Key Off closes the port, which unlocks the list again.
                               Assert.That(form.ComboBoxKeyComPort.Enabled, "Key Off closes the port")
                           Next
                           ' A line change that the port reports just as Key Off runs keys nothing.
                           Assert.That(RaisePinChangedFromAnotherThread(form.SerialPortKey), [Is].Null)
                           ' With the port closed, the pin change raised just before must neither
                           ' throw nor leave the key button blue.
                           Pause(200)
                           Assert.That(form.ButtonKey.BackColor, [Is].EqualTo(Drawing.SystemColors.Control))
                       End Sub)
        End Using
    End Sub

    <Test>
    Public Sub Port2MirrorsTheKeyToRtsOrDtr()
        Using partner As New SerialPort(KeyPartner), mirror As New SerialPort(MirrorPartner)
            partner.Open()
            mirror.Open()
            RunProgram(Sub(form)
                           form.ComboBoxKeyComPort2.Items.Clear()
                           Raise(form.ComboBoxKeyComPort2, "OnClick", EventArgs.Empty)
                           ' Clearing the list first shows that the click filled it again.
                           Assert.That(form.ComboBoxKeyComPort2.Items, Has.Member(MirrorPort), "a click lists the ports again")
                           form.CheckBoxKeyComPort2.Checked = True
                           ' Checking port 2 enables its list.
                           Assert.That(form.ComboBoxKeyComPort2.Enabled)
                           form.ComboBoxKeyComPort2.SelectedItem = MirrorPort
                           form.ComboBoxKeyComPort.SelectedItem = KeyPort
                           For Each dsr In {False, True}
                               form.RadioButtonComDsr.Checked = dsr
                               ' Under DSR keying, port 2 must raise the partner's DSR through its
                               ' own DTR; under CTS keying, the partner's CTS through its own RTS.
                               ' other is the line that must stay down.
                               Dim mirrored = Function() If(dsr, mirror.DsrHolding, mirror.CtsHolding)
                               Dim other = Function() If(dsr, mirror.CtsHolding, mirror.DsrHolding)
                               form.RadioButtonKeyingButton.Checked = True
                               form.RadioButtonKeyOn.Checked = True
                               Raise(form.ButtonKey, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                               ' Button keying sets the mirror line at once, with no wait.
                               Assert.That(mirrored() And Not other(), "the button's key")
                               Raise(form.ButtonKey, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                               Assert.That(mirrored(), [Is].False)
                               form.RadioButtonKeyingSerial.Checked = True
                               form.RadioButtonKeyOn.Checked = True
                               If dsr Then partner.DtrEnable = True Else partner.RtsEnable = True
                               ' Serial keying reaches the mirror line asynchronously, so the test
                               ' waits for it.
                               Assert.That(WaitFor(mirrored) And Not other(), "the serial line's key")
                               partner.DtrEnable = False
                               partner.RtsEnable = False
                               Assert.That(WaitFor(Function() Not mirrored()))
                           Next
                           form.CheckBoxKeyComPort2.Checked = False
                           ' Unchecking port 2 disables its list and also turns keying off.
                           Assert.That(form.ComboBoxKeyComPort2.Enabled Or form.RadioButtonKeyOn.Checked, [Is].False)
                       End Sub)
        End Using
    End Sub

    <Test>
    Public Sub SavedPort2IsCheckedAgainAfterLoad()
        RunProgram(Sub(form)
                       form.CheckBoxKeyComPort2.Checked = True
                       form.ComboBoxKeyComPort2.SelectedItem = MirrorPort
                       form.EndXToolStripMenuItem.PerformClick()
                       ' Only the saved settings matter here, so the wait's result is not
                       ' asserted.
                       WaitFor(Function() form.IsDisposed)
                   End Sub)
        RunProgram(Sub(form)
                       ' Port 2 is checked again some time after the form is shown, so the test
                       ' waits up to 3 s for it.
                       Assert.That(WaitFor(Function() form.CheckBoxKeyComPort2.Checked, 3000))
                       Assert.That(form.ComboBoxKeyComPort2.Enabled And form.ComboBoxKeyComPort2.Text = MirrorPort)
                   End Sub)
    End Sub

    <Test>
    Public Sub SerialKeyOnWithoutAPortShowsTheErrorAndStillBuildsTheTone()
        Dim caption As String = Nothing
        RunProgram(Sub(form)
                       form.RadioButtonKeyingSerial.Checked = True
                       ' The first pass leaves port 1 blank, and the second names KeyPort.
                       For Each port In {"", KeyPort}
                           form.ComboBoxKeyComPort.Text = port
                           ' Then port 2 is blank, and port 1's keying timer runs while the message is up.
                           form.CheckBoxKeyComPort2.Checked = port <> ""
                           caption = Nothing
                           ' Any other form that is shown is taken to be the error message: its
                           ' caption is read and it is closed.
                           WhenShown(Of Form)(Sub(box)
                                                  caption = box.Text
                                                  box.Close()
                                              End Sub, Function(box) Not TypeOf box Is FormMain)
                           ' Key On shows the message modally, so by the time this assignment
                           ' returns, WhenShown has already read the caption and closed the
                           ' message.
                           form.RadioButtonKeyOn.Checked = True
                           Assert.That(caption, [Is].EqualTo("Error"))
                           ' The key button stays enabled despite the error.
                           Assert.That(form.ButtonKey.Enabled)
                           ' Port 1's list is locked only when a named port 1 has opened.
                           Assert.That(form.ComboBoxKeyComPort.Enabled, [Is].EqualTo(port = ""), "a chosen port 1 opens")
                       Next
                   End Sub)
    End Sub
End Class
