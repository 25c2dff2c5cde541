' Keys an audio tone from an on-screen button or from a serial port's CTS or DSR line, and copies
' the key state to a second port's RTS or DTR line. The same handlers also record and play back
' audio files and open a chat site in a browser. Key On builds one or two output players from sg
' and sgMonitor and opens the ports. While keyed, ButtonKey, SerialPortKey_PinChanged and
' TimerKeyingComPort call Play, Pause or Stop on those players, and Key Off releases them.
' Changing the tone type, either output device, the keying mode, the cross-device box or the port
' 2 box checks RadioButtonKeyOff, so the next Key On rebuilds everything with the new settings.
' Closing the form is cancelled and the options are saved; TimerFileSaved_Tick disposes the form
' later.
Imports NAudio.Wave
Imports NAudio.Wave.SampleProviders

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckedChanged fires both when the button is checked and when it is cleared, so all work is
    ''' inside the Checked test. Port 1 is opened only in serial keying mode, while port 2 is opened
    ''' whenever its box is checked, in either keying mode.
    ''' </summary>
    Private Sub RadioButtonKeyOn_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonKeyOn.CheckedChanged
        If RadioButtonKeyOn.Checked = True Then
            If RadioButtonKeyingSerial.Checked = True Then
                ' After this message the handler still goes on to build the tone players, so
                ' keying with ButtonKey works even though no port was opened.
                If ComboBoxKeyComPort.Text = "" Then
                    MsgBox("シリアルポート名が空白です。", MsgBoxStyle.Critical, "Error")
                    ComboBoxKeyComPort.Select()
                ElseIf ComboBoxKeyComPort.Text <> "" Then
                    ' An open port is closed first because SerialPort does not allow PortName to
                    ' change while the port is open. An error from Close is ignored, and the
                    ' IsOpen test below then skips the reopen.
                    If SerialPortKey.IsOpen = True Then
                        Try
                            SerialPortKey.Close()
                        Catch
                        End Try
                    End If
                    If SerialPortKey.IsOpen = False Then
                        Try
                            ' The port is named by SelectedItem, not by Text. If nothing is
                            ' selected, ToString on Nothing throws, and the Catch shows that
                            ' message.
                            SerialPortKey.PortName = ComboBoxKeyComPort.SelectedItem.ToString
                            SerialPortKey.Open()
                            ' The combo box stays disabled while the port is open and is enabled
                            ' again on Key Off. If Open fails, the error is shown and the combo
                            ' box stays enabled.
                            ComboBoxKeyComPort.Enabled = False
                            ' The timer reads the CTS or DSR line and keys the tone until Key Off.
                            TimerKeyingComPort.Enabled = True
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                        End Try
                    End If
                End If
            ElseIf RadioButtonKeyingButton.Checked = True Then
            End If
            ' Port 2 is only driven, never read: its RTS line (CTS mode) or DTR line (DSR mode) is
            ' set to follow the key in the ButtonKey, PinChanged and timer handlers.
            If CheckBoxKeyComPort2.Checked = True Then
                If ComboBoxKeyComPort2.Text = "" Then
                    MsgBox("シリアルポート名が空白です。", MsgBoxStyle.Critical, "Error")
                    ComboBoxKeyComPort2.Select()
                ElseIf ComboBoxKeyComPort2.Text <> "" Then
                    If SerialPortKey2.IsOpen = True Then
                        Try
                            SerialPortKey2.Close()
                        Catch
                        End Try
                    End If
                    If SerialPortKey2.IsOpen = False Then
                        Try
                            SerialPortKey2.PortName = ComboBoxKeyComPort2.SelectedItem.ToString
                            SerialPortKey2.Open()
                            ' As with port 1, the list stays disabled while the port is open, and
                            ' Key Off enables it again.
                            ComboBoxKeyComPort2.Enabled = False
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                        End Try
                    End If
                End If
            End If
            ' The cross-device box is locked while keyed. Its value therefore stays the same
            ' between here and Key Off, which reads it to decide whether a monitor player also has
            ' to be released.
            CheckBoxCrossSoundDevice.Enabled = False
            ButtonKey.Enabled = True
            ' The tone type comes from the display text. Text that matches no case leaves sg.Type
            ' as it was.
            Select Case ComboBoxKeyToneType.Text
                Case "Sin（正弦波）"
                    sg.Type = SignalGeneratorType.Sin
                Case "Square（矩形波）"
                    sg.Type = SignalGeneratorType.Square
                Case "Triangle（三角波）"
                    sg.Type = SignalGeneratorType.Triangle
                Case "SawTooth（鋸波）"
                    sg.Type = SignalGeneratorType.SawTooth
                Case "White（ホワイトノイズ）"
                    sg.Type = SignalGeneratorType.White
                Case "Pink（ピンクノイズ）"
                    sg.Type = SignalGeneratorType.Pink
                Case "Sweep（スウィープ正弦波）"
                    sg.Type = SignalGeneratorType.Sweep
                    ' The sweep runs from the chosen frequency down to half of it. For example,
                    ' 800 Hz sweeps to 400 Hz over 15 seconds.
                    sg.FrequencyEnd = NumericUpDownKeyFrequency.Value / 2
                    sg.SweepLengthSecs = 15
            End Select
            ' The track bar value is scaled by 0.1; a value of 5 gives a gain of 0.5.
            sg.Gain = TrackBarToneGain.Value * 0.1
            sg.Frequency = NumericUpDownKeyFrequency.Value
            waveOutTone = New WaveOut
            ' With the cross-device box checked, a second generator and a second player drive the
            ' jumper device with the same tone, gain and frequency.
            If CheckBoxCrossSoundDevice.Checked = True Then
                Select Case ComboBoxKeyToneType.Text
                    Case "Sin（正弦波）"
                        sgMonitor.Type = SignalGeneratorType.Sin
                    Case "Square（矩形波）"
                        sgMonitor.Type = SignalGeneratorType.Square
                    Case "Triangle（三角波）"
                        sgMonitor.Type = SignalGeneratorType.Triangle
                    Case "SawTooth（鋸波）"
                        sgMonitor.Type = SignalGeneratorType.SawTooth
                    Case "White（ホワイトノイズ）"
                        sgMonitor.Type = SignalGeneratorType.White
                    Case "Pink（ピンクノイズ）"
                        sgMonitor.Type = SignalGeneratorType.Pink
                    Case "Sweep（スウィープ正弦波）"
                        sgMonitor.Type = SignalGeneratorType.Sweep
                        sgMonitor.FrequencyEnd = NumericUpDownKeyFrequency.Value / 2
                        sgMonitor.SweepLengthSecs = 15
                End Select
                sgMonitor.Gain = TrackBarToneGain.Value * 0.1
                sgMonitor.Frequency = NumericUpDownKeyFrequency.Value
                waveOutToneMonitor = New WaveOut
                ' SelectedIndex is used as the device number because the output lists are filled
                ' in WaveOut device order, starting at 0. The players made above are released
                ' before they are replaced.
                waveOutTone.Dispose()
                waveOutTone = New WaveOutEvent With {.DeviceNumber = ComboBoxOutputDevice.SelectedIndex}
                waveOutToneMonitor.Dispose()
                waveOutToneMonitor = New WaveOutEvent With {.DeviceNumber = ComboBoxOutputDeviceJumper.SelectedIndex}
                ' Init only binds each player to its generator through SampleToWaveProvider; no
                ' sound starts until Play is called by ButtonKey, PinChanged or the keying timer.
                waveOutTone.Init(New SampleToWaveProvider(sg))
                waveOutToneMonitor.Init(New SampleToWaveProvider(sgMonitor))
            ElseIf CheckBoxCrossSoundDevice.Checked = False Then
                waveOutTone.Dispose()
                ' A single player on the main output device, chosen by its index in
                ' ComboBoxOutputDevice.
                waveOutTone = New WaveOutEvent With {.DeviceNumber = ComboBoxOutputDevice.SelectedIndex}
                waveOutTone.Init(New SampleToWaveProvider(sg))
            End If
        End If
    End Sub
    ''' <summary>
    ''' The first run of this handler only sets _keyOffHandledOnce and tears nothing down. Later
    ''' runs tear down only while ButtonKey.Enabled is True, which Key On sets in the same pass that
    ''' builds waveOutTone, so a player left at Nothing is never stopped.
    ''' </summary>
    Private Sub RadioButtonKeyOff_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonKeyOff.CheckedChanged
        If _keyOffHandledOnce = True And RadioButtonKeyOff.Checked = True And ButtonKey.Enabled = True Then
            ' The timer is stopped before the port is closed, so no later tick reads the CTS or
            ' DSR line of a closed port.
            TimerKeyingComPort.Enabled = False
            If SerialPortKey.IsOpen = True Then
                Try
                    SerialPortKey.Close()
                    ' The list is enabled again only when Close succeeds; if Close throws, the
                    ' list stays locked.
                    ComboBoxKeyComPort.Enabled = True
                Catch
                End Try
            End If
            ' Port 2 is closed only when its box is still checked at this point.
            If CheckBoxKeyComPort2.Checked = True Then
                If SerialPortKey2.IsOpen = True Then
                    Try
                        SerialPortKey2.Close()
                        ComboBoxKeyComPort2.Enabled = True
                    Catch
                    End Try
                End If
            End If
            CheckBoxCrossSoundDevice.Enabled = True
            ' ButtonKey.Enabled = False is the flag that makes a later Key Off skip this teardown
            ' until Key On runs again.
            ButtonKey.Enabled = False
            waveOutTone.Stop()
            waveOutTone.Dispose()
            ' waveOutTone is set to Nothing because PinChanged and the keying timer test for
            ' Nothing before they use the player.
            waveOutTone = Nothing
            If CheckBoxCrossSoundDevice.Checked = True Then
                waveOutToneMonitor.Stop()
                waveOutToneMonitor.Dispose()
                waveOutToneMonitor = Nothing
            End If
        ElseIf _keyOffHandledOnce = False Then
            _keyOffHandledOnce = True
        End If
    End Sub
    ''' <summary>
    ''' Does the same as MouseUp: drops port 2's RTS or DTR line, pauses every player and restores
    ''' the button colour.
    ''' </summary>
    Private Sub ButtonKey_KeyUp(sender As Object, e As KeyEventArgs) Handles ButtonKey.KeyUp
        If CheckBoxKeyComPort2.Checked = True And RadioButtonComCts.Checked = True Then
            SerialPortKey2.RtsEnable = False
        ElseIf CheckBoxKeyComPort2.Checked = True And RadioButtonComDsr.Checked = True Then
            SerialPortKey2.DtrEnable = False
        End If
        If CheckBoxCrossSoundDevice.Checked = True Then
            waveOutToneMonitor.Pause()
            waveOutTone.Pause()
        Else
            waveOutTone.Pause()
        End If
        ButtonKey.BackColor = SystemColors.Control
    End Sub
    ''' <summary>
    ''' Fills the two serial port lists and the three audio device lists, then restores the saved
    ''' choices.
    ''' </summary>
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ports As String() = IO.Ports.SerialPort.GetPortNames()
        ComboBoxKeyComPort.Items.Clear()
        Dim portName As String
        For Each portName In ports
            ComboBoxKeyComPort.Items.Add(portName)
        Next
        Dim ports2 As String() = IO.Ports.SerialPort.GetPortNames()
        ComboBoxKeyComPort2.Items.Clear()
        Dim j As String
        For Each j In ports2
            ComboBoxKeyComPort2.Items.Add(j)
        Next

        'プレイバックデバイス名リストの作成
        Me.ComboBoxOutputDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' Each item is a device capabilities object; DisplayMember makes the list show its
        ' ProductName, while the item's position in the list gives its device number.
        Me.ComboBoxOutputDevice.DisplayMember = "ProductName"
        Me.ComboBoxOutputDevice.BeginUpdate()
        Me.ComboBoxOutputDevice.Items.Clear()
        ' With no devices, the list stays empty and SelectedIndex stays -1.
        If WaveOut.DeviceCount > 0 Then
            For i As Integer = 0 To WaveOut.DeviceCount - 1
                Me.ComboBoxOutputDevice.Items.Add(WaveOut.GetCapabilities(i))
            Next
        End If
        Me.ComboBoxOutputDevice.EndUpdate()
        'レコーディングデバイス名リストの作成
        Me.ComboBoxInputDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxInputDevice.DisplayMember = "ProductName"
        Me.ComboBoxInputDevice.BeginUpdate()
        Me.ComboBoxInputDevice.Items.Clear()
        ' Input devices are listed in WaveInEvent order, so ButtonSoundRecord uses SelectedIndex
        ' directly as the recording DeviceNumber.
        If WaveInEvent.DeviceCount > 0 Then
            For i As Integer = 0 To WaveInEvent.DeviceCount - 1
                Me.ComboBoxInputDevice.Items.Add(WaveInEvent.GetCapabilities(i))
            Next
        End If
        Me.ComboBoxInputDevice.EndUpdate()

        'ジャンパー
        'プレイバックデバイス名リストの作成
        Me.ComboBoxOutputDeviceJumper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOutputDeviceJumper.DisplayMember = "ProductName"
        Me.ComboBoxOutputDeviceJumper.BeginUpdate()
        Me.ComboBoxOutputDeviceJumper.Items.Clear()
        If WaveOut.DeviceCount > 0 Then
            For i As Integer = 0 To WaveOut.DeviceCount - 1
                Me.ComboBoxOutputDeviceJumper.Items.Add(WaveOut.GetCapabilities(i))
            Next
        End If
        Me.ComboBoxOutputDeviceJumper.EndUpdate()
        ' The options are loaded only after the lists are filled, so the saved device names below
        ' can be matched against list items.
        PlLoadOptions()
        ComboBoxOutputDevice.Text = StrOptionSoundOutput
        ComboBoxInputDevice.Text = StrOptionSoundInput
        ComboBoxOutputDeviceJumper.Text = StrOptionSoundOutputMonitor
    End Sub
    ''' <summary>
    ''' Keying is press-and-hold: MouseDown starts the tone and MouseUp or KeyUp stops it, so a
    ''' click itself does nothing.
    ''' </summary>
    Private Sub ButtonKey_Click(sender As Object, e As EventArgs) Handles ButtonKey.Click
    End Sub
    ''' <summary>
    ''' In CTS mode, port 2's RTS line is raised; in DSR mode, its DTR line is raised. The monitor
    ''' player starts before the main one.
    ''' </summary>
    Private Sub ButtonKey_MouseDown(sender As Object, e As MouseEventArgs) Handles ButtonKey.MouseDown
        If CheckBoxKeyComPort2.Checked = True And RadioButtonComCts.Checked = True Then
            SerialPortKey2.RtsEnable = True
        ElseIf CheckBoxKeyComPort2.Checked = True And RadioButtonComDsr.Checked = True Then
            SerialPortKey2.DtrEnable = True
        End If
        If CheckBoxCrossSoundDevice.Checked = True Then
            waveOutToneMonitor.Play()
            waveOutTone.Play()
        Else
            waveOutTone.Play()
        End If
        ButtonKey.BackColor = Color.Blue
    End Sub

    ''' <summary>
    ''' Undoes MouseDown: drops the same port 2 line and pauses the players it started.
    ''' </summary>
    Private Sub ButtonKey_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonKey.MouseUp
        If CheckBoxKeyComPort2.Checked = True And RadioButtonComCts.Checked = True Then
            SerialPortKey2.RtsEnable = False
        ElseIf CheckBoxKeyComPort2.Checked = True And RadioButtonComDsr.Checked = True Then
            SerialPortKey2.DtrEnable = False
        End If
        If CheckBoxCrossSoundDevice.Checked = True Then
            waveOutToneMonitor.Pause()
            waveOutTone.Pause()
        Else
            waveOutTone.Pause()
        End If
        ButtonKey.BackColor = SystemColors.Control
    End Sub
    ''' <summary>
    ''' Only the four periodic types are set here. Noise and sweep types are applied by the next Key
    ''' On, which reads the same text again. Key Off is forced in every case.
    ''' </summary>
    Private Sub ComboBoxKeyToneType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxKeyToneType.SelectedIndexChanged
        Select Case ComboBoxKeyToneType.Text
            Case "Sin（正弦波）"
                sg.Type = SignalGeneratorType.Sin
            Case "Square（矩形波）"
                sg.Type = SignalGeneratorType.Square
            Case "Triangle（三角波）"
                sg.Type = SignalGeneratorType.Triangle
            Case "SawTooth（鋸波）"
                sg.Type = SignalGeneratorType.SawTooth
        End Select
        RadioButtonKeyOff.Checked = True
    End Sub

    ''' <summary>
    ''' Frequency changes reach the generators live, even while a tone is playing. FrequencyEnd is
    ''' kept at half the frequency, matching the sweep set up at Key On. The monitor generator
    ''' follows only while the cross-device box is checked.
    ''' </summary>
    Private Sub NumericUpDownKeyFrequency_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownKeyFrequency.ValueChanged
        sg.Frequency = NumericUpDownKeyFrequency.Value
        sg.FrequencyEnd = NumericUpDownKeyFrequency.Value / 2
        If CheckBoxCrossSoundDevice.Checked = True Then
            sgMonitor.Frequency = NumericUpDownKeyFrequency.Value
            sgMonitor.FrequencyEnd = NumericUpDownKeyFrequency.Value / 2
        End If
    End Sub

    Private Sub ComboBoxInputDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxInputDevice.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' A new device takes effect only when Key On rebuilds the players, so the current ones are
    ''' released first.
    ''' </summary>
    Private Sub ComboBoxOutputDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOutputDevice.SelectedIndexChanged
        RadioButtonKeyOff.Checked = True
    End Sub
    ''' <summary>
    ''' Splits each recorded block into 16-bit samples for ProcessSample, then passes the whole
    ''' block to bw.AddSamples.
    ''' </summary>
    Private Sub waveIn_DataAvailable(sender As Object, e As WaveInEventArgs) Handles waveIn.DataAvailable
        Dim sample As Short
        ' The loop bound includes BytesRecorded itself, and that last index is caught below and
        ' ends the loop, so only whole byte pairs below BytesRecorded are read.
        For index = 0 To e.BytesRecorded Step 2
            If index < e.BytesRecorded Then
                ' Samples are little-endian: for the bytes 0x10 then 0x02, the sample is (2 << 8)
                ' Or 16 = 528.
                sample = (CShort(e.Buffer(index + 1)) << 8) Or e.Buffer(index)
                ProcessSample(sample)
            ElseIf index = e.BytesRecorded Then
                Exit For
            End If
        Next
        bw.AddSamples(e.Buffer, 0, e.BytesRecorded)
    End Sub
    Private Sub waveIn_RecordingStopped(sender As Object, e As StoppedEventArgs) Handles waveIn.RecordingStopped
    End Sub

    ''' <summary>
    ''' Each tick reads the current pin level and sets the output to match. A missed PinChanged is
    ''' therefore corrected on the next tick. A tick while Key On still shows a port message has no
    ''' player yet, and keys nothing.
    ''' </summary>
    Private Sub TimerKeyingComPort_Tick(sender As Object, e As EventArgs) Handles TimerKeyingComPort.Tick
        ' Before Key On has built a player, or after Key Off has released it, a tick does nothing.
        If waveOutTone Is Nothing Then Exit Sub
        ' The four branches are tested in order. The first two apply when port 2 is enabled and
        ' also set its RTS line; the last two apply when it is not. For example, with CTS high and
        ' port 2 off, only the third branch matches, and it plays the tone.
        If RadioButtonComCts.Checked = True Then
            If SerialPortKey.CtsHolding = True And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.RtsEnable = True
                waveOutTone.Play()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.CtsHolding = False And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.RtsEnable = False
                waveOutTone.Stop()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Stop()
                End If
                ButtonKey.BackColor = SystemColors.Control
            ElseIf SerialPortKey.CtsHolding = True Then
                waveOutTone.Play()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.CtsHolding = False Then
                waveOutTone.Stop()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Stop()
                End If
                ButtonKey.BackColor = SystemColors.Control
            End If
        ElseIf RadioButtonComDsr.Checked = True Then
            ' DSR mode follows the same four branches, reading DsrHolding and driving port 2's DTR
            ' line instead.
            If SerialPortKey.DsrHolding = True And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.DtrEnable = True
                waveOutTone.Play()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.DsrHolding = False And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.DtrEnable = False
                waveOutTone.Stop()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Stop()
                End If
                ButtonKey.BackColor = SystemColors.Control
            ElseIf SerialPortKey.DsrHolding = True Then
                waveOutTone.Play()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.DsrHolding = False Then
                waveOutTone.Stop()
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Stop()
                End If
                ButtonKey.BackColor = SystemColors.Control
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switching keying mode forces Key Off; the next Key On then opens or skips port 1 according
    ''' to the new mode.
    ''' </summary>
    Private Sub RadioButtonKeyingButton_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonKeyingButton.CheckedChanged
        RadioButtonKeyOff.Checked = True
    End Sub

    Private Sub RadioButtonKeyingSerial_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonKeyingSerial.CheckedChanged
        RadioButtonKeyOff.Checked = True
    End Sub

    ''' <summary>
    ''' Key Off runs before the jumper list and loopback box change. Checking cross-device also
    ''' turns loopback recording on, and clearing it turns loopback off.
    ''' </summary>
    Private Sub CheckBoxCrossSoundDevice_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxCrossSoundDevice.CheckedChanged
        RadioButtonKeyOff.Checked = True
        If CheckBoxCrossSoundDevice.Checked = False Then
            ComboBoxOutputDeviceJumper.Enabled = False
            CheckBoxSoundLoopback.Checked = False
        ElseIf CheckBoxCrossSoundDevice.Checked = True Then
            ComboBoxOutputDeviceJumper.Enabled = True
            CheckBoxSoundLoopback.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Buttons are set so only Stop can be pressed until PlFinishRecording or the playback timer
    ''' restores them.
    ''' </summary>
    Private Sub ButtonSoundRecord_Click(sender As Object, e As EventArgs) Handles ButtonSoundRecord.Click
        ' Each recording is a new WAV file named from its start time, in the recordings folder.
        IO.Directory.CreateDirectory(outputFilePath)
        StrRecordedDateTimeFileNamePath = IO.Path.Combine(outputFilePath, Format(Now, "yyyyMMdd_HHmmss") & ".wav")
        If CheckBoxSoundLoopback.Checked = False Then
            ' Without loopback, the file is written in the input device's own WaveFormat. The
            ' writer is created before recording starts, so the header format matches the data.
            flwaveIn = New WaveInEvent With {.DeviceNumber = ComboBoxInputDevice.SelectedIndex}
            flwriter = New WaveFileWriter(StrRecordedDateTimeFileNamePath, flwaveIn.WaveFormat)
            flwaveIn.StartRecording()
        ElseIf CheckBoxSoundLoopback.Checked = True Then
            lpwaveIn = New WaveIn With {.DeviceNumber = ComboBoxInputDevice.SelectedIndex}
            ' Loopback records in 1 channel (Mono) or 2 (Stereo) at the device's default rate.
            lpwaveIn.WaveFormat = New WaveFormat(lpwaveIn.WaveFormat.SampleRate, If(RadioButtonSoundLoopbackStereo.Checked, 2, 1))
            lpwriter = New WaveFileWriter(StrRecordedDateTimeFileNamePath, lpwaveIn.WaveFormat)
            lpwaveIn.StartRecording()
        End If
        ButtonSoundRecord.Enabled = False
        ButtonSoundPlay.Enabled = False
        ButtonSoundStop.Enabled = True
    End Sub

    ''' <summary>
    ''' Ends the recording, whose RecordingStopped handler then finishes the file, or the playback,
    ''' which TimerSoundPlayBack then releases.
    ''' </summary>
    Private Sub ButtonSoundStop_Click(sender As Object, e As EventArgs) Handles ButtonSoundStop.Click
        ' Stop is disabled first so a second press cannot repeat the calls. Each Nothing test lets
        ' one button end whichever of the three activities is running.
        ButtonSoundStop.Enabled = False
        If flwaveIn IsNot Nothing Then flwaveIn.StopRecording()
        If lpwaveIn IsNot Nothing Then lpwaveIn.StopRecording()
        If flwaveOutPlay IsNot Nothing Then flwaveOutPlay.Stop()
    End Sub

    ''' <summary>
    ''' Runs once capture has stopped: completes the WAV file, releases the device and puts the
    ''' buttons back.
    ''' </summary>
    Private Sub PlFinishRecording()
        ' Writers are disposed before the capture devices; disposing a WaveFileWriter writes the
        ' final sizes into the WAV header. The fields are then set to Nothing so ButtonSoundStop's
        ' tests skip them afterwards.
        If flwriter IsNot Nothing Then flwriter.Dispose()
        If lpwriter IsNot Nothing Then lpwriter.Dispose()
        If flwaveIn IsNot Nothing Then flwaveIn.Dispose()
        If lpwaveIn IsNot Nothing Then lpwaveIn.Dispose()
        flwriter = Nothing
        lpwriter = Nothing
        flwaveIn = Nothing
        lpwaveIn = Nothing
        ButtonSoundRecord.Enabled = True
        ButtonSoundPlay.Enabled = True
        ButtonSoundStop.Enabled = False
    End Sub

    Private Sub ButtonSoundPlay_Click(sender As Object, e As EventArgs) Handles ButtonSoundPlay.Click
        ' Plays the most recent recording named by StrRecordedDateTimeFileNamePath on the main
        ' output device.
        flreader = New AudioFileReader(StrRecordedDateTimeFileNamePath)
        flwaveOutPlay = New WaveOut With {.DeviceNumber = ComboBoxOutputDevice.SelectedIndex}
        flwaveOutPlay.Init(flreader)
        flwaveOutPlay.Play()
        ' The timer polls for the end of playback, because this code attaches no handler for the
        ' player's own stop event.
        TimerSoundPlayBack.Enabled = True
        ButtonSoundRecord.Enabled = False
        ButtonSoundPlay.Enabled = False
        ButtonSoundStop.Enabled = True
    End Sub

    Private Sub TimerSoundPlayBack_Tick(sender As Object, e As EventArgs) Handles TimerSoundPlayBack.Tick
        ' Once the playback has ended, or Stop has ended it, the player and the file are released.
        If flwaveOutPlay.PlaybackState = PlaybackState.Stopped Then
            TimerSoundPlayBack.Enabled = False
            flwaveOutPlay.Dispose()
            flreader.Dispose()
            flwaveOutPlay = Nothing
            flreader = Nothing
            ButtonSoundRecord.Enabled = True
            ButtonSoundPlay.Enabled = True
            ButtonSoundStop.Enabled = False
        End If
    End Sub

    Private Sub ButtonOpenRecordedList_Click(sender As Object, e As EventArgs) Handles ButtonOpenRecordedList.Click
        ' The recordings folder is handed to the shell as a file URL, as the manual's URL is.
        IO.Directory.CreateDirectory(outputFilePath)
        System.Diagnostics.Process.Start(New Uri(outputFilePath).AbsoluteUri)
    End Sub

    ''' <summary>
    ''' Puts a chosen tone set's stored tone into the controls, as PlLoadOptions does for the
    ''' remembered set. A set that was never stored has frequency 0 and leaves the tone as it is.
    ''' </summary>
    Private Sub PlRecallToneSet(StrToneType As String, DecToneFreequency As Decimal, StrToneGain As String)
        If DecToneFreequency = 0 Then Exit Sub
        ' Setting SelectedItem raises ComboBoxKeyToneType_SelectedIndexChanged, which forces Key
        ' Off. Setting Value then raises the frequency handler, which updates the generators. The
        ' value must lie within the control's Minimum and Maximum.
        ComboBoxKeyToneType.SelectedItem = StrToneType
        NumericUpDownKeyFrequency.Value = DecToneFreequency
        ' The gain string is converted to the track bar's Integer value. Setting Value in code
        ' does not raise Scroll, so the new gain reaches sg at the next Key On.
        TrackBarToneGain.Value = StrToneGain
    End Sub

    ''' <summary>
    ''' Each tone-set button acts only when it becomes checked, because the button being cleared
    ''' raises the same event.
    ''' </summary>
    Private Sub RadioButtonToneSetMain_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonToneSetMain.CheckedChanged
        If RadioButtonToneSetMain.Checked = True Then PlRecallToneSet(StrOptionToneTypeMain, StrOptionToneFreequencyMain, StrOptionToneGainMain)
    End Sub

    Private Sub RadioButtonToneSet1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonToneSet1.CheckedChanged
        If RadioButtonToneSet1.Checked = True Then PlRecallToneSet(StrOptionToneTypeSet1, StrOptionToneFreequencySet1, StrOptionToneGainSet1)
    End Sub

    Private Sub RadioButtonToneSet2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonToneSet2.CheckedChanged
        If RadioButtonToneSet2.Checked = True Then PlRecallToneSet(StrOptionToneTypeSet2, StrOptionToneFreequencySet2, StrOptionToneGainSet2)
    End Sub

    Private Sub RadioButtonToneSet3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonToneSet3.CheckedChanged
        If RadioButtonToneSet3.Checked = True Then PlRecallToneSet(StrOptionToneTypeSet3, StrOptionToneFreequencySet3, StrOptionToneGainSet3)
    End Sub

    Private Sub RadioButtonToneSet4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonToneSet4.CheckedChanged
        If RadioButtonToneSet4.Checked = True Then PlRecallToneSet(StrOptionToneTypeSet4, StrOptionToneFreequencySet4, StrOptionToneGainSet4)
    End Sub

    Private Sub RadioButtonToneSet5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonToneSet5.CheckedChanged
        If RadioButtonToneSet5.Checked = True Then PlRecallToneSet(StrOptionToneTypeSet5, StrOptionToneFreequencySet5, StrOptionToneGainSet5)
    End Sub

    ''' <summary>
    ''' Opens the chat site in Chrome driven by Selenium, and starts the auto-join. While the browser
    ''' runs, a later click goes back to the site in it instead of opening another.
    ''' </summary>
    Private Sub ButtonGoDitDahChat_Click(sender As Object, e As EventArgs) Handles ButtonGoDitDahChat.Click
        ' BlExecSelenium makes sure only one ChromeDriver is created for the life of the form.
        If BlExecSelenium = False Then
            WebDriver = New OpenQA.Selenium.Chrome.ChromeDriver()
            BlExecSelenium = True
        End If
        ' A site that cannot be reached leaves the browser on its error page.
        Try
            WebDriver.Navigate().GoToUrl(DITDAHCHAT_URL)
        Catch ex As OpenQA.Selenium.WebDriverException
        End Try
        ' The auto-join timer is started only after navigation returns, so the name is typed after
        ' the page has loaded or failed to load.
        TimerAutoJoinMessage.Enabled = True
    End Sub

    Private Sub TimerAutoJoinMessage_Tick(sender As Object, e As EventArgs) Handles TimerAutoJoinMessage.Tick
        ' The chosen name is typed once into the page's focused field and sent with Enter.
        TimerAutoJoinMessage.Enabled = False
        ' "USER" and "SUB" come from the two name radio buttons. Any other value types nothing.
        If StrOptionSelectUserName = "USER" Then
            WebDriver.SwitchTo().ActiveElement().SendKeys(TextBoxUserName.Text & OpenQA.Selenium.Keys.Enter)
        ElseIf StrOptionSelectUserName = "SUB" Then
            WebDriver.SwitchTo().ActiveElement().SendKeys(TextBoxSubName.Text & OpenQA.Selenium.Keys.Enter)
        End If
    End Sub

    ''' <summary>
    ''' Only the newly checked button writes the choice, so the event from the cleared button cannot
    ''' overwrite it.
    ''' </summary>
    Private Sub RadioButtonUserName_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonUserName.CheckedChanged
        If RadioButtonUserName.Checked = True Then StrOptionSelectUserName = "USER"
    End Sub

    Private Sub RadioButtonSubName_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSubName.CheckedChanged
        If RadioButtonSubName.Checked = True Then StrOptionSelectUserName = "SUB"
    End Sub

    ''' <summary>
    ''' Key Off is forced before the port 2 list is enabled or disabled, so port 2 is opened or
    ''' skipped by the next Key On.
    ''' </summary>
    Private Sub CheckBoxKeyComPort2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxKeyComPort2.CheckedChanged
        RadioButtonKeyOff.Checked = True
        If CheckBoxKeyComPort2.Checked = False Then
            ComboBoxKeyComPort2.Enabled = False
        ElseIf CheckBoxKeyComPort2.Checked = True Then
            ComboBoxKeyComPort2.Enabled = True
        End If
    End Sub

    Private Sub TimerCheckBoxKeyComPort2_Tick(sender As Object, e As EventArgs) Handles TimerCheckBoxKeyComPort2.Tick
        ' Started by PlLoadOptions for a saved ENABLE_COM_PORT2=1; it checks the box once.
        TimerCheckBoxKeyComPort2.Enabled = False
        CheckBoxKeyComPort2.Checked = True
    End Sub

    ''' <summary>
    ''' One handler serves both port lists; the clicked list is taken from sender.
    ''' </summary>
    Private Sub ComboBoxKeyComPort_Click(sender As Object, e As EventArgs) Handles ComboBoxKeyComPort.Click, ComboBoxKeyComPort2.Click
        ' The clicked list reads the port names again, as at load, and keeps the chosen one.
        Dim portList As ComboBox = CType(sender, ComboBox)
        Dim portName As String = portList.Text
        portList.Items.Clear()
        ' The saved text is put back after the list is reloaded, so a port that still exists stays
        ' chosen.
        portList.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        portList.Text = portName
    End Sub

    Private Sub ComboBoxOutputDeviceJumper_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOutputDeviceJumper.SelectedIndexChanged
        RadioButtonKeyOff.Checked = True
    End Sub

    ''' <summary>
    ''' Gain changes while dragging reach the generators live; a value of 7 gives 0.7. The monitor
    ''' generator follows only while the cross-device box is checked.
    ''' </summary>
    Private Sub TrackBarToneGain_Scroll(sender As Object, e As EventArgs) Handles TrackBarToneGain.Scroll
        sg.Gain = TrackBarToneGain.Value * 0.1
        If (CheckBoxCrossSoundDevice.Checked = True) Then
            sgMonitor.Gain = TrackBarToneGain.Value * 0.1
        End If
    End Sub

    ''' <summary>
    ''' In CTS mode the CTS level keys the tone, and in DSR mode the DSR level does. In both modes
    ''' the level is copied to port 2 when it is enabled. The port raises this on a thread of its
    ''' own, so the form's thread runs it, where a Key Off that came first has left no player.
    ''' </summary>
    Private Sub SerialPortKey_PinChanged(sender As Object, e As IO.Ports.SerialPinChangedEventArgs) Handles SerialPortKey.PinChanged
        If InvokeRequired = True Then
            ' BeginInvoke queues the same handler on the form's thread and returns at once, so the
            ' port's thread is not held. The queued call runs with InvokeRequired False.
            BeginInvoke(New IO.Ports.SerialPinChangedEventHandler(AddressOf SerialPortKey_PinChanged), sender, e)
            Exit Sub
        End If
        If waveOutTone Is Nothing Then Exit Sub
        If RadioButtonComCts.Checked = True Then
            ' The branches are tested in the same order as in the keying timer, but the key is
            ' released with Pause here, whereas the timer uses Stop.
            If SerialPortKey.CtsHolding = True And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.RtsEnable = True
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                    waveOutTone.Play()
                Else
                    waveOutTone.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.CtsHolding = False And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.RtsEnable = False
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Pause()
                    waveOutTone.Pause()
                Else
                    waveOutTone.Pause()
                End If
                ButtonKey.BackColor = SystemColors.Control
            ElseIf SerialPortKey.CtsHolding = True Then
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                    waveOutTone.Play()
                Else
                    waveOutTone.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.CtsHolding = False Then
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Pause()
                    waveOutTone.Pause()
                Else
                    waveOutTone.Pause()
                End If
                ButtonKey.BackColor = SystemColors.Control
            End If
        ElseIf RadioButtonComDsr.Checked = True Then
            ' DSR mode reads DsrHolding and drives port 2's DTR line, with the same four branches.
            If SerialPortKey.DsrHolding = True And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.DtrEnable = True
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                    waveOutTone.Play()
                Else
                    waveOutTone.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.DsrHolding = False And CheckBoxKeyComPort2.Checked = True Then
                SerialPortKey2.DtrEnable = False
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Pause()
                    waveOutTone.Pause()
                Else
                    waveOutTone.Pause()
                End If
                ButtonKey.BackColor = SystemColors.Control
            ElseIf SerialPortKey.DsrHolding = True Then
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Play()
                    waveOutTone.Play()
                Else
                    waveOutTone.Play()
                End If
                ButtonKey.BackColor = Color.Blue
            ElseIf SerialPortKey.DsrHolding = False Then
                If CheckBoxCrossSoundDevice.Checked = True Then
                    waveOutToneMonitor.Pause()
                    waveOutTone.Pause()
                Else
                    waveOutTone.Pause()
                End If
                ButtonKey.BackColor = SystemColors.Control
            End If
        End If
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling keeps the form open after the options are saved; TimerFileSaved_Tick disposes
        ' the form after it has shown DialogFileSaved.
        e.Cancel = True
        PlSaveOptions()
    End Sub

    Private Sub Ton2OscillatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Ton2OscillatorToolStripMenuItem.Click
        ' The about dialog is modal, so the main form waits until it is closed.
        DialogAbout.ShowDialog()
    End Sub

    Private Sub EndXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndXToolStripMenuItem.Click
        ' The menu item saves the options but does not close or dispose the form here.
        PlSaveOptions()
    End Sub

    Private Sub FormMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' DialogFileSaved is shown modelessly by TimerFileSaved_Tick, so it is disposed when the
        ' main form closes.
        DialogFileSaved.Dispose()
    End Sub

    Private Sub TimerFileSaved_Tick(sender As Object, e As EventArgs) Handles TimerFileSaved.Tick
        If _dialogShown = False Then
            ' The dialog is centred over the form. For example, a form at Left 100 and Width 800
            ' with a dialog 300 wide gives Left = 100 + (800 - 300) / 2 = 350.
            DialogFileSaved.Left = CType(Me.Left + (Me.Width - DialogFileSaved.Width) / 2, Integer)
            DialogFileSaved.Top = CType(Me.Top + (Me.Height - DialogFileSaved.Height) / 2, Integer)
            DialogFileSaved.Show()
            _dialogShown = True
            ' The first tick shows the dialog and sets the interval to 1000 ms. The second tick,
            ' about a second later, takes the other branch and disposes the form.
            TimerFileSaved.Interval = 1000
        ElseIf _dialogShown = True Then
            Me.Dispose()
            _dialogShown = False
            TimerFileSaved.Enabled = False
        End If
    End Sub

    Private Sub OnlineManualMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnlineManualMToolStripMenuItem.Click
        ' The manual's URL is opened by the shell's default handler for that URL.
        System.Diagnostics.Process.Start(ONLINE_MANUAL_URL)
    End Sub


End Class
