Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxOutputDeviceJumper = New System.Windows.Forms.ComboBox()
        Me.CheckBoxCrossSoundDevice = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxInputDevice = New System.Windows.Forms.ComboBox()
        Me.ComboBoxOutputDevice = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TextBoxToneSet5 = New System.Windows.Forms.TextBox()
        Me.TextBoxToneSet4 = New System.Windows.Forms.TextBox()
        Me.RadioButtonToneSet5 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonToneSet4 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonToneSetMain = New System.Windows.Forms.RadioButton()
        Me.TextBoxToneSet3 = New System.Windows.Forms.TextBox()
        Me.TextBoxToneSet2 = New System.Windows.Forms.TextBox()
        Me.TextBoxToneSet1 = New System.Windows.Forms.TextBox()
        Me.RadioButtonToneSet3 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonToneSet2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonToneSet1 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TrackBarToneGain = New System.Windows.Forms.TrackBar()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonKeyingSerial = New System.Windows.Forms.RadioButton()
        Me.RadioButtonKeyingButton = New System.Windows.Forms.RadioButton()
        Me.ButtonKey = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDownKeyFrequency = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxKeyToneType = New System.Windows.Forms.ComboBox()
        Me.RadioButtonKeyOff = New System.Windows.Forms.RadioButton()
        Me.RadioButtonKeyOn = New System.Windows.Forms.RadioButton()
        Me.SerialPortKey = New System.IO.Ports.SerialPort(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonSubName = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUserName = New System.Windows.Forms.RadioButton()
        Me.TextBoxSubName = New System.Windows.Forms.TextBox()
        Me.TextBoxUserName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ButtonGoDitDahChat = New System.Windows.Forms.Button()
        Me.CheckBoxKeyComPort2 = New System.Windows.Forms.CheckBox()
        Me.ComboBoxKeyComPort2 = New System.Windows.Forms.ComboBox()
        Me.RadioButtonComDsr = New System.Windows.Forms.RadioButton()
        Me.RadioButtonComCts = New System.Windows.Forms.RadioButton()
        Me.ComboBoxKeyComPort = New System.Windows.Forms.ComboBox()
        Me.TimerKeyingComPort = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.EndXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineManualMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ton2OscillatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerFileSaved = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ButtonOpenRecordedList = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonSoundLoopbackMono = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSoundLoopbackStereo = New System.Windows.Forms.RadioButton()
        Me.CheckBoxSoundLoopback = New System.Windows.Forms.CheckBox()
        Me.ButtonSoundStop = New System.Windows.Forms.Button()
        Me.ButtonSoundPlay = New System.Windows.Forms.Button()
        Me.ButtonSoundRecord = New System.Windows.Forms.Button()
        Me.TimerSoundPlayBack = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPortKey2 = New System.IO.Ports.SerialPort(Me.components)
        Me.TimerCheckBoxKeyComPort2 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAutoJoinMessage = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.TrackBarToneGain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDownKeyFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.ComboBoxOutputDeviceJumper)
        Me.GroupBox1.Controls.Add(Me.CheckBoxCrossSoundDevice)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ComboBoxInputDevice)
        Me.GroupBox1.Controls.Add(Me.ComboBoxOutputDevice)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 37)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(343, 227)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sound Device"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 135)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Monitor Output"
        '
        'ComboBoxOutputDeviceJumper
        '
        Me.ComboBoxOutputDeviceJumper.Enabled = False
        Me.ComboBoxOutputDeviceJumper.FormattingEnabled = True
        Me.ComboBoxOutputDeviceJumper.Location = New System.Drawing.Point(24, 152)
        Me.ComboBoxOutputDeviceJumper.Name = "ComboBoxOutputDeviceJumper"
        Me.ComboBoxOutputDeviceJumper.Size = New System.Drawing.Size(297, 21)
        Me.ComboBoxOutputDeviceJumper.TabIndex = 5
        '
        'CheckBoxCrossSoundDevice
        '
        Me.CheckBoxCrossSoundDevice.AutoSize = True
        Me.CheckBoxCrossSoundDevice.Location = New System.Drawing.Point(101, 0)
        Me.CheckBoxCrossSoundDevice.Name = "CheckBoxCrossSoundDevice"
        Me.CheckBoxCrossSoundDevice.Size = New System.Drawing.Size(244, 17)
        Me.CheckBoxCrossSoundDevice.TabIndex = 4
        Me.CheckBoxCrossSoundDevice.Text = "Tone Monitor(Input => M.Output)"
        Me.CheckBoxCrossSoundDevice.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 82)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Input(Microphone)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 30)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Output(Speaker)"
        '
        'ComboBoxInputDevice
        '
        Me.ComboBoxInputDevice.FormattingEnabled = True
        Me.ComboBoxInputDevice.Location = New System.Drawing.Point(24, 99)
        Me.ComboBoxInputDevice.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxInputDevice.Name = "ComboBoxInputDevice"
        Me.ComboBoxInputDevice.Size = New System.Drawing.Size(297, 21)
        Me.ComboBoxInputDevice.TabIndex = 1
        '
        'ComboBoxOutputDevice
        '
        Me.ComboBoxOutputDevice.FormattingEnabled = True
        Me.ComboBoxOutputDevice.Location = New System.Drawing.Point(24, 46)
        Me.ComboBoxOutputDevice.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxOutputDevice.Name = "ComboBoxOutputDevice"
        Me.ComboBoxOutputDevice.Size = New System.Drawing.Size(297, 21)
        Me.ComboBoxOutputDevice.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.GroupBox6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TrackBarToneGain)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.ButtonKey)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.NumericUpDownKeyFrequency)
        Me.GroupBox2.Controls.Add(Me.ComboBoxKeyToneType)
        Me.GroupBox2.Controls.Add(Me.RadioButtonKeyOff)
        Me.GroupBox2.Controls.Add(Me.RadioButtonKeyOn)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 270)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox2.Size = New System.Drawing.Size(755, 214)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Keying"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(143, 26)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(61, 22)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TextBoxToneSet5)
        Me.GroupBox6.Controls.Add(Me.TextBoxToneSet4)
        Me.GroupBox6.Controls.Add(Me.RadioButtonToneSet5)
        Me.GroupBox6.Controls.Add(Me.RadioButtonToneSet4)
        Me.GroupBox6.Controls.Add(Me.RadioButtonToneSetMain)
        Me.GroupBox6.Controls.Add(Me.TextBoxToneSet3)
        Me.GroupBox6.Controls.Add(Me.TextBoxToneSet2)
        Me.GroupBox6.Controls.Add(Me.TextBoxToneSet1)
        Me.GroupBox6.Controls.Add(Me.RadioButtonToneSet3)
        Me.GroupBox6.Controls.Add(Me.RadioButtonToneSet2)
        Me.GroupBox6.Controls.Add(Me.RadioButtonToneSet1)
        Me.GroupBox6.Location = New System.Drawing.Point(204, 18)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(149, 190)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Tone Set Memory"
        '
        'TextBoxToneSet5
        '
        Me.TextBoxToneSet5.Location = New System.Drawing.Point(43, 161)
        Me.TextBoxToneSet5.Name = "TextBoxToneSet5"
        Me.TextBoxToneSet5.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxToneSet5.TabIndex = 10
        '
        'TextBoxToneSet4
        '
        Me.TextBoxToneSet4.Location = New System.Drawing.Point(43, 133)
        Me.TextBoxToneSet4.Name = "TextBoxToneSet4"
        Me.TextBoxToneSet4.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxToneSet4.TabIndex = 9
        '
        'RadioButtonToneSet5
        '
        Me.RadioButtonToneSet5.AutoSize = True
        Me.RadioButtonToneSet5.Location = New System.Drawing.Point(4, 162)
        Me.RadioButtonToneSet5.Name = "RadioButtonToneSet5"
        Me.RadioButtonToneSet5.Size = New System.Drawing.Size(43, 17)
        Me.RadioButtonToneSet5.TabIndex = 8
        Me.RadioButtonToneSet5.Text = "[5]"
        Me.RadioButtonToneSet5.UseVisualStyleBackColor = True
        '
        'RadioButtonToneSet4
        '
        Me.RadioButtonToneSet4.AutoSize = True
        Me.RadioButtonToneSet4.Location = New System.Drawing.Point(4, 133)
        Me.RadioButtonToneSet4.Name = "RadioButtonToneSet4"
        Me.RadioButtonToneSet4.Size = New System.Drawing.Size(43, 17)
        Me.RadioButtonToneSet4.TabIndex = 7
        Me.RadioButtonToneSet4.Text = "[4]"
        Me.RadioButtonToneSet4.UseVisualStyleBackColor = True
        '
        'RadioButtonToneSetMain
        '
        Me.RadioButtonToneSetMain.AutoSize = True
        Me.RadioButtonToneSetMain.Checked = True
        Me.RadioButtonToneSetMain.Location = New System.Drawing.Point(4, 25)
        Me.RadioButtonToneSetMain.Name = "RadioButtonToneSetMain"
        Me.RadioButtonToneSetMain.Size = New System.Drawing.Size(55, 17)
        Me.RadioButtonToneSetMain.TabIndex = 6
        Me.RadioButtonToneSetMain.TabStop = True
        Me.RadioButtonToneSetMain.Text = "Main"
        Me.RadioButtonToneSetMain.UseVisualStyleBackColor = True
        '
        'TextBoxToneSet3
        '
        Me.TextBoxToneSet3.Location = New System.Drawing.Point(43, 105)
        Me.TextBoxToneSet3.Name = "TextBoxToneSet3"
        Me.TextBoxToneSet3.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxToneSet3.TabIndex = 5
        '
        'TextBoxToneSet2
        '
        Me.TextBoxToneSet2.Location = New System.Drawing.Point(43, 77)
        Me.TextBoxToneSet2.Name = "TextBoxToneSet2"
        Me.TextBoxToneSet2.Size = New System.Drawing.Size(99, 20)
        Me.TextBoxToneSet2.TabIndex = 4
        '
        'TextBoxToneSet1
        '
        Me.TextBoxToneSet1.Location = New System.Drawing.Point(43, 49)
        Me.TextBoxToneSet1.Name = "TextBoxToneSet1"
        Me.TextBoxToneSet1.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxToneSet1.TabIndex = 3
        '
        'RadioButtonToneSet3
        '
        Me.RadioButtonToneSet3.AutoSize = True
        Me.RadioButtonToneSet3.Location = New System.Drawing.Point(4, 106)
        Me.RadioButtonToneSet3.Name = "RadioButtonToneSet3"
        Me.RadioButtonToneSet3.Size = New System.Drawing.Size(43, 17)
        Me.RadioButtonToneSet3.TabIndex = 2
        Me.RadioButtonToneSet3.Text = "[3]"
        Me.RadioButtonToneSet3.UseVisualStyleBackColor = True
        '
        'RadioButtonToneSet2
        '
        Me.RadioButtonToneSet2.AutoSize = True
        Me.RadioButtonToneSet2.Location = New System.Drawing.Point(4, 77)
        Me.RadioButtonToneSet2.Name = "RadioButtonToneSet2"
        Me.RadioButtonToneSet2.Size = New System.Drawing.Size(43, 17)
        Me.RadioButtonToneSet2.TabIndex = 1
        Me.RadioButtonToneSet2.Text = "[2]"
        Me.RadioButtonToneSet2.UseVisualStyleBackColor = True
        '
        'RadioButtonToneSet1
        '
        Me.RadioButtonToneSet1.AutoSize = True
        Me.RadioButtonToneSet1.Location = New System.Drawing.Point(4, 50)
        Me.RadioButtonToneSet1.Name = "RadioButtonToneSet1"
        Me.RadioButtonToneSet1.Size = New System.Drawing.Size(43, 17)
        Me.RadioButtonToneSet1.TabIndex = 0
        Me.RadioButtonToneSet1.Text = "[1]"
        Me.RadioButtonToneSet1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(104, 121)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Hz"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 145)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Tone Gain"
        '
        'TrackBarToneGain
        '
        Me.TrackBarToneGain.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.TrackBarToneGain.LargeChange = 1
        Me.TrackBarToneGain.Location = New System.Drawing.Point(27, 164)
        Me.TrackBarToneGain.Name = "TrackBarToneGain"
        Me.TrackBarToneGain.Size = New System.Drawing.Size(121, 45)
        Me.TrackBarToneGain.TabIndex = 8
        Me.TrackBarToneGain.Value = 5
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButtonKeyingSerial)
        Me.GroupBox4.Controls.Add(Me.RadioButtonKeyingButton)
        Me.GroupBox4.Location = New System.Drawing.Point(374, 19)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox4.Size = New System.Drawing.Size(347, 54)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Keying Control"
        '
        'RadioButtonKeyingSerial
        '
        Me.RadioButtonKeyingSerial.AutoSize = True
        Me.RadioButtonKeyingSerial.Location = New System.Drawing.Point(200, 24)
        Me.RadioButtonKeyingSerial.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioButtonKeyingSerial.Name = "RadioButtonKeyingSerial"
        Me.RadioButtonKeyingSerial.Size = New System.Drawing.Size(63, 17)
        Me.RadioButtonKeyingSerial.TabIndex = 1
        Me.RadioButtonKeyingSerial.Text = "Serial"
        Me.RadioButtonKeyingSerial.UseVisualStyleBackColor = True
        '
        'RadioButtonKeyingButton
        '
        Me.RadioButtonKeyingButton.AutoSize = True
        Me.RadioButtonKeyingButton.Checked = True
        Me.RadioButtonKeyingButton.Location = New System.Drawing.Point(80, 24)
        Me.RadioButtonKeyingButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioButtonKeyingButton.Name = "RadioButtonKeyingButton"
        Me.RadioButtonKeyingButton.Size = New System.Drawing.Size(70, 17)
        Me.RadioButtonKeyingButton.TabIndex = 0
        Me.RadioButtonKeyingButton.TabStop = True
        Me.RadioButtonKeyingButton.Text = "Button"
        Me.RadioButtonKeyingButton.UseVisualStyleBackColor = True
        '
        'ButtonKey
        '
        Me.ButtonKey.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonKey.Enabled = False
        Me.ButtonKey.Font = New System.Drawing.Font("MS UI Gothic", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonKey.Location = New System.Drawing.Point(374, 86)
        Me.ButtonKey.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ButtonKey.Name = "ButtonKey"
        Me.ButtonKey.Size = New System.Drawing.Size(347, 113)
        Me.ButtonKey.TabIndex = 6
        Me.ButtonKey.Text = "Key"
        Me.ButtonKey.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 95)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Tone Frequency"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 48)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Tone Type"
        '
        'NumericUpDownKeyFrequency
        '
        Me.NumericUpDownKeyFrequency.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDownKeyFrequency.Location = New System.Drawing.Point(28, 116)
        Me.NumericUpDownKeyFrequency.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NumericUpDownKeyFrequency.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDownKeyFrequency.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownKeyFrequency.Name = "NumericUpDownKeyFrequency"
        Me.NumericUpDownKeyFrequency.Size = New System.Drawing.Size(75, 20)
        Me.NumericUpDownKeyFrequency.TabIndex = 3
        Me.NumericUpDownKeyFrequency.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDownKeyFrequency.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'ComboBoxKeyToneType
        '
        Me.ComboBoxKeyToneType.FormattingEnabled = True
        Me.ComboBoxKeyToneType.Items.AddRange(New Object() {"Sin（正弦波）", "Square（矩形波）", "Triangle（三角波）", "SawTooth（鋸波）", "White（ホワイトノイズ）", "Pink（ピンクノイズ）", "Sweep（スウィープ正弦波）"})
        Me.ComboBoxKeyToneType.Location = New System.Drawing.Point(27, 64)
        Me.ComboBoxKeyToneType.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxKeyToneType.Name = "ComboBoxKeyToneType"
        Me.ComboBoxKeyToneType.Size = New System.Drawing.Size(170, 21)
        Me.ComboBoxKeyToneType.TabIndex = 2
        '
        'RadioButtonKeyOff
        '
        Me.RadioButtonKeyOff.AutoSize = True
        Me.RadioButtonKeyOff.Location = New System.Drawing.Point(92, 24)
        Me.RadioButtonKeyOff.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioButtonKeyOff.Name = "RadioButtonKeyOff"
        Me.RadioButtonKeyOff.Size = New System.Drawing.Size(45, 17)
        Me.RadioButtonKeyOff.TabIndex = 1
        Me.RadioButtonKeyOff.TabStop = True
        Me.RadioButtonKeyOff.Text = "Off"
        Me.RadioButtonKeyOff.UseVisualStyleBackColor = True
        '
        'RadioButtonKeyOn
        '
        Me.RadioButtonKeyOn.AutoSize = True
        Me.RadioButtonKeyOn.Location = New System.Drawing.Point(27, 25)
        Me.RadioButtonKeyOn.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioButtonKeyOn.Name = "RadioButtonKeyOn"
        Me.RadioButtonKeyOn.Size = New System.Drawing.Size(43, 17)
        Me.RadioButtonKeyOn.TabIndex = 0
        Me.RadioButtonKeyOn.TabStop = True
        Me.RadioButtonKeyOn.Text = "On"
        Me.RadioButtonKeyOn.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.RadioButtonComDsr)
        Me.GroupBox3.Controls.Add(Me.RadioButtonComCts)
        Me.GroupBox3.Controls.Add(Me.ComboBoxKeyComPort)
        Me.GroupBox3.Location = New System.Drawing.Point(364, 37)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox3.Size = New System.Drawing.Size(405, 131)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Com Port"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RadioButtonSubName)
        Me.GroupBox8.Controls.Add(Me.RadioButtonUserName)
        Me.GroupBox8.Controls.Add(Me.TextBoxSubName)
        Me.GroupBox8.Controls.Add(Me.TextBoxUserName)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.ButtonGoDitDahChat)
        Me.GroupBox8.Controls.Add(Me.CheckBoxKeyComPort2)
        Me.GroupBox8.Controls.Add(Me.ComboBoxKeyComPort2)
        Me.GroupBox8.Location = New System.Drawing.Point(9, 47)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(385, 74)
        Me.GroupBox8.TabIndex = 6
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "   Use DitDahChat"
        '
        'RadioButtonSubName
        '
        Me.RadioButtonSubName.AutoSize = True
        Me.RadioButtonSubName.Location = New System.Drawing.Point(136, 8)
        Me.RadioButtonSubName.Name = "RadioButtonSubName"
        Me.RadioButtonSubName.Size = New System.Drawing.Size(102, 17)
        Me.RadioButtonSubName.TabIndex = 13
        Me.RadioButtonSubName.TabStop = True
        Me.RadioButtonSubName.Text = "Sub U.Name"
        Me.RadioButtonSubName.UseVisualStyleBackColor = True
        '
        'RadioButtonUserName
        '
        Me.RadioButtonUserName.AutoSize = True
        Me.RadioButtonUserName.Location = New System.Drawing.Point(136, 25)
        Me.RadioButtonUserName.Name = "RadioButtonUserName"
        Me.RadioButtonUserName.Size = New System.Drawing.Size(95, 17)
        Me.RadioButtonUserName.TabIndex = 12
        Me.RadioButtonUserName.TabStop = True
        Me.RadioButtonUserName.Text = "User Name"
        Me.RadioButtonUserName.UseVisualStyleBackColor = True
        '
        'TextBoxSubName
        '
        Me.TextBoxSubName.Location = New System.Drawing.Point(238, 8)
        Me.TextBoxSubName.MaxLength = 30
        Me.TextBoxSubName.Name = "TextBoxSubName"
        Me.TextBoxSubName.Size = New System.Drawing.Size(69, 20)
        Me.TextBoxSubName.TabIndex = 11
        '
        'TextBoxUserName
        '
        Me.TextBoxUserName.Location = New System.Drawing.Point(136, 43)
        Me.TextBoxUserName.MaxLength = 16
        Me.TextBoxUserName.Name = "TextBoxUserName"
        Me.TextBoxUserName.Size = New System.Drawing.Size(171, 20)
        Me.TextBoxUserName.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Com Port"
        '
        'ButtonGoDitDahChat
        '
        Me.ButtonGoDitDahChat.Location = New System.Drawing.Point(313, 23)
        Me.ButtonGoDitDahChat.Name = "ButtonGoDitDahChat"
        Me.ButtonGoDitDahChat.Size = New System.Drawing.Size(66, 23)
        Me.ButtonGoDitDahChat.TabIndex = 6
        Me.ButtonGoDitDahChat.Text = "Go Site"
        Me.ButtonGoDitDahChat.UseVisualStyleBackColor = True
        '
        'CheckBoxKeyComPort2
        '
        Me.CheckBoxKeyComPort2.AutoSize = True
        Me.CheckBoxKeyComPort2.Location = New System.Drawing.Point(8, 0)
        Me.CheckBoxKeyComPort2.Name = "CheckBoxKeyComPort2"
        Me.CheckBoxKeyComPort2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxKeyComPort2.TabIndex = 5
        Me.CheckBoxKeyComPort2.UseVisualStyleBackColor = True
        '
        'ComboBoxKeyComPort2
        '
        Me.ComboBoxKeyComPort2.Enabled = False
        Me.ComboBoxKeyComPort2.FormattingEnabled = True
        Me.ComboBoxKeyComPort2.Location = New System.Drawing.Point(7, 42)
        Me.ComboBoxKeyComPort2.Name = "ComboBoxKeyComPort2"
        Me.ComboBoxKeyComPort2.Size = New System.Drawing.Size(116, 21)
        Me.ComboBoxKeyComPort2.TabIndex = 4
        '
        'RadioButtonComDsr
        '
        Me.RadioButtonComDsr.AutoSize = True
        Me.RadioButtonComDsr.Location = New System.Drawing.Point(254, 20)
        Me.RadioButtonComDsr.Name = "RadioButtonComDsr"
        Me.RadioButtonComDsr.Size = New System.Drawing.Size(52, 17)
        Me.RadioButtonComDsr.TabIndex = 2
        Me.RadioButtonComDsr.TabStop = True
        Me.RadioButtonComDsr.Text = "DSR"
        Me.RadioButtonComDsr.UseVisualStyleBackColor = True
        '
        'RadioButtonComCts
        '
        Me.RadioButtonComCts.AutoSize = True
        Me.RadioButtonComCts.Checked = True
        Me.RadioButtonComCts.Location = New System.Drawing.Point(167, 21)
        Me.RadioButtonComCts.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RadioButtonComCts.Name = "RadioButtonComCts"
        Me.RadioButtonComCts.Size = New System.Drawing.Size(53, 17)
        Me.RadioButtonComCts.TabIndex = 1
        Me.RadioButtonComCts.TabStop = True
        Me.RadioButtonComCts.Text = "CTS"
        Me.RadioButtonComCts.UseVisualStyleBackColor = True
        '
        'ComboBoxKeyComPort
        '
        Me.ComboBoxKeyComPort.FormattingEnabled = True
        Me.ComboBoxKeyComPort.Location = New System.Drawing.Point(16, 20)
        Me.ComboBoxKeyComPort.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBoxKeyComPort.Name = "ComboBoxKeyComPort"
        Me.ComboBoxKeyComPort.Size = New System.Drawing.Size(116, 21)
        Me.ComboBoxKeyComPort.TabIndex = 0
        '
        'TimerKeyingComPort
        '
        Me.TimerKeyingComPort.Interval = 3
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EndXToolStripMenuItem, Me.HelpHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(779, 24)
        Me.MenuStrip1.TabIndex = 9
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'EndXToolStripMenuItem
        '
        Me.EndXToolStripMenuItem.Name = "EndXToolStripMenuItem"
        Me.EndXToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.EndXToolStripMenuItem.Text = "End(&X)"
        '
        'HelpHToolStripMenuItem
        '
        Me.HelpHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnlineManualMToolStripMenuItem, Me.Ton2OscillatorToolStripMenuItem})
        Me.HelpHToolStripMenuItem.Name = "HelpHToolStripMenuItem"
        Me.HelpHToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.HelpHToolStripMenuItem.Text = "Help(&H)"
        '
        'OnlineManualMToolStripMenuItem
        '
        Me.OnlineManualMToolStripMenuItem.Name = "OnlineManualMToolStripMenuItem"
        Me.OnlineManualMToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.OnlineManualMToolStripMenuItem.Text = "Online Manual(&M)"
        '
        'Ton2OscillatorToolStripMenuItem
        '
        Me.Ton2OscillatorToolStripMenuItem.Name = "Ton2OscillatorToolStripMenuItem"
        Me.Ton2OscillatorToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.Ton2OscillatorToolStripMenuItem.Text = "About Ton2 Oscillator(&A)"
        '
        'TimerFileSaved
        '
        Me.TimerFileSaved.Interval = 200
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ButtonOpenRecordedList)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.ButtonSoundStop)
        Me.GroupBox5.Controls.Add(Me.ButtonSoundPlay)
        Me.GroupBox5.Controls.Add(Me.ButtonSoundRecord)
        Me.GroupBox5.Location = New System.Drawing.Point(365, 175)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(404, 89)
        Me.GroupBox5.TabIndex = 13
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Sound Recording"
        '
        'ButtonOpenRecordedList
        '
        Me.ButtonOpenRecordedList.Location = New System.Drawing.Point(122, -1)
        Me.ButtonOpenRecordedList.Name = "ButtonOpenRecordedList"
        Me.ButtonOpenRecordedList.Size = New System.Drawing.Size(82, 23)
        Me.ButtonOpenRecordedList.TabIndex = 20
        Me.ButtonOpenRecordedList.Text = "List"
        Me.ButtonOpenRecordedList.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RadioButtonSoundLoopbackMono)
        Me.GroupBox7.Controls.Add(Me.RadioButtonSoundLoopbackStereo)
        Me.GroupBox7.Controls.Add(Me.CheckBoxSoundLoopback)
        Me.GroupBox7.Location = New System.Drawing.Point(246, 14)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(113, 66)
        Me.GroupBox7.TabIndex = 19
        Me.GroupBox7.TabStop = False
        '
        'RadioButtonSoundLoopbackMono
        '
        Me.RadioButtonSoundLoopbackMono.AutoSize = True
        Me.RadioButtonSoundLoopbackMono.Checked = True
        Me.RadioButtonSoundLoopbackMono.Location = New System.Drawing.Point(23, 38)
        Me.RadioButtonSoundLoopbackMono.Name = "RadioButtonSoundLoopbackMono"
        Me.RadioButtonSoundLoopbackMono.Size = New System.Drawing.Size(60, 17)
        Me.RadioButtonSoundLoopbackMono.TabIndex = 19
        Me.RadioButtonSoundLoopbackMono.TabStop = True
        Me.RadioButtonSoundLoopbackMono.Text = "Mono"
        Me.RadioButtonSoundLoopbackMono.UseVisualStyleBackColor = True
        '
        'RadioButtonSoundLoopbackStereo
        '
        Me.RadioButtonSoundLoopbackStereo.AutoSize = True
        Me.RadioButtonSoundLoopbackStereo.Location = New System.Drawing.Point(23, 19)
        Me.RadioButtonSoundLoopbackStereo.Name = "RadioButtonSoundLoopbackStereo"
        Me.RadioButtonSoundLoopbackStereo.Size = New System.Drawing.Size(70, 17)
        Me.RadioButtonSoundLoopbackStereo.TabIndex = 18
        Me.RadioButtonSoundLoopbackStereo.Text = "Stereo"
        Me.RadioButtonSoundLoopbackStereo.UseVisualStyleBackColor = True
        '
        'CheckBoxSoundLoopback
        '
        Me.CheckBoxSoundLoopback.AutoSize = True
        Me.CheckBoxSoundLoopback.Location = New System.Drawing.Point(6, 1)
        Me.CheckBoxSoundLoopback.Name = "CheckBoxSoundLoopback"
        Me.CheckBoxSoundLoopback.Size = New System.Drawing.Size(86, 17)
        Me.CheckBoxSoundLoopback.TabIndex = 17
        Me.CheckBoxSoundLoopback.Text = "Loopback"
        Me.CheckBoxSoundLoopback.UseVisualStyleBackColor = True
        '
        'ButtonSoundStop
        '
        Me.ButtonSoundStop.Enabled = False
        Me.ButtonSoundStop.Location = New System.Drawing.Point(21, 56)
        Me.ButtonSoundStop.Name = "ButtonSoundStop"
        Me.ButtonSoundStop.Size = New System.Drawing.Size(183, 25)
        Me.ButtonSoundStop.TabIndex = 15
        Me.ButtonSoundStop.Text = "Stop"
        Me.ButtonSoundStop.UseVisualStyleBackColor = True
        '
        'ButtonSoundPlay
        '
        Me.ButtonSoundPlay.Enabled = False
        Me.ButtonSoundPlay.Location = New System.Drawing.Point(122, 26)
        Me.ButtonSoundPlay.Name = "ButtonSoundPlay"
        Me.ButtonSoundPlay.Size = New System.Drawing.Size(82, 26)
        Me.ButtonSoundPlay.TabIndex = 14
        Me.ButtonSoundPlay.Text = "Play"
        Me.ButtonSoundPlay.UseVisualStyleBackColor = True
        '
        'ButtonSoundRecord
        '
        Me.ButtonSoundRecord.Location = New System.Drawing.Point(21, 26)
        Me.ButtonSoundRecord.Name = "ButtonSoundRecord"
        Me.ButtonSoundRecord.Size = New System.Drawing.Size(77, 26)
        Me.ButtonSoundRecord.TabIndex = 13
        Me.ButtonSoundRecord.Text = "Rec"
        Me.ButtonSoundRecord.UseVisualStyleBackColor = True
        '
        'TimerCheckBoxKeyComPort2
        '
        Me.TimerCheckBoxKeyComPort2.Interval = 1000
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(779, 491)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "FormMain"
        Me.Text = "Ton2 Oscillator"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.TrackBarToneGain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDownKeyFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
