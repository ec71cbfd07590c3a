<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Mitsulogger
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents StatusWindow As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents DemoMode As System.Windows.Forms.CheckBox
    Friend WithEvents InjScale As System.Windows.Forms.TextBox
    Friend WithEvents InjLatency14v As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents BaudRate As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LogPath As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Browse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ResponseWait As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents InjLatency11v As System.Windows.Forms.TextBox
    Friend WithEvents ReDetect As System.Windows.Forms.Button
    Friend WithEvents FTDevice As System.Windows.Forms.ComboBox
    Friend WithEvents LogDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents AFRMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Mitsulogger))
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.StatusWindow = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.DemoMode = New System.Windows.Forms.CheckBox
        Me.InjScale = New System.Windows.Forms.TextBox
        Me.InjLatency14v = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.BaudRate = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.LogPath = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Browse = New System.Windows.Forms.FolderBrowserDialog
        Me.Label10 = New System.Windows.Forms.Label
        Me.ResponseWait = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.InjLatency11v = New System.Windows.Forms.TextBox
        Me.ReDetect = New System.Windows.Forms.Button
        Me.FTDevice = New System.Windows.Forms.ComboBox
        Me.LogDelimiter = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.AFRMode = New System.Windows.Forms.ComboBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(12, 359)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Start Logging"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TextBox1.Location = New System.Drawing.Point(8, 73)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(59, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(103, 359)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(59, 25)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Exit"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TextBox2.Location = New System.Drawing.Point(73, 72)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(68, 20)
        Me.TextBox2.TabIndex = 4
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TextBox3.Location = New System.Drawing.Point(147, 72)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 7
        '
        'StatusWindow
        '
        Me.StatusWindow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusWindow.BackColor = System.Drawing.Color.White
        Me.StatusWindow.Location = New System.Drawing.Point(340, 292)
        Me.StatusWindow.Multiline = True
        Me.StatusWindow.Name = "StatusWindow"
        Me.StatusWindow.ReadOnly = True
        Me.StatusWindow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.StatusWindow.Size = New System.Drawing.Size(286, 92)
        Me.StatusWindow.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(337, 275)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 18)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Status Window"
        '
        'Timer1
        '
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Tag"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Tag"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Location = New System.Drawing.Point(340, 43)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(286, 225)
        Me.ListView1.TabIndex = 17
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'DemoMode
        '
        Me.DemoMode.AutoSize = True
        Me.DemoMode.Location = New System.Drawing.Point(13, 107)
        Me.DemoMode.Name = "DemoMode"
        Me.DemoMode.Size = New System.Drawing.Size(84, 17)
        Me.DemoMode.TabIndex = 19
        Me.DemoMode.Text = "Demo Mode"
        Me.DemoMode.UseVisualStyleBackColor = True
        '
        'InjScale
        '
        Me.InjScale.Location = New System.Drawing.Point(234, 243)
        Me.InjScale.Name = "InjScale"
        Me.InjScale.Size = New System.Drawing.Size(70, 20)
        Me.InjScale.TabIndex = 20
        Me.InjScale.Text = "513"
        '
        'InjLatency14v
        '
        Me.InjLatency14v.Location = New System.Drawing.Point(234, 322)
        Me.InjLatency14v.Name = "InjLatency14v"
        Me.InjLatency14v.Size = New System.Drawing.Size(70, 20)
        Me.InjLatency14v.TabIndex = 21
        Me.InjLatency14v.Text = "0.432"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(231, 227)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Injector Scale"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(231, 306)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Latency @14.06v"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(222, 359)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(106, 25)
        Me.Button3.TabIndex = 24
        Me.Button3.Text = "Reset to Default"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'BaudRate
        '
        Me.BaudRate.Location = New System.Drawing.Point(233, 202)
        Me.BaudRate.Name = "BaudRate"
        Me.BaudRate.Size = New System.Drawing.Size(87, 20)
        Me.BaudRate.TabIndex = 26
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(231, 183)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 16)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Baud Rate"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LogPath
        '
        Me.LogPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogPath.Enabled = False
        Me.LogPath.Location = New System.Drawing.Point(73, 9)
        Me.LogPath.Name = "LogPath"
        Me.LogPath.Size = New System.Drawing.Size(353, 20)
        Me.LogPath.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(17, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 16)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Log Path"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(432, 7)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(61, 22)
        Me.Button4.TabIndex = 30
        Me.Button4.Text = "Browse"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 227)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(193, 118)
        Me.PictureBox1.TabIndex = 31
        Me.PictureBox1.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Arial Black", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel1.Location = New System.Drawing.Point(75, 387)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(485, 15)
        Me.LinkLabel1.TabIndex = 32
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "(c)2006/2009 www.tuninggarage.example - All rights reserved, for personal use only!"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Browse
        '
        Me.Browse.Description = "Please Select a new location for your log files"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(248, 55)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Response Wait"
        '
        'ResponseWait
        '
        Me.ResponseWait.Location = New System.Drawing.Point(259, 73)
        Me.ResponseWait.Name = "ResponseWait"
        Me.ResponseWait.Size = New System.Drawing.Size(59, 20)
        Me.ResponseWait.TabIndex = 35
        Me.ResponseWait.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(231, 266)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(92, 13)
        Me.Label11.TabIndex = 41
        Me.Label11.Text = "Latency @11.72v"
        '
        'InjLatency11v
        '
        Me.InjLatency11v.Location = New System.Drawing.Point(234, 282)
        Me.InjLatency11v.Name = "InjLatency11v"
        Me.InjLatency11v.Size = New System.Drawing.Size(70, 20)
        Me.InjLatency11v.TabIndex = 40
        Me.InjLatency11v.Text = "0.672"
        '
        'ReDetect
        '
        Me.ReDetect.Location = New System.Drawing.Point(8, 43)
        Me.ReDetect.Name = "ReDetect"
        Me.ReDetect.Size = New System.Drawing.Size(59, 24)
        Me.ReDetect.TabIndex = 42
        Me.ReDetect.Text = "Redetect"
        Me.ReDetect.UseVisualStyleBackColor = True
        '
        'FTDevice
        '
        Me.FTDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FTDevice.FormattingEnabled = True
        Me.FTDevice.Location = New System.Drawing.Point(73, 45)
        Me.FTDevice.Name = "FTDevice"
        Me.FTDevice.Size = New System.Drawing.Size(174, 21)
        Me.FTDevice.TabIndex = 43
        '
        'LogDelimiter
        '
        Me.LogDelimiter.Location = New System.Drawing.Point(600, 9)
        Me.LogDelimiter.Name = "LogDelimiter"
        Me.LogDelimiter.Size = New System.Drawing.Size(24, 20)
        Me.LogDelimiter.TabIndex = 44
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(526, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Log Delimiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(243, 141)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 13)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "Wideband"
        '
        'AFRMode
        '
        Me.AFRMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AFRMode.FormattingEnabled = True
        Me.AFRMode.Location = New System.Drawing.Point(228, 159)
        Me.AFRMode.Name = "AFRMode"
        Me.AFRMode.Size = New System.Drawing.Size(92, 21)
        Me.AFRMode.TabIndex = 46
        '
        'Mitsulogger
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(638, 405)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.AFRMode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LogDelimiter)
        Me.Controls.Add(Me.FTDevice)
        Me.Controls.Add(Me.ReDetect)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.InjLatency11v)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ResponseWait)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.LogPath)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BaudRate)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.InjLatency14v)
        Me.Controls.Add(Me.InjScale)
        Me.Controls.Add(Me.DemoMode)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.StatusWindow)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(646, 432)
        Me.Name = "Mitsulogger"
        Me.Text = "Mitsubishi ECU Logger"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
