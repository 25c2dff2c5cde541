' Saves the form's options to a plain text file under the startup folder, reads them back into the
' form, and keys the second serial port and the tone outputs when the key button gets a key press.
' PlSaveOptions copies control states into the shared StrOption variables and writes one
' "KEY=value" line per option index. PlLoadOptions reads the file back line by line, fills the
' same variables and pushes them into the controls. Both methods use the OPTION_* index constants
' and OPTIONS_MAX, so a line's position in the file, not its key text, decides which option it
' sets. Saved device and port names are selected on load only when they match items already in the
' combo boxes, so the lists have to be filled before loading.
Imports NAudio.Wave
Imports System.IO
Imports System.IO.Ports
Imports NAudio.Wave.SampleProviders

Partial Public Class FormMain
    Inherits Form

#Region "Declare Option Variables"

#End Region

    ''' <summary>
    ''' Reads the options file and sets each StrOption variable and its control from the line at
    ''' that option's position. Nothing is returned; a short, empty or missing file leaves the
    ''' untouched options and controls as they were.
    ''' </summary>
    Public Sub PlLoadOptions()

        '// LOAD FROM SAVED FILE //
        Dim StrContents() As String
        ' A missing file is not treated as an error. An empty file is created and the method
        ' returns at once, so the next save finds a file to delete instead of showing a message.
        ' Other IO exceptions are not caught here.
        Try
            StrContents = File.ReadAllLines(Application.StartupPath & StrSaveMainOptionsPath)
        Catch ex As FileNotFoundException
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & StrSaveMainOptionsPath, "", False)
            Exit Sub
        End Try
        ' StrLine has OPTIONS_MAX + 1 slots and is filled from 1 upward, leaving slot 0 empty so
        ' that Index lines up with the OPTION_* constants.
        Dim StrLine(OPTIONS_MAX) As String
        Dim Index As Integer = 1
        ' An empty file runs no iterations, so every option keeps its current value.
        For Each Strings In StrContents
            StrLine(Index) = Strings
            ' InStr is 1-based and returns 0 when there is no "=". For "COM_PORT=COM3" it gives 9,
            ' and Mid from 10 yields "COM3". A line with no "=" gives 0, so Mid starts at 1 and
            ' keeps the whole line. Only the first "=" splits, so "USER_NAME=a=b" yields "a=b".
            Dim CheckChar As Integer = InStr(StrLine(Index), "=")
            StrLine(Index) = Mid(StrLine(Index), CheckChar + 1)
            ' The key text before "=" is never checked. The value goes to whichever option owns
            ' this line's position, so a reordered file or one with lines removed shifts values
            ' onto the wrong options.
            Select Case Index
                'setting from the save file
                Case OPTION_SOUND_OUTPUT
                    ' The variable keeps the saved text even when the combo box has no matching
                    ' entry. In that case the box's selection stays where it was.
                    StrOptionSoundOutput = StrLine(Index)
                    'view and chosen on listbox and combobox
                    ComboBoxOutputDevice.SelectedItem = StrOptionSoundOutput
                Case OPTION_SOUND_INPUT
                    StrOptionSoundInput = StrLine(Index)
                    'view and chosen on listbox and combobox
                    ComboBoxInputDevice.SelectedItem = StrOptionSoundInput
                Case OPTION_SOUND_MONITOR_ON
                    StrOptionSoundMonitorOn = StrLine(Index)
                    ' Only "0" and "1" change the check box. Any other text is still stored in the
                    ' variable but leaves the control as it was, and the other flag and
                    ' radio-button blocks below work the same way.
                    Select Case StrOptionSoundMonitorOn
                        Case "0"
                            CheckBoxCrossSoundDevice.Checked = False
                        Case "1"
                            CheckBoxCrossSoundDevice.Checked = True
                    End Select
                Case OPTION_SOUND_OUTPUT_MONITOR
                    StrOptionSoundOutputMonitor = StrLine(Index)
                    'view and chosen on listbox and combobox
                    ComboBoxOutputDeviceJumper.SelectedItem = StrOptionSoundOutputMonitor
                Case OPTION_COM_PORT
                    StrOptionComPort = StrLine(Index)
                    'view and chosen on listbox and combobox
                    ComboBoxKeyComPort.SelectedItem = StrOptionComPort
                Case OPTION_CTS_OR_DSR
                    StrOptionCtsOrDsr = StrLine(Index)
                    Select Case StrOptionCtsOrDsr
                        Case "CTS"
                            RadioButtonComCts.Checked = True
                        Case "DSR"
                            RadioButtonComDsr.Checked = True
                    End Select
                Case OPTION_KEYING_TYPE
                    StrOptionKeyingType = StrLine(Index)
                    Select Case StrOptionKeyingType
                        Case "BUTTON"
                            RadioButtonKeyingButton.Checked = True
                        Case "SERIAL"
                            RadioButtonKeyingSerial.Checked = True
                    End Select
                Case OPTION_SOUND_LOOPBACK
                    StrOptionSoundLoopback = StrLine(Index)
                    Select Case StrOptionSoundLoopback
                        Case "0"
                            CheckBoxSoundLoopback.Checked = False
                        Case "1"
                            CheckBoxSoundLoopback.Checked = True
                    End Select
                Case OPTION_SOUND_LOOPBACK_ST_OR_MONO
                    StrOptionSoundLoopbackStOrMono = StrLine(Index)
                    Select Case StrOptionSoundLoopbackStOrMono
                        Case "MONO"
                            RadioButtonSoundLoopbackMono.Checked = True
                        Case "STEREO"
                            RadioButtonSoundLoopbackStereo.Checked = True
                    End Select
                ' Type, frequency and gain for each slot only go into variables here. They reach
                ' the shared tone controls only through the TONE_SET_MEMORY line.
                Case OPTION_TONE_SETMAIN_TYPE
                    StrOptionToneTypeMain = StrLine(Index)
                Case OPTION_TONE_SETMAIN_FREEQUENCY
                    ' Convert.ToDecimal parses with the current culture. An empty or non-numeric
                    ' value throws, the exception is not caught in this method, and the lines
                    ' after it are not read.
                    StrOptionToneFreequencyMain = Convert.ToDecimal(StrLine(Index))
                Case OPTION_TONE_SETMAIN_GAIN
                    StrOptionToneGainMain = StrLine(Index)
                Case OPTION_TONE_SET1_NAME
                    StrOptionToneSet1Name = StrLine(Index)
                    ' Names go straight into their own text boxes because each set has a name box
                    ' of its own, while all sets share one type combo, one frequency box and one
                    ' gain slider.
                    TextBoxToneSet1.Text = StrOptionToneSet1Name
                Case OPTION_TONE_SET1_TYPE
                    StrOptionToneTypeSet1 = StrLine(Index)
                Case OPTION_TONE_SET1_FREEQUENCY
                    StrOptionToneFreequencySet1 = Convert.ToDecimal(StrLine(Index))
                Case OPTION_TONE_SET1_GAIN
                    StrOptionToneGainSet1 = StrLine(Index)
                Case OPTION_TONE_SET2_NAME
                    StrOptionToneSet2Name = StrLine(Index)
                    TextBoxToneSet2.Text = StrOptionToneSet2Name
                Case OPTION_TONE_SET2_TYPE
                    StrOptionToneTypeSet2 = StrLine(Index)
                Case OPTION_TONE_SET2_FREEQUENCY
                    StrOptionToneFreequencySet2 = Convert.ToDecimal(StrLine(Index))
                Case OPTION_TONE_SET2_GAIN
                    StrOptionToneGainSet2 = StrLine(Index)
                Case OPTION_TONE_SET3_NAME
                    StrOptionToneSet3Name = StrLine(Index)
                    TextBoxToneSet3.Text = StrOptionToneSet3Name
                Case OPTION_TONE_SET3_TYPE
                    StrOptionToneTypeSet3 = StrLine(Index)
                Case OPTION_TONE_SET3_FREEQUENCY
                    StrOptionToneFreequencySet3 = Convert.ToDecimal(StrLine(Index))
                Case OPTION_TONE_SET3_GAIN
                    StrOptionToneGainSet3 = StrLine(Index)
                Case OPTION_TONE_SET4_NAME
                    StrOptionToneSet4Name = StrLine(Index)
                    TextBoxToneSet4.Text = StrOptionToneSet4Name
                Case OPTION_TONE_SET4_TYPE
                    StrOptionToneTypeSet4 = StrLine(Index)
                Case OPTION_TONE_SET4_FREEQUENCY
                    StrOptionToneFreequencySet4 = Convert.ToDecimal(StrLine(Index))
                Case OPTION_TONE_SET4_GAIN
                    StrOptionToneGainSet4 = StrLine(Index)
                Case OPTION_TONE_SET5_NAME
                    StrOptionToneSet5Name = StrLine(Index)
                    TextBoxToneSet5.Text = StrOptionToneSet5Name
                Case OPTION_TONE_SET5_TYPE
                    StrOptionToneTypeSet5 = StrLine(Index)
                Case OPTION_TONE_SET5_FREEQUENCY
                    StrOptionToneFreequencySet5 = Convert.ToDecimal(StrLine(Index))
                Case OPTION_TONE_SET5_GAIN
                    StrOptionToneGainSet5 = StrLine(Index)
                Case OPTION_TONE_SET_MEMORY
                    StrOptionToneSetMemory = StrLine(Index)
                    ' The chosen slot is copied into the shared controls from the variables as
                    ' they stand when this line is reached. The slot's type, frequency and gain
                    ' lines must therefore sit at lower positions in the file to show. The gain
                    ' text is converted to an integer for the TrackBar, and a value outside the
                    ' range of the slider or the NumericUpDown throws.
                    Select Case StrOptionToneSetMemory
                        Case "MAIN"
                            RadioButtonToneSetMain.Checked = True
                            ComboBoxKeyToneType.SelectedItem = StrOptionToneTypeMain
                            NumericUpDownKeyFrequency.Value = StrOptionToneFreequencyMain
                            TrackBarToneGain.Value = StrOptionToneGainMain
                        Case "SET1"
                            RadioButtonToneSet1.Checked = True
                            ComboBoxKeyToneType.SelectedItem = StrOptionToneTypeSet1
                            NumericUpDownKeyFrequency.Value = StrOptionToneFreequencySet1
                            TrackBarToneGain.Value = StrOptionToneGainSet1
                        Case "SET2"
                            RadioButtonToneSet2.Checked = True
                            ComboBoxKeyToneType.SelectedItem = StrOptionToneTypeSet2
                            NumericUpDownKeyFrequency.Value = StrOptionToneFreequencySet2
                            TrackBarToneGain.Value = StrOptionToneGainSet2
                        Case "SET3"
                            RadioButtonToneSet3.Checked = True
                            ComboBoxKeyToneType.SelectedItem = StrOptionToneTypeSet3
                            NumericUpDownKeyFrequency.Value = StrOptionToneFreequencySet3
                            TrackBarToneGain.Value = StrOptionToneGainSet3
                        Case "SET4"
                            RadioButtonToneSet4.Checked = True
                            ComboBoxKeyToneType.SelectedItem = StrOptionToneTypeSet4
                            NumericUpDownKeyFrequency.Value = StrOptionToneFreequencySet4
                            TrackBarToneGain.Value = StrOptionToneGainSet4
                        Case "SET5"
                            RadioButtonToneSet5.Checked = True
                            ComboBoxKeyToneType.SelectedItem = StrOptionToneTypeSet5
                            NumericUpDownKeyFrequency.Value = StrOptionToneFreequencySet5
                            TrackBarToneGain.Value = StrOptionToneGainSet5
                    End Select
                Case OPTION_ENABLE_COM_PORT2
                    StrOptionEnableComPort2 = StrLine(Index)
                    Select Case StrOptionEnableComPort2
                        Case "0"
                            CheckBoxKeyComPort2.Checked = False
                        Case "1"
                            ' For "1" the check box is not ticked here. TimerCheckBoxKeyComPort2
                            ' is enabled instead and left to act later.
                            TimerCheckBoxKeyComPort2.Enabled = True
                    End Select
                Case OPTION_COM_PORT2
                    StrOptionComPort2 = StrLine(Index)
                    'view and chosen on listbox and combobox
                    ComboBoxKeyComPort2.SelectedItem = StrOptionComPort2
                Case OPTION_USER_NAME
                    StrOptionUserName = StrLine(Index)
                    TextBoxUserName.Text = StrOptionUserName
                Case OPTION_SUB_NAME
                    StrOptionSubName = StrLine(Index)
                    TextBoxSubName.Text = StrOptionSubName
                Case OPTION_SELECT_USER_NAME
                    StrOptionSelectUserName = StrLine(Index)
                    Select Case StrOptionSelectUserName
                        Case "USER"
                            RadioButtonUserName.Checked = True
                        Case "SUB"
                            RadioButtonSubName.Checked = True
                    End Select
            End Select
            Index += 1
            ' Stopping at OPTIONS_MAX + 1 keeps Index inside StrLine. Lines after the last option
            ' are therefore ignored.
            If Index = OPTIONS_MAX + 1 Then
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites the options file from the current control states, in the index order that
    ''' PlLoadOptions reads back. Every StrOption variable is refreshed before writing, so code that
    ''' reads them afterwards sees the saved values.
    ''' </summary>
    Public Sub PlSaveOptions()

        '// SAVE AS TEXT FILE //
        Dim ListItem(OPTIONS_MAX) As String
        Dim IndexList As Integer

        '// SAVE OPTIONS //
        'get user parameters
        'SOUND DEVICES
        StrOptionSoundOutput = ComboBoxOutputDevice.Text
        ' Combo box Text is saved rather than SelectedItem, so text typed into a box is written
        ' even when it is not in the list. On load such text selects nothing.
        StrOptionSoundInput = ComboBoxInputDevice.Text
        ' Each check box test covers both states, so these flags are always "0" or "1". The
        ' radio-button pairs below have no fallback: if neither button is checked, the variable
        ' keeps its earlier value and is written unchanged.
        If CheckBoxCrossSoundDevice.Checked = True Then
            StrOptionSoundMonitorOn = "1"
        ElseIf CheckBoxCrossSoundDevice.Checked = False Then
            StrOptionSoundMonitorOn = "0"
        End If
        StrOptionSoundOutputMonitor = ComboBoxOutputDeviceJumper.Text
        'KEYING
        StrOptionComPort = ComboBoxKeyComPort.Text
        If RadioButtonComCts.Checked = True Then
            StrOptionCtsOrDsr = "CTS"
        ElseIf RadioButtonComDsr.Checked = True Then
            StrOptionCtsOrDsr = "DSR"
        End If
        If RadioButtonKeyingButton.Checked = True Then
            StrOptionKeyingType = "BUTTON"
        ElseIf RadioButtonKeyingSerial.Checked = True Then
            StrOptionKeyingType = "SERIAL"
        End If
        If CheckBoxSoundLoopback.Checked = True Then
            StrOptionSoundLoopback = "1"
        ElseIf CheckBoxSoundLoopback.Checked = False Then
            StrOptionSoundLoopback = "0"
        End If
        If RadioButtonSoundLoopbackMono.Checked = True Then
            StrOptionSoundLoopbackStOrMono = "MONO"
        ElseIf RadioButtonSoundLoopbackStereo.Checked = True Then
            StrOptionSoundLoopbackStOrMono = "STEREO"
        End If
        ' Every set's name is taken from its own box, chosen or not. Only the slot whose radio
        ' button is checked has its tone refreshed from the controls. The other slots keep
        ' whatever PlLoadOptions or an earlier save put in them.
        StrOptionToneSet1Name = TextBoxToneSet1.Text
        StrOptionToneSet2Name = TextBoxToneSet2.Text
        StrOptionToneSet3Name = TextBoxToneSet3.Text
        StrOptionToneSet4Name = TextBoxToneSet4.Text
        StrOptionToneSet5Name = TextBoxToneSet5.Text
        ' If none of the six tone radio buttons is checked, no slot is refreshed from the
        ' controls.
        If RadioButtonToneSetMain.Checked = True Then
            StrOptionToneTypeMain = ComboBoxKeyToneType.Text
            ' The & in the write loop turns the decimal frequency into text in the current
            ' culture, which is the same culture Convert.ToDecimal reads it back with on load.
            StrOptionToneFreequencyMain = NumericUpDownKeyFrequency.Value
            StrOptionToneGainMain = TrackBarToneGain.Value
        ElseIf RadioButtonToneSet1.Checked = True Then
            StrOptionToneTypeSet1 = ComboBoxKeyToneType.Text
            StrOptionToneFreequencySet1 = NumericUpDownKeyFrequency.Value
            StrOptionToneGainSet1 = TrackBarToneGain.Value
        ElseIf RadioButtonToneSet2.Checked = True Then
            StrOptionToneTypeSet2 = ComboBoxKeyToneType.Text
            StrOptionToneFreequencySet2 = NumericUpDownKeyFrequency.Value
            StrOptionToneGainSet2 = TrackBarToneGain.Value
        ElseIf RadioButtonToneSet3.Checked = True Then
            StrOptionToneTypeSet3 = ComboBoxKeyToneType.Text
            StrOptionToneFreequencySet3 = NumericUpDownKeyFrequency.Value
            StrOptionToneGainSet3 = TrackBarToneGain.Value
        ElseIf RadioButtonToneSet4.Checked = True Then
            StrOptionToneTypeSet4 = ComboBoxKeyToneType.Text
            StrOptionToneFreequencySet4 = NumericUpDownKeyFrequency.Value
            StrOptionToneGainSet4 = TrackBarToneGain.Value
        ElseIf RadioButtonToneSet5.Checked = True Then
            StrOptionToneTypeSet5 = ComboBoxKeyToneType.Text
            StrOptionToneFreequencySet5 = NumericUpDownKeyFrequency.Value
            StrOptionToneGainSet5 = TrackBarToneGain.Value
        End If
        ' The slot label lets PlLoadOptions check the matching radio button and reload that slot
        ' into the shared controls.
        If RadioButtonToneSetMain.Checked = True Then
            StrOptionToneSetMemory = "MAIN"
        ElseIf RadioButtonToneSet1.Checked = True Then
            StrOptionToneSetMemory = "SET1"
        ElseIf RadioButtonToneSet2.Checked = True Then
            StrOptionToneSetMemory = "SET2"
        ElseIf RadioButtonToneSet3.Checked = True Then
            StrOptionToneSetMemory = "SET3"
        ElseIf RadioButtonToneSet4.Checked = True Then
            StrOptionToneSetMemory = "SET4"
        ElseIf RadioButtonToneSet5.Checked = True Then
            StrOptionToneSetMemory = "SET5"
        End If
        If CheckBoxKeyComPort2.Checked = True Then
            StrOptionEnableComPort2 = "1"
        ElseIf CheckBoxKeyComPort2.Checked = False Then
            StrOptionEnableComPort2 = "0"
        End If
        ' As with the first port, the text shown in the box is saved whether or not it is a listed
        ' port.
        StrOptionComPort2 = ComboBoxKeyComPort2.Text
        StrOptionUserName = TextBoxUserName.Text
        StrOptionSubName = TextBoxSubName.Text
        ' If neither name radio button is checked, the previous selection is written again.
        If RadioButtonUserName.Checked = True Then
            StrOptionSelectUserName = "USER"
        ElseIf RadioButtonSubName.Checked = True Then
            StrOptionSelectUserName = "SUB"
        End If

        '// SAVE TO THE MAIN OPTIONS FILE //
        'remove existing file
        Try
            ' The file is deleted first because every write below appends. Without the delete, the
            ' new lines would follow the old ones, and a later load would read only the first
            ' OPTIONS_MAX lines, which hold the old values. A failed delete, a missing file
            ' included, only shows a message, and the writes still go ahead.
            My.Computer.FileSystem.DeleteFile(Application.StartupPath & StrSaveMainOptionsPath)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'save to the new file
        For IndexList = 1 To OPTIONS_MAX
            ' Each index gets its "KEY=value" text. An index with no matching constant leaves its
            ' slot as Nothing, so only a line break is written, and every later line stays at the
            ' position PlLoadOptions expects.
            Select Case IndexList
                Case OPTION_SOUND_OUTPUT
                    ListItem(IndexList) = "SND_OUTPUT=" & StrOptionSoundOutput
                Case OPTION_SOUND_INPUT
                    ListItem(IndexList) = "SND_INPUT=" & StrOptionSoundInput
                Case OPTION_SOUND_MONITOR_ON
                    ListItem(IndexList) = "SND_MONITOR_ON=" & StrOptionSoundMonitorOn
                Case OPTION_SOUND_OUTPUT_MONITOR
                    ListItem(IndexList) = "SND_OUTPUT_MONITOR=" & StrOptionSoundOutputMonitor
                Case OPTION_COM_PORT
                    ListItem(IndexList) = "COM_PORT=" & StrOptionComPort
                Case OPTION_CTS_OR_DSR
                    ListItem(IndexList) = "CTS_OR_DSR=" & StrOptionCtsOrDsr
                Case OPTION_KEYING_TYPE
                    ListItem(IndexList) = "KEYING_TYPE=" & StrOptionKeyingType
                Case OPTION_SOUND_LOOPBACK
                    ListItem(IndexList) = "SND_LOOPBACK=" & StrOptionSoundLoopback
                Case OPTION_SOUND_LOOPBACK_ST_OR_MONO
                    ListItem(IndexList) = "SND_LOOPBACK_ST_OR_MONO=" & StrOptionSoundLoopbackStOrMono
                Case OPTION_TONE_SETMAIN_TYPE
                    ListItem(IndexList) = "TONE_SETMAIN_TYPE=" & StrOptionToneTypeMain
                Case OPTION_TONE_SETMAIN_FREEQUENCY
                    ListItem(IndexList) = "TONE_SETMAIN_FREEQUENCY=" & StrOptionToneFreequencyMain
                Case OPTION_TONE_SETMAIN_GAIN
                    ListItem(IndexList) = "TONE_SETMAIN_GAIN=" & StrOptionToneGainMain
                Case OPTION_TONE_SET1_NAME
                    ListItem(IndexList) = "TONE_SET1_NAME=" & StrOptionToneSet1Name
                Case OPTION_TONE_SET1_TYPE
                    ListItem(IndexList) = "TONE_SET1_TYPE=" & StrOptionToneTypeSet1
                Case OPTION_TONE_SET1_FREEQUENCY
                    ListItem(IndexList) = "TONE_SET1_FREEQUENCY=" & StrOptionToneFreequencySet1
                Case OPTION_TONE_SET1_GAIN
                    ListItem(IndexList) = "TONE_SET1_GAIN=" & StrOptionToneGainSet1
                Case OPTION_TONE_SET2_NAME
                    ListItem(IndexList) = "TONE_SET2_NAME=" & StrOptionToneSet2Name
                Case OPTION_TONE_SET2_TYPE
                    ListItem(IndexList) = "TONE_SET2_TYPE=" & StrOptionToneTypeSet2
                Case OPTION_TONE_SET2_FREEQUENCY
                    ListItem(IndexList) = "TONE_SET2_FREEQUENCY=" & StrOptionToneFreequencySet2
                Case OPTION_TONE_SET2_GAIN
                    ListItem(IndexList) = "TONE_SET2_GAIN=" & StrOptionToneGainSet2
                Case OPTION_TONE_SET3_NAME
                    ListItem(IndexList) = "TONE_SET3_NAME=" & StrOptionToneSet3Name
                Case OPTION_TONE_SET3_TYPE
                    ListItem(IndexList) = "TONE_SET3_TYPE=" & StrOptionToneTypeSet3
                Case OPTION_TONE_SET3_FREEQUENCY
                    ListItem(IndexList) = "TONE_SET3_FREEQUENCY=" & StrOptionToneFreequencySet3
                Case OPTION_TONE_SET3_GAIN
                    ListItem(IndexList) = "TONE_SET3_GAIN=" & StrOptionToneGainSet3
                Case OPTION_TONE_SET4_NAME
                    ListItem(IndexList) = "TONE_SET4_NAME=" & StrOptionToneSet4Name
                Case OPTION_TONE_SET4_TYPE
                    ListItem(IndexList) = "TONE_SET4_TYPE=" & StrOptionToneTypeSet4
                Case OPTION_TONE_SET4_FREEQUENCY
                    ListItem(IndexList) = "TONE_SET4_FREEQUENCY=" & StrOptionToneFreequencySet4
                Case OPTION_TONE_SET4_GAIN
                    ListItem(IndexList) = "TONE_SET4_GAIN=" & StrOptionToneGainSet4
                Case OPTION_TONE_SET5_NAME
                    ListItem(IndexList) = "TONE_SET5_NAME=" & StrOptionToneSet5Name
                Case OPTION_TONE_SET5_TYPE
                    ListItem(IndexList) = "TONE_SET5_TYPE=" & StrOptionToneTypeSet5
                Case OPTION_TONE_SET5_FREEQUENCY
                    ListItem(IndexList) = "TONE_SET5_FREEQUENCY=" & StrOptionToneFreequencySet5
                Case OPTION_TONE_SET5_GAIN
                    ListItem(IndexList) = "TONE_SET5_GAIN=" & StrOptionToneGainSet5
                Case OPTION_TONE_SET_MEMORY
                    ListItem(IndexList) = "TONE_SET_MEMORY=" & StrOptionToneSetMemory
                Case OPTION_ENABLE_COM_PORT2
                    ListItem(IndexList) = "ENABLE_COM_PORT2=" & StrOptionEnableComPort2
                Case OPTION_COM_PORT2
                    ListItem(IndexList) = "COM_PORT2=" & StrOptionComPort2
                Case OPTION_USER_NAME
                    ListItem(IndexList) = "USER_NAME=" & StrOptionUserName
                Case OPTION_SUB_NAME
                    ListItem(IndexList) = "SUB_NAME=" & StrOptionSubName
                Case OPTION_SELECT_USER_NAME
                    ListItem(IndexList) = "SELECT_NAME=" & StrOptionSelectUserName
            End Select
            Try
                ' Each option is appended with a separate write. A failed write shows a message
                ' and the loop goes on, so that line is absent from the file and every later line
                ' moves up one position on the next load.
                My.Computer.FileSystem.WriteAllText(Application.StartupPath & StrSaveMainOptionsPath, ListItem(IndexList) & vbCrLf, True)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' The saved notice timer starts on the last index whether or not any delete or write
            ' failed.
            If IndexList = OPTIONS_MAX Then
                'show notification "options have been saved"
                TimerFileSaved.Enabled = True
            End If
        Next IndexList
    End Sub

    ''' <summary>
    ''' Runs on each key press while ButtonKey has focus. When the second port is enabled, it raises
    ''' the control line that pairs with the chosen input, RTS for CTS and DTR for DSR, and then
    ''' starts the tone output. If the second port box is off, the serial lines are left alone.
    ''' </summary>
    Private Sub ButtonKey_KeyDown(sender As Object, e As KeyEventArgs) Handles ButtonKey.KeyDown
        'key the second com port
        If CheckBoxKeyComPort2.Checked = True And RadioButtonComCts.Checked = True Then
            SerialPortKey2.RtsEnable = True
        ElseIf CheckBoxKeyComPort2.Checked = True And RadioButtonComDsr.Checked = True Then
            SerialPortKey2.DtrEnable = True
        End If
        ' With the cross-device box on, the monitor output starts before the main tone so that
        ' both devices sound. Otherwise only waveOutTone plays. Each player object used must exist
        ' before a key press, or the Play call fails.
        If CheckBoxCrossSoundDevice.Checked = True Then
            'play with jumper
            waveOutToneMonitor.Play()
            waveOutTone.Play()
        Else
            'play without jumper
            waveOutTone.Play()
        End If
        ' The blue background shows that the key is down.
        ButtonKey.BackColor = System.Drawing.Color.Blue

    End Sub

End Class
