<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZT2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComPortName = New System.Windows.Forms.ComboBox()
        Me.LogPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RawLogPath = New System.Windows.Forms.Button()
        Me.LogFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.RawToDisk = New System.Windows.Forms.CheckBox()
        Me.Cm = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        Me.SerialPort1.PortName = "COM3"
        Me.SerialPort1.ReadTimeout = 1000
        Me.SerialPort1.WriteTimeout = 500
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(338, 220)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(74, 43)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Connect"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(401, 112)
        Me.TextBox1.TabIndex = 4
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(12, 131)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(401, 34)
        Me.TextBox2.TabIndex = 5
        Me.TextBox2.WordWrap = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.GroupBox1.Controls.Add(Me.ComPortName)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 213)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(221, 52)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Port Config"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(117, 19)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(92, 21)
        Me.ComboBox2.TabIndex = 1
        '
        'ComPortName
        '
        Me.ComPortName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComPortName.FormattingEnabled = True
        Me.ComPortName.Location = New System.Drawing.Point(12, 19)
        Me.ComPortName.Name = "ComPortName"
        Me.ComPortName.Size = New System.Drawing.Size(92, 21)
        Me.ComPortName.TabIndex = 0
        '
        'LogPath
        '
        Me.LogPath.Location = New System.Drawing.Point(95, 187)
        Me.LogPath.Name = "LogPath"
        Me.LogPath.ReadOnly = True
        Me.LogPath.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.LogPath.Size = New System.Drawing.Size(267, 20)
        Me.LogPath.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 190)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Raw Log Path"
        '
        'RawLogPath
        '
        Me.RawLogPath.Location = New System.Drawing.Point(368, 183)
        Me.RawLogPath.Name = "RawLogPath"
        Me.RawLogPath.Size = New System.Drawing.Size(44, 26)
        Me.RawLogPath.TabIndex = 9
        Me.RawLogPath.Text = "Path"
        Me.RawLogPath.UseVisualStyleBackColor = True
        '
        'LogFolder
        '
        Me.LogFolder.Description = "Select Path for RAW Log Files (If you choose to save them)"
        Me.LogFolder.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.LogFolder.SelectedPath = "."
        '
        'RawToDisk
        '
        Me.RawToDisk.AutoSize = True
        Me.RawToDisk.Location = New System.Drawing.Point(248, 246)
        Me.RawToDisk.Name = "RawToDisk"
        Me.RawToDisk.Size = New System.Drawing.Size(84, 17)
        Me.RawToDisk.TabIndex = 11
        Me.RawToDisk.Text = "Raw to Disk"
        Me.RawToDisk.UseVisualStyleBackColor = True
        '
        'Cm
        '
        Me.Cm.Location = New System.Drawing.Point(282, 222)
        Me.Cm.Name = "Cm"
        Me.Cm.Size = New System.Drawing.Size(49, 20)
        Me.Cm.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(236, 226)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Cyl Mult"
        '
        'ZT2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 276)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Cm)
        Me.Controls.Add(Me.RawToDisk)
        Me.Controls.Add(Me.RawLogPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LogPath)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ZT2"
        Me.Tag = "A"
        Me.Text = "Zeitronix Logger"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComPortName As System.Windows.Forms.ComboBox
    Friend WithEvents LogPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RawLogPath As System.Windows.Forms.Button
    Friend WithEvents LogFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents RawToDisk As System.Windows.Forms.CheckBox
    Public WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Cm As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
