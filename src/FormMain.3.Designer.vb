Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents RadioButtonSoundLoopbackMono As RadioButton
    Friend WithEvents RadioButtonSoundLoopbackStereo As RadioButton
    Friend WithEvents CheckBoxSoundLoopback As CheckBox
    Friend WithEvents SerialPortKey2 As System.IO.Ports.SerialPort
    Friend WithEvents ButtonOpenRecordedList As Button
    Friend WithEvents TextBoxToneSet5 As TextBox
    Friend WithEvents TextBoxToneSet4 As TextBox
    Friend WithEvents RadioButtonToneSet5 As RadioButton
    Friend WithEvents RadioButtonToneSet4 As RadioButton
    Friend WithEvents Button2 As Button
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents TextBoxUserName As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ButtonGoDitDahChat As Button
    Friend WithEvents CheckBoxKeyComPort2 As CheckBox
    Friend WithEvents ComboBoxKeyComPort2 As ComboBox
    Friend WithEvents TimerCheckBoxKeyComPort2 As Timer
    Friend WithEvents TextBoxSubName As TextBox
    Friend WithEvents RadioButtonSubName As RadioButton
    Friend WithEvents RadioButtonUserName As RadioButton
    Friend WithEvents TimerAutoJoinMessage As Timer
End Class
