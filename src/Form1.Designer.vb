Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Ch2CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ch1CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FreqCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LevelCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents InputCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FunctionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PauseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents LengthComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LengthNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents IntervalComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents IntervalNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents WarningTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErrorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ResultsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RecordingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TimerGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents StatusGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents AbsoluteTimeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents RelativeTimeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents AppendCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FileBrowseButton As System.Windows.Forms.Button
    Friend WithEvents FilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ChkSetupButton As System.Windows.Forms.Button
    Friend WithEvents SetupCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ch3CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ch4CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ch5CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ch6CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ch7CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Ch8CheckBox As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.ResultsGroupBox = New System.Windows.Forms.GroupBox
        Me.Ch7CheckBox = New System.Windows.Forms.CheckBox
        Me.Ch6CheckBox = New System.Windows.Forms.CheckBox
        Me.Ch5CheckBox = New System.Windows.Forms.CheckBox
        Me.Ch4CheckBox = New System.Windows.Forms.CheckBox
        Me.Ch3CheckBox = New System.Windows.Forms.CheckBox
        Me.SetupCheckBox = New System.Windows.Forms.CheckBox
        Me.ChkSetupButton = New System.Windows.Forms.Button
        Me.FreqCheckBox = New System.Windows.Forms.CheckBox
        Me.LevelCheckBox = New System.Windows.Forms.CheckBox
        Me.InputCheckBox = New System.Windows.Forms.CheckBox
        Me.FunctionCheckBox = New System.Windows.Forms.CheckBox
        Me.Ch2CheckBox = New System.Windows.Forms.CheckBox
        Me.Ch1CheckBox = New System.Windows.Forms.CheckBox
        Me.Ch8CheckBox = New System.Windows.Forms.CheckBox
        Me.RecordingGroupBox = New System.Windows.Forms.GroupBox
        Me.PauseCheckBox = New System.Windows.Forms.CheckBox
        Me.StopButton = New System.Windows.Forms.Button
        Me.StartButton = New System.Windows.Forms.Button
        Me.ExitButton = New System.Windows.Forms.Button
        Me.TimerGroupBox = New System.Windows.Forms.GroupBox
        Me.RelativeTimeRadioButton = New System.Windows.Forms.RadioButton
        Me.AbsoluteTimeRadioButton = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.LengthComboBox = New System.Windows.Forms.ComboBox
        Me.LengthNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.IntervalComboBox = New System.Windows.Forms.ComboBox
        Me.IntervalNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.StatusGroupBox = New System.Windows.Forms.GroupBox
        Me.CountTextBox = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.WarningTextBox = New System.Windows.Forms.TextBox
        Me.ErrorTextBox = New System.Windows.Forms.TextBox
        Me.StateTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.AppendCheckBox = New System.Windows.Forms.CheckBox
        Me.FileBrowseButton = New System.Windows.Forms.Button
        Me.FilePathTextBox = New System.Windows.Forms.TextBox
        Me.ResultsGroupBox.SuspendLayout()
        Me.RecordingGroupBox.SuspendLayout()
        Me.TimerGroupBox.SuspendLayout()
        CType(Me.LengthNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IntervalNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ResultsGroupBox
        '
        Me.ResultsGroupBox.Controls.Add(Me.Ch7CheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.Ch6CheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.Ch5CheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.Ch4CheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.Ch3CheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.SetupCheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.ChkSetupButton)
        Me.ResultsGroupBox.Controls.Add(Me.FreqCheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.LevelCheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.InputCheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.FunctionCheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.Ch2CheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.Ch1CheckBox)
        Me.ResultsGroupBox.Controls.Add(Me.Ch8CheckBox)
        Me.ResultsGroupBox.Location = New System.Drawing.Point(8, 104)
        Me.ResultsGroupBox.Name = "ResultsGroupBox"
        Me.ResultsGroupBox.Size = New System.Drawing.Size(280, 112)
        Me.ResultsGroupBox.TabIndex = 1
        Me.ResultsGroupBox.TabStop = False
        Me.ResultsGroupBox.Text = "Results"
        '
        'Ch7CheckBox
        '
        Me.Ch7CheckBox.Location = New System.Drawing.Point(208, 16)
        Me.Ch7CheckBox.Name = "Ch7CheckBox"
        Me.Ch7CheckBox.Size = New System.Drawing.Size(32, 24)
        Me.Ch7CheckBox.TabIndex = 12
        Me.Ch7CheckBox.Text = "7"
        '
        'Ch6CheckBox
        '
        Me.Ch6CheckBox.Location = New System.Drawing.Point(176, 16)
        Me.Ch6CheckBox.Name = "Ch6CheckBox"
        Me.Ch6CheckBox.Size = New System.Drawing.Size(32, 24)
        Me.Ch6CheckBox.TabIndex = 11
        Me.Ch6CheckBox.Text = "6"
        '
        'Ch5CheckBox
        '
        Me.Ch5CheckBox.Location = New System.Drawing.Point(144, 16)
        Me.Ch5CheckBox.Name = "Ch5CheckBox"
        Me.Ch5CheckBox.Size = New System.Drawing.Size(32, 24)
        Me.Ch5CheckBox.TabIndex = 10
        Me.Ch5CheckBox.Text = "5"
        '
        'Ch4CheckBox
        '
        Me.Ch4CheckBox.Location = New System.Drawing.Point(112, 16)
        Me.Ch4CheckBox.Name = "Ch4CheckBox"
        Me.Ch4CheckBox.Size = New System.Drawing.Size(32, 24)
        Me.Ch4CheckBox.TabIndex = 9
        Me.Ch4CheckBox.Text = "4"
        '
        'Ch3CheckBox
        '
        Me.Ch3CheckBox.Location = New System.Drawing.Point(80, 16)
        Me.Ch3CheckBox.Name = "Ch3CheckBox"
        Me.Ch3CheckBox.Size = New System.Drawing.Size(32, 24)
        Me.Ch3CheckBox.TabIndex = 8
        Me.Ch3CheckBox.Text = "3"
        '
        'SetupCheckBox
        '
        Me.SetupCheckBox.Location = New System.Drawing.Point(192, 40)
        Me.SetupCheckBox.Name = "SetupCheckBox"
        Me.SetupCheckBox.Size = New System.Drawing.Size(80, 40)
        Me.SetupCheckBox.TabIndex = 6
        Me.SetupCheckBox.Text = "Check Setup at Start"
        '
        'ChkSetupButton
        '
        Me.ChkSetupButton.Location = New System.Drawing.Point(192, 80)
        Me.ChkSetupButton.Name = "ChkSetupButton"
        Me.ChkSetupButton.TabIndex = 7
        Me.ChkSetupButton.Text = "Chk. Setup"
        '
        'FreqCheckBox
        '
        Me.FreqCheckBox.Location = New System.Drawing.Point(96, 48)
        Me.FreqCheckBox.Name = "FreqCheckBox"
        Me.FreqCheckBox.Size = New System.Drawing.Size(88, 24)
        Me.FreqCheckBox.TabIndex = 3
        Me.FreqCheckBox.Text = "Freq/Phase"
        '
        'LevelCheckBox
        '
        Me.LevelCheckBox.Location = New System.Drawing.Point(96, 80)
        Me.LevelCheckBox.Name = "LevelCheckBox"
        Me.LevelCheckBox.Size = New System.Drawing.Size(56, 24)
        Me.LevelCheckBox.TabIndex = 5
        Me.LevelCheckBox.Text = "Level"
        '
        'InputCheckBox
        '
        Me.InputCheckBox.Location = New System.Drawing.Point(16, 80)
        Me.InputCheckBox.Name = "InputCheckBox"
        Me.InputCheckBox.Size = New System.Drawing.Size(48, 24)
        Me.InputCheckBox.TabIndex = 4
        Me.InputCheckBox.Text = "Input"
        '
        'FunctionCheckBox
        '
        Me.FunctionCheckBox.Checked = True
        Me.FunctionCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FunctionCheckBox.Location = New System.Drawing.Point(16, 48)
        Me.FunctionCheckBox.Name = "FunctionCheckBox"
        Me.FunctionCheckBox.Size = New System.Drawing.Size(72, 24)
        Me.FunctionCheckBox.TabIndex = 2
        Me.FunctionCheckBox.Text = "Function"
        '
        'Ch2CheckBox
        '
        Me.Ch2CheckBox.Checked = True
        Me.Ch2CheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ch2CheckBox.Location = New System.Drawing.Point(48, 16)
        Me.Ch2CheckBox.Name = "Ch2CheckBox"
        Me.Ch2CheckBox.Size = New System.Drawing.Size(32, 24)
        Me.Ch2CheckBox.TabIndex = 1
        Me.Ch2CheckBox.Text = "2"
        '
        'Ch1CheckBox
        '
        Me.Ch1CheckBox.Checked = True
        Me.Ch1CheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ch1CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.Ch1CheckBox.Name = "Ch1CheckBox"
        Me.Ch1CheckBox.Size = New System.Drawing.Size(24, 24)
        Me.Ch1CheckBox.TabIndex = 0
        Me.Ch1CheckBox.Text = "1"
        '
        'Ch8CheckBox
        '
        Me.Ch8CheckBox.Location = New System.Drawing.Point(240, 16)
        Me.Ch8CheckBox.Name = "Ch8CheckBox"
        Me.Ch8CheckBox.Size = New System.Drawing.Size(32, 24)
        Me.Ch8CheckBox.TabIndex = 13
        Me.Ch8CheckBox.Text = "8"
        '
        'RecordingGroupBox
        '
        Me.RecordingGroupBox.Controls.Add(Me.PauseCheckBox)
        Me.RecordingGroupBox.Controls.Add(Me.StopButton)
        Me.RecordingGroupBox.Controls.Add(Me.StartButton)
        Me.RecordingGroupBox.Location = New System.Drawing.Point(8, 328)
        Me.RecordingGroupBox.Name = "RecordingGroupBox"
        Me.RecordingGroupBox.Size = New System.Drawing.Size(280, 56)
        Me.RecordingGroupBox.TabIndex = 3
        Me.RecordingGroupBox.TabStop = False
        Me.RecordingGroupBox.Text = "Recording"
        '
        'PauseCheckBox
        '
        Me.PauseCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.PauseCheckBox.Enabled = False
        Me.PauseCheckBox.Location = New System.Drawing.Point(104, 24)
        Me.PauseCheckBox.Name = "PauseCheckBox"
        Me.PauseCheckBox.Size = New System.Drawing.Size(80, 24)
        Me.PauseCheckBox.TabIndex = 1
        Me.PauseCheckBox.Text = "Pause"
        Me.PauseCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StopButton
        '
        Me.StopButton.Enabled = False
        Me.StopButton.Location = New System.Drawing.Point(192, 24)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.TabIndex = 2
        Me.StopButton.Text = "Stop"
        '
        'StartButton
        '
        Me.StartButton.Enabled = False
        Me.StartButton.Location = New System.Drawing.Point(16, 24)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.TabIndex = 0
        Me.StartButton.Text = "Start"
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(208, 544)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.TabIndex = 5
        Me.ExitButton.Text = "Exit"
        '
        'TimerGroupBox
        '
        Me.TimerGroupBox.Controls.Add(Me.RelativeTimeRadioButton)
        Me.TimerGroupBox.Controls.Add(Me.AbsoluteTimeRadioButton)
        Me.TimerGroupBox.Controls.Add(Me.Label8)
        Me.TimerGroupBox.Controls.Add(Me.LengthComboBox)
        Me.TimerGroupBox.Controls.Add(Me.LengthNumericUpDown)
        Me.TimerGroupBox.Controls.Add(Me.Label3)
        Me.TimerGroupBox.Controls.Add(Me.IntervalComboBox)
        Me.TimerGroupBox.Controls.Add(Me.IntervalNumericUpDown)
        Me.TimerGroupBox.Controls.Add(Me.Label2)
        Me.TimerGroupBox.Location = New System.Drawing.Point(8, 216)
        Me.TimerGroupBox.Name = "TimerGroupBox"
        Me.TimerGroupBox.Size = New System.Drawing.Size(280, 112)
        Me.TimerGroupBox.TabIndex = 2
        Me.TimerGroupBox.TabStop = False
        Me.TimerGroupBox.Text = "Timer"
        '
        'RelativeTimeRadioButton
        '
        Me.RelativeTimeRadioButton.Checked = True
        Me.RelativeTimeRadioButton.Location = New System.Drawing.Point(168, 88)
        Me.RelativeTimeRadioButton.Name = "RelativeTimeRadioButton"
        Me.RelativeTimeRadioButton.Size = New System.Drawing.Size(80, 16)
        Me.RelativeTimeRadioButton.TabIndex = 8
        Me.RelativeTimeRadioButton.TabStop = True
        Me.RelativeTimeRadioButton.Text = "Relative"
        '
        'AbsoluteTimeRadioButton
        '
        Me.AbsoluteTimeRadioButton.Location = New System.Drawing.Point(72, 88)
        Me.AbsoluteTimeRadioButton.Name = "AbsoluteTimeRadioButton"
        Me.AbsoluteTimeRadioButton.Size = New System.Drawing.Size(80, 16)
        Me.AbsoluteTimeRadioButton.TabIndex = 7
        Me.AbsoluteTimeRadioButton.Text = "Absolute"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Time"
        '
        'LengthComboBox
        '
        Me.LengthComboBox.Items.AddRange(New Object() {"Seconds", "Minutes", "Hours", "Days", "Samples"})
        Me.LengthComboBox.Location = New System.Drawing.Point(168, 56)
        Me.LengthComboBox.Name = "LengthComboBox"
        Me.LengthComboBox.Size = New System.Drawing.Size(96, 21)
        Me.LengthComboBox.TabIndex = 5
        Me.LengthComboBox.Text = "Select ..."
        '
        'LengthNumericUpDown
        '
        Me.LengthNumericUpDown.Location = New System.Drawing.Point(72, 56)
        Me.LengthNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.LengthNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LengthNumericUpDown.Name = "LengthNumericUpDown"
        Me.LengthNumericUpDown.Size = New System.Drawing.Size(80, 20)
        Me.LengthNumericUpDown.TabIndex = 4
        Me.LengthNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Length"
        '
        'IntervalComboBox
        '
        Me.IntervalComboBox.Items.AddRange(New Object() {"Seconds", "Minutes", "Hours"})
        Me.IntervalComboBox.Location = New System.Drawing.Point(168, 24)
        Me.IntervalComboBox.Name = "IntervalComboBox"
        Me.IntervalComboBox.Size = New System.Drawing.Size(96, 21)
        Me.IntervalComboBox.TabIndex = 2
        Me.IntervalComboBox.Text = "Select ..."
        '
        'IntervalNumericUpDown
        '
        Me.IntervalNumericUpDown.Location = New System.Drawing.Point(72, 24)
        Me.IntervalNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.IntervalNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.IntervalNumericUpDown.Name = "IntervalNumericUpDown"
        Me.IntervalNumericUpDown.Size = New System.Drawing.Size(80, 20)
        Me.IntervalNumericUpDown.TabIndex = 1
        Me.IntervalNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Interval"
        '
        'StatusGroupBox
        '
        Me.StatusGroupBox.Controls.Add(Me.CountTextBox)
        Me.StatusGroupBox.Controls.Add(Me.Label7)
        Me.StatusGroupBox.Controls.Add(Me.WarningTextBox)
        Me.StatusGroupBox.Controls.Add(Me.ErrorTextBox)
        Me.StatusGroupBox.Controls.Add(Me.StateTextBox)
        Me.StatusGroupBox.Controls.Add(Me.Label6)
        Me.StatusGroupBox.Controls.Add(Me.Label5)
        Me.StatusGroupBox.Controls.Add(Me.Label4)
        Me.StatusGroupBox.Location = New System.Drawing.Point(8, 384)
        Me.StatusGroupBox.Name = "StatusGroupBox"
        Me.StatusGroupBox.Size = New System.Drawing.Size(280, 152)
        Me.StatusGroupBox.TabIndex = 4
        Me.StatusGroupBox.TabStop = False
        Me.StatusGroupBox.Text = "Status"
        '
        'CountTextBox
        '
        Me.CountTextBox.Location = New System.Drawing.Point(72, 120)
        Me.CountTextBox.Name = "CountTextBox"
        Me.CountTextBox.ReadOnly = True
        Me.CountTextBox.Size = New System.Drawing.Size(192, 20)
        Me.CountTextBox.TabIndex = 7
        Me.CountTextBox.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Count"
        '
        'WarningTextBox
        '
        Me.WarningTextBox.Location = New System.Drawing.Point(72, 88)
        Me.WarningTextBox.Name = "WarningTextBox"
        Me.WarningTextBox.ReadOnly = True
        Me.WarningTextBox.Size = New System.Drawing.Size(192, 20)
        Me.WarningTextBox.TabIndex = 5
        Me.WarningTextBox.Text = ""
        '
        'ErrorTextBox
        '
        Me.ErrorTextBox.Location = New System.Drawing.Point(72, 56)
        Me.ErrorTextBox.Multiline = True
        Me.ErrorTextBox.Name = "ErrorTextBox"
        Me.ErrorTextBox.ReadOnly = True
        Me.ErrorTextBox.Size = New System.Drawing.Size(192, 20)
        Me.ErrorTextBox.TabIndex = 3
        Me.ErrorTextBox.Text = ""
        '
        'StateTextBox
        '
        Me.StateTextBox.Location = New System.Drawing.Point(72, 24)
        Me.StateTextBox.Name = "StateTextBox"
        Me.StateTextBox.ReadOnly = True
        Me.StateTextBox.Size = New System.Drawing.Size(192, 20)
        Me.StateTextBox.TabIndex = 1
        Me.StateTextBox.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Warning"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Error"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "State"
        '
        'Timer1
        '
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.AppendCheckBox)
        Me.GroupBox1.Controls.Add(Me.FileBrowseButton)
        Me.GroupBox1.Controls.Add(Me.FilePathTextBox)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 88)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File"
        '
        'AppendCheckBox
        '
        Me.AppendCheckBox.Location = New System.Drawing.Point(152, 56)
        Me.AppendCheckBox.Name = "AppendCheckBox"
        Me.AppendCheckBox.Size = New System.Drawing.Size(84, 24)
        Me.AppendCheckBox.TabIndex = 2
        Me.AppendCheckBox.Text = "Append"
        '
        'FileBrowseButton
        '
        Me.FileBrowseButton.Location = New System.Drawing.Point(16, 56)
        Me.FileBrowseButton.Name = "FileBrowseButton"
        Me.FileBrowseButton.TabIndex = 1
        Me.FileBrowseButton.Text = "Browse"
        '
        'FilePathTextBox
        '
        Me.FilePathTextBox.Location = New System.Drawing.Point(16, 24)
        Me.FilePathTextBox.Name = "FilePathTextBox"
        Me.FilePathTextBox.Size = New System.Drawing.Size(248, 20)
        Me.FilePathTextBox.TabIndex = 0
        Me.FilePathTextBox.Text = "D:\UPV\User\recording.txt"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 573)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TimerGroupBox)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.RecordingGroupBox)
        Me.Controls.Add(Me.ResultsGroupBox)
        Me.Controls.Add(Me.StatusGroupBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Measurement Recorder"
        Me.ResultsGroupBox.ResumeLayout(False)
        Me.RecordingGroupBox.ResumeLayout(False)
        Me.TimerGroupBox.ResumeLayout(False)
        CType(Me.LengthNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IntervalNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusGroupBox.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
