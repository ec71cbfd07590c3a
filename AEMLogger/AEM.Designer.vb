<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AEM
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Reading = New System.Windows.Forms.TextBox()
        Me.ComPortName = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        Me.SerialPort1.ReadTimeout = 1000
        Me.SerialPort1.WriteTimeout = 500
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Reading
        '
        Me.Reading.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!)
        Me.Reading.Location = New System.Drawing.Point(12, 12)
        Me.Reading.Name = "Reading"
        Me.Reading.ReadOnly = True
        Me.Reading.Size = New System.Drawing.Size(200, 38)
        Me.Reading.TabIndex = 0
        '
        'ComPortName
        '
        Me.ComPortName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComPortName.FormattingEnabled = True
        Me.ComPortName.Location = New System.Drawing.Point(12, 62)
        Me.ComPortName.Name = "ComPortName"
        Me.ComPortName.Size = New System.Drawing.Size(120, 21)
        Me.ComPortName.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(138, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(74, 32)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Connect"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'AEM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 100)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComPortName)
        Me.Controls.Add(Me.Reading)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "AEM"
        Me.Text = "AEM Wideband Logger"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Reading As System.Windows.Forms.TextBox
    Friend WithEvents ComPortName As System.Windows.Forms.ComboBox
    Public WithEvents Button1 As System.Windows.Forms.Button

End Class
