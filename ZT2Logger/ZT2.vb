''' <summary>
''' A serial-port logger form that reads a device's byte stream, finds frames that begin with the
''' sync bytes 0, 1, 2, and decodes each frame's payload into one comma-separated line. The
''' DataReceived handler runs on the port's background thread and writes LogRaw and LogLine; Timer1
''' reads them on the UI thread for display. Active and sw are shared between the receive thread and
''' the stop and close paths, so changes to them and writes through them happen under SyncLock Me.
''' Settings loaded in Load configure the port, the button must Connect before it can start logging,
''' and raw bytes go to a timestamped file only while logging is active.
''' </summary>
<ComClass()> _
Public Class ZT2
    Public ZT2_Header As String
    Public Header As String
    ''' <summary>
    ''' Each received byte as bracketed decimal text, such as "[0][1][2]", kept until Timer1 shows
    ''' and trims it.
    ''' </summary>
    Dim LogRaw As String
    Public Loggertype As String
    Public LogFileHeader As String
    Public LogLine As String
    ''' <summary>
    ''' Holds the payload bytes received since the last complete sync sequence, as characters, so
    ''' fields are read by 1-based position with Mid.
    ''' </summary>
    Public LogLineTmp As String
    Dim Active As Boolean
    Dim AutoDetect As Boolean
    Dim Headcount As String
    ''' <summary>
    ''' Counts bytes from the third sync byte on, including that byte itself, so a count of 11 means
    ''' 10 payload bytes are in LogLineTmp.
    ''' </summary>
    Dim BlockCount As Integer
    Dim PrevHead As Integer
    ''' <summary>
    ''' These three flags track progress through the 0, 1, 2 sync sequence and are cleared once it
    ''' completes.
    ''' </summary>
    Dim firstbyte As Boolean
    Dim secondbyte As Boolean
    Dim thirdbyte As Boolean
    ''' <summary>
    ''' Open only between a start and a stop made with RawToDisk checked, and written only while
    ''' Active is true.
    ''' </summary>
    Public sw As IO.StreamWriter

    Private Sub ZT2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SerialPort1.Close()
        ' Taken with the receive thread's write, as on stop, so sw is not closed under it.
        SyncLock Me
            If Active = True And RawToDisk.Checked = True Then sw.Close()
            Active = False
        End SyncLock
    End Sub

    Private Sub ZT2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ZT2_Header = "AFR,MAP,EGT,RPM,USER1"
        Header = ZT2_Header
        AutoDetect = True

        ' A relative ".\" setting becomes the absolute startup folder ending in "\", so the file
        ' name can be joined directly in ToggleLogger.
        If My.Settings.SavePath = ".\" Then
            My.Settings.SavePath = Application.StartupPath & "\"
        End If

        LogPath.Text = My.Settings.SavePath
        SerialPort1.PortName = My.Settings.PortName
        SerialPort1.BaudRate = CInt(My.Settings.BaudRate)
        RawToDisk.Checked = My.Settings.LogRaw

        'My.Settings.WordFormat's value, get split into 3 places in an array...word format
        Dim WordFormat As String = My.Settings.WordFormat

        Dim WordSplt() As String
        Dim n As Integer
        Dim SplitChar(0) As Char
        SplitChar(0) = ","c
        ' WordFormat holds "databits,parity,stopbits" as integers; for example "8,0,1" gives 8
        ' data bits, Parity.None and StopBits.One, and fewer than three parts makes the indexing
        ' below throw.
        WordSplt = WordFormat.Split(SplitChar)

        SerialPort1.DataBits = CInt(WordSplt(0))
        SerialPort1.Parity = CType(CInt(WordSplt(1)), IO.Ports.Parity)
        SerialPort1.StopBits = CType(CInt(WordSplt(2)), IO.Ports.StopBits)

        Cm.Text = My.Settings.Cm

        ' Get A list of serial port names.
        Dim ports() As String = IO.Ports.SerialPort.GetPortNames()

        'Combobox setup
        For n = 0 To ports.Length - 1
            ComPortName.Items.Add(ports(n))
        Next
        ComboBox2.Items.Add("2400")
        ComboBox2.Items.Add("4800")
        ComboBox2.Items.Add("9600")
        ComboBox2.Items.Add("19200")
        ComboBox2.Items.Add("38400")
        ComboBox2.Items.Add("57600")
        ComboBox2.Text = CStr(SerialPort1.BaudRate)
        ' The rate list is filled to show the loaded baud rate but stays disabled, so the rate
        ' can't be picked from it.
        ComboBox2.Enabled = False

        'Select Combobox1 Port
        ComPortName.Text = My.Settings.PortName

        Loggertype = "ZeitronixZT2"
        LogFileHeader = "ZT2"

    End Sub

    ''' <summary>
    ''' Opens the port if it isn't already open, then sends "X"; any failure is shown in a message
    ''' box instead of being raised, so callers continue regardless.
    ''' </summary>
    Public Sub PortOpen()
        Try
            If SerialPort1.IsOpen Then
                SerialPort1.Write("X")
            Else
                SerialPort1.Open()
                SerialPort1.Write("X")
            End If
        Catch
            MsgBox("Unexpected Error: " & Err.Description & vbNewLine & vbNewLine & "Check your settings", MsgBoxStyle.Exclamation, "Communication Error")
        End Try
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PressButton()
    End Sub

    ''' <summary>
    ''' Drives one button through its states: Connect opens the port, and later presses toggle
    ''' logging, with the label set from Active after the toggle.
    ''' </summary>
    Public Sub PressButton()
        If Button1.Text = "Connect" Then
            PortOpen()
            Button1.Text = "Start Logger"
        Else
            ToggleLogger()

            If Active = True Then
                Button1.Text = "Stop Logger"
            Else
                Button1.Text = "Start Logger"
            End If
        End If
    End Sub

    Public Sub ToggleLogger()
        Try
            If Active = False Then
                ' These controls stay disabled while logging, so RawToDisk.Checked at stop matches
                ' its value when sw was opened.
                RawToDisk.Enabled = False
                Cm.Enabled = False
                ComPortName.Enabled = False

                If RawToDisk.Checked = True Then
                    Dim OutputName As String
                    ' Builds a name like ZT2_YYYY-MM-DD-HHMMSS.zt2; Right("00" & 5, 2) turns a
                    ' month of 5 into "05".
                    OutputName = LogPath.Text & LogFileHeader & "_" & CStr(System.DateTime.Now.Year) & "-" & Microsoft.VisualBasic.Right("00" & System.DateTime.Now.Month, 2) & "-" & Microsoft.VisualBasic.Right("00" & System.DateTime.Now.Day, 2) & "-" & Microsoft.VisualBasic.Right("00" & System.DateTime.Now.Hour, 2) & Microsoft.VisualBasic.Right("00" & System.DateTime.Now.Minute, 2) & Microsoft.VisualBasic.Right("00" & System.DateTime.Now.Second, 2) & ".zt2"
                    sw = IO.File.AppendText(OutputName)
                End If
                Active = True
            Else
                Threading.Thread.Sleep(300)
                ' Taken with the receive thread's write below, so sw is not closed under it.
                SyncLock Me
                    Active = False
                End SyncLock
                RawToDisk.Enabled = True
                Cm.Enabled = True
                ComPortName.Enabled = True

                ' Closing sw depends on RawToDisk being unchanged since the start, which the
                ' disabled checkbox ensures.
                If RawToDisk.Checked = True Then
                    sw.Close()
                End If

            End If
        Catch
            MsgBox("Unexpected Error: " & Err.Description & vbNewLine & vbNewLine & "Check your settings", MsgBoxStyle.Exclamation, "Communication Error")
        End Try
    End Sub

    ''' <summary>
    ''' Drains every byte available, one at a time; each byte feeds the display text, the sync state
    ''' and the raw file, in that order.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived

        Dim rx As Byte
        While SerialPort1.BytesToRead > 0

            rx = CByte(SerialPort1.ReadByte)
            LogRaw = LogRaw & "[" & rx & "]"
            LogLineTmp = LogLineTmp & Chr(rx)

            If rx = 0 Then 'Check 1st synch byte
                firstbyte = True
            End If

            If rx = 1 And firstbyte = True Then 'Check 2nd synch byte
                secondbyte = True
            End If

            If rx = 2 And secondbyte = True And firstbyte = True Then 'Check 3rd synch byte, proper message start 

                thirdbyte = True
                ' The 2 has already been appended at the top of the loop, so clearing here leaves
                ' LogLineTmp holding only payload bytes, and the count starts again with them.
                LogLineTmp = ""
                BlockCount = 0
                firstbyte = False
                secondbyte = False
            End If



            If thirdbyte = True Then 'Only after the synch bytes have been recieved do we begin to recieve valid data
                ' After the sync byte 2 sets BlockCount to 1, ten more payload bytes bring it to
                ' 11, when the frame is decoded.
                BlockCount = BlockCount + 1 'Count the number of blocks that have been written to the buffer
                If BlockCount = 11 Then
                    thirdbyte = False
                    LogLine = ""

                    'Lambda
                    LogLine = LogLine & ((Asc(Mid(LogLineTmp, 1, 1))) / 10) & ","

                    'MAP
                    Dim MapV As Integer
                    ' A 16-bit little-endian value from bytes 2 and 3; low 16 and high 1 give 16 +
                    ' 256 = 272.
                    MapV = Asc(Mid(LogLineTmp, 2, 1)) + (Asc(Mid(LogLineTmp, 3, 1)) * 256)

                    LogLine = LogLine & MapV & ","

                    'EGT
                    LogLine = LogLine & (Asc(Mid(LogLineTmp, 6, 1)) / 10) * (1 * Convert.ToInt32(Asc(Mid(LogLineTmp, 7, 1)) > 0) Or 1) & ","

                    'RPM
                    LogLine = LogLine & (60 / (Val(Cm.Text) * (Asc(Mid(LogLineTmp, 4, 1)) + (Asc(Mid(LogLineTmp, 5, 1)) * 256)) * 26.0416 * 0.000001)) & ","
                    ' Pressure
                    LogLine = LogLine & (Asc(Mid(LogLineTmp, 9, 1)) / 51)
                    BlockCount = 0
                End If
            End If

            ' Every byte, sync bytes included, is written, so the raw file holds the exact
            ' received stream.
            SyncLock Me
                If Active = True And RawToDisk.Checked = True Then
                    sw.BaseStream.WriteByte(rx)
                End If
            End SyncLock
        End While
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The display changes only when new raw text exists; past 200 characters LogRaw is cleared
        ' after being shown, so TextBox1 shows a chunk of recent bytes.
        If Len(LogRaw) > 0 Then
            TextBox1.Text = LogRaw
            If Len(LogRaw) > 200 Then
                LogRaw = ""
            End If
            TextBox2.Text = Header & vbCrLf & LogLine
        End If
    End Sub

    ''' <summary>
    ''' A new port name needs a closed port, and resetting the label to Connect makes the next press
    ''' reopen it.
    ''' </summary>
    Private Sub ComPortName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComPortName.SelectedIndexChanged
        SerialPort1.Close()
        SerialPort1.PortName = CStr(ComPortName.SelectedItem)
        My.Settings.PortName = CStr(ComPortName.SelectedItem)
        My.Settings.Save()
        Button1.Text = "Connect"
    End Sub


    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        SerialPort1.BaudRate = CInt(ComboBox2.SelectedItem)
        My.Settings.BaudRate = CStr(ComboBox2.SelectedItem)
        My.Settings.Save()
    End Sub

    Private Sub LogFolder_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogFolder.HelpRequest

    End Sub


    Private Sub RawLogPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RawLogPath.Click
        LogFolder.SelectedPath = My.Settings.SavePath
        LogFolder.ShowDialog()

        ' A trailing "\" is added so ToggleLogger can append the file name directly.
        If Microsoft.VisualBasic.Right(LogFolder.SelectedPath, 1) <> "\" Then
            LogFolder.SelectedPath = LogFolder.SelectedPath & "\"
        End If

        LogPath.Text = LogFolder.SelectedPath
        My.Settings.SavePath = LogFolder.SelectedPath
        My.Settings.Save()
    End Sub

    Private Sub SerialPort1_ErrorReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles SerialPort1.ErrorReceived
        MsgBox("Unexpected Error" & vbNewLine & vbNewLine & "Check your settings", MsgBoxStyle.Exclamation, "Communication Error")
    End Sub

    Private Sub RawToDisk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RawToDisk.CheckedChanged
        My.Settings.LogRaw = RawToDisk.Checked
        My.Settings.Save()
    End Sub

    Private Sub Cm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cm.TextChanged
        My.Settings.Cm = Cm.Text
        My.Settings.Save()
    End Sub

End Class
