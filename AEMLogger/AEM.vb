''' <summary>
''' Reads newline-terminated text readings from a serial port and keeps the latest complete line in
''' LogLine, which a timer copies to the Reading label. DataReceived builds each line in LineTmp,
''' drops CR, and completes the line on LF. PressButton opens the port from the "Connect" caption.
''' Picking a port closes the current one, saves its name, and sets the caption back to "Connect".
''' </summary>
Public Class AEM
    Public Header As String
    Public LogLine As String
    ''' <summary>
    ''' Holds the partial line between DataReceived events, because one reading can arrive split
    ''' across several events.
    ''' </summary>
    Dim LineTmp As String

    Private Sub AEM_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SerialPort1.Close()
    End Sub

    Private Sub AEM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Header = "AFR"
        SerialPort1.PortName = My.Settings.PortName
        ComPortName.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        ComPortName.Text = My.Settings.PortName
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PressButton()
    End Sub

    Public Sub PressButton()
        ' As in the ZT2 window, the caption carries the state: "Connect" opens the port, and then
        ' each press toggles between "Start Logger" and "Stop Logger".
        If Button1.Text = "Connect" Then
            Try
                SerialPort1.Open()
            Catch
                MsgBox("Unexpected Error: " & Err.Description & vbNewLine & vbNewLine & "Check your settings", MsgBoxStyle.Exclamation, "Communication Error")
            End Try
            Button1.Text = "Start Logger"
        ElseIf Button1.Text = "Start Logger" Then
            Button1.Text = "Stop Logger"
        Else
            Button1.Text = "Start Logger"
        End If
    End Sub

    ' The gauge sends each reading as text ending in CR LF, e.g. "14.7" & vbCrLf.
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim rx As Integer
        While SerialPort1.BytesToRead > 0
            rx = SerialPort1.ReadByte
            ' For example, bytes "1","4",".","7",13,10 give LogLine "14.7", which stays until the
            ' next LF.
            If rx = 10 Then
                LogLine = LineTmp
                LineTmp = ""
            ElseIf rx <> 13 Then
                LineTmp = LineTmp & Chr(rx)
            End If
        End While
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Runs on the UI thread, so the label is set here and not from DataReceived, which the
        ' port raises on another thread.
        Reading.Text = LogLine
    End Sub

    Private Sub ComPortName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComPortName.SelectedIndexChanged
        ' The port must be closed first because PortName cannot be changed while it is open.
        SerialPort1.Close()
        SerialPort1.PortName = CStr(ComPortName.SelectedItem)
        My.Settings.PortName = CStr(ComPortName.SelectedItem)
        My.Settings.Save()
        Button1.Text = "Connect"
    End Sub

End Class
