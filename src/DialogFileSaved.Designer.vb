<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DialogFileSaved
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LabelFileSaved = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelFileSaved
        '
        Me.LabelFileSaved.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFileSaved.Name = "LabelFileSaved"
        Me.LabelFileSaved.TabIndex = 0
        Me.LabelFileSaved.Text = "The options have been saved."
        Me.LabelFileSaved.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DialogFileSaved
        '
        Me.ClientSize = New System.Drawing.Size(240, 70)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelFileSaved)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "DialogFileSaved"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ton2 Oscillator"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelFileSaved As Label
End Class
