''' <summary>
''' Logs engine data from an ECU over a serial adapter reached through the D2XX calls, or from
''' random bytes in demo mode, and writes rows to a timestamped delimited file. Button1_Click opens
''' and configures the adapter and wakes the ECU, then calls StartLogger, whose loop calls LogMUT
''' and WriteLog until LogEnabled goes false. That loop pumps events with Application.DoEvents, so
''' the stop click runs as a nested Button1_Click inside it, and the start click only returns after
''' logging ends. Each checked ListView1 row supplies a request byte, formula, display type and
''' reply length, and ReplaceVars fills settings and other rows' values into formulas. The optional
''' wideband form is late-bound through Wideband and is used during logging only when AFRMode is not
''' "none".
''' </summary>
Public Class Mitsulogger
    ''' <summary>
    ''' Row counter written as the first column of every row; reset to 0 on each start and raised
    ''' once per LogMUT call.
    ''' </summary>
    Dim Samplenumber As Integer
    ''' <summary>
    ''' True until LogMUT has written the header line; set again before each StartLogger so every
    ''' new file begins with a header.
    ''' </summary>
    Dim FirstLine As Boolean
    ''' <summary>
    ''' True only until the first AFRMode_SelectedIndexChanged, so that call does not try to close a
    ''' wideband form that was never made.
    ''' </summary>
    Dim formload As Boolean
    Dim Seconds As Decimal
    ''' <summary>
    ''' Seconds value of the first row, so each row logs the seconds elapsed since logging started.
    ''' </summary>
    Dim StartTime As Decimal
    Public ReleaseVersion = "(Beta 1a Bugfix2)"
    Public Header As String
    Public LogData As String
    Public DeviceCount As Integer
    Public DeviceIndex As Integer
    Public TempDevString As String
    Public TempStringData As String
    Public ready As Boolean
    Public block As Boolean
    Public DebugMode As Boolean
    ''' <summary>
    ''' Loop flag for StartLogger, set on start and cleared by the stop click; the loop only sees
    ''' the change after the current row is finished.
    ''' </summary>
    Dim LogEnabled As Boolean
    ''' <summary>
    ''' Last good display value per ListView1 index, reused when a reply holds only the echo byte;
    ''' indexes 0 to 500 exist, so the list must stay within 501 rows.
    ''' </summary>
    Dim LastLogValue(500) As String
    ''' <summary>
    ''' Late-bound wideband form, or a plain Object when AFRMode is "none"; the logging code reaches
    ''' PressButton, Header and LogLine only when AFRMode is not "none".
    ''' </summary>
    Dim Wideband As Object
    ''' <summary>
    ''' Toggles logging by Button1's text. On start, any failed adapter or ECU step re-enables the
    ''' device controls, closes the device once it has been opened, and returns before logging; on
    ''' success StartLogger runs and this call does not return until logging stops.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Latency As Integer
        Dim I As Integer

        ' These stay disabled while starting and are re-enabled on a failed step or by the tail of
        ' this method.
        FTDevice.Enabled = False
        ReDetect.Enabled = False
        DemoMode.Enabled = False
        If AFRMode.Text <> "none" Then
            Wideband.Button1.Enabled = False
            If Wideband.Button1.Text = "Connect" Then
                Wideband.PressButton()
            End If
        End If
        ' With no detected adapter the start always falls back to demo mode, so the live path is
        ' only taken when DeviceCount is at least 1.
        If DeviceCount < 1 And Not DemoMode.Checked Then

            DemoMode.Checked = True
        End If

        If Button1.Text <> "Stop Logging" Then
            Samplenumber = 0
            If Not DemoMode.Checked Then
                'Open connection to UART Module, and return Latency..
                StatusWindow.Text = "Starting Logger in Live Mode" & vbCrLf
                If DeviceCount < 1 Then 'No FT232RL detected for some reason
                    DemoMode.Checked = True
                    TextBox1.Text = "Demo Mode, Click Start Again"
                    StatusWindow.Text = StatusWindow.Text & "OOPS! No Device Detected.. Setting Demo Mode" & vbCrLf
                End If
                ' The adapter is opened by the description selected in FTDevice, so that text must
                ' be a connected device's description.
                D2XX_Unit_NET.FT_Description = FTDevice.SelectedItem
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_OpenByDescription(D2XX_Unit_NET.FT_Description, D2XX_Unit_NET.FT_OPEN_BY_DESCRIPTION, D2XX_Unit_NET.FT_Handle)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MsgBox("Failed to open device " & D2XX_Unit_NET.FT_Description)

                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True

                    Exit Sub
                End If
                ' Reset, then purge both receive and transmit buffers, so no stale bytes are taken
                ' as the first reply.
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_ResetDevice(D2XX_Unit_NET.FT_Handle)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then

                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True
                    closeDevice()
                    Exit Sub
                End If

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Purge(D2XX_Unit_NET.FT_Handle, D2XX_Unit_NET.FT_PURGE_RX Or D2XX_Unit_NET.FT_PURGE_TX)

                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True
                    closeDevice()
                    Exit Sub
                End If

                ' Baud rate is taken straight from the BaudRate text; 8 data bits, 1 stop bit, no
                ' parity and no flow control follow.
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetBaudRate(D2XX_Unit_NET.FT_Handle, BaudRate.Text)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True
                    closeDevice()
                    Exit Sub
                End If

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetDataCharacteristics(D2XX_Unit_NET.FT_Handle, D2XX_Unit_NET.FT_BITS_8, D2XX_Unit_NET.FT_STOP_BITS_1, D2XX_Unit_NET.FT_PARITY_NONE)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True
                    closeDevice()
                    Exit Sub
                End If

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetFlowControl(D2XX_Unit_NET.FT_Handle, D2XX_Unit_NET.FT_FLOW_NONE, 0, 0)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True

                    closeDevice()
                    Exit Sub
                End If

                ' Read and write timeouts of 500 ms bound how long each transfer waits when the
                ' ECU does not answer.
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetTimeouts(D2XX_Unit_NET.FT_Handle, 500, 500)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MsgBox("Set Timeouts failed")
                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True
                    closeDevice()
                    Exit Sub
                End If

                ' After the latency timer is read, the next call sets it to 1 ms so short replies
                ' are passed on without waiting out a longer timer.
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetLatencyTimer(D2XX_Unit_NET.FT_Handle, Latency)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MsgBox("Get latency timer failed")
                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True
                    closeDevice()
                    Exit Sub
                End If

                'Set Latency Timer on UART
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetLatencyTimer(D2XX_Unit_NET.FT_Handle, 1)
                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MsgBox("Set latency timer failed")
                    If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                    ReDetect.Enabled = True
                    DemoMode.Enabled = True
                    closeDevice()
                    Exit Sub
                End If


                ' Initialize  The ECU connection here... 
                I = 0
                TempStringData = ""
                ' A single request is tried first; a 2-byte reply means the ECU already answers,
                ' and the slow init below is skipped.
                SendByte("17")
                TempStringData = GetResponse(2)
                If Len(TempStringData) <> 2 Then
                    StatusWindow.Text = StatusWindow.Text & "Sending 0x00 at 5 baud" & vbCrLf
                    ' Up to 5 init attempts, each waiting for at least 4 reply bytes and pausing
                    ' 150 ms; DoEvents lets the status text repaint between tries.
                    Do
                        If I >= 5 Then Exit Do
                        StatusWindow.Text = StatusWindow.Text & "Initializing....." & vbCrLf
                        Application.DoEvents()
                        initECU("00")
                        TempStringData = GetResponse(4)
                        D2XX_Unit_NET.Sleep(150)
                        I = I + 1
                    Loop Until Len(TempStringData) >= 4
                    ' After 5 failed attempts, logging does not start, the device is closed and the
                    ' controls are enabled again.
                    If Len(TempStringData) < 4 Then
                        StatusWindow.Text = StatusWindow.Text & "Initialization Timeout...."
                        closeDevice()
                        If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
                        ReDetect.Enabled = True
                        DemoMode.Enabled = True
                        Exit Sub
                    End If

                End If

            Else
                StatusWindow.Text = "Starting Logger in Demo mode..." & vbCrLf
            End If


            ' Once the ECU or demo is ready, the wideband form's button is pressed and 500 ms
            ' allowed before the first row.
            If AFRMode.Text <> "none" Then
                Wideband.PressButton()
                D2XX_Unit_NET.Sleep(500)

            End If

            ' The inputs that LogMUT and ReplaceVars read on each row are locked for the run, so
            ' formulas, delimiter and the item list cannot change mid-file.
            TopMost = False
            FirstLine = True
            ListView1.Enabled = False
            ResponseWait.Enabled = False
            InjScale.Enabled = False
            InjLatency14v.Enabled = False
            InjLatency11v.Enabled = False
            AFRMode.Enabled = False
            BaudRate.Enabled = False
            LogEnabled = True
            Button2.Enabled = False
            Button3.Enabled = False
            LogDelimiter.Enabled = False
            Button1.Text = "Stop Logging"
            ' StartLogger loops until the stop click clears LogEnabled; that click is handled as a
            ' nested Button1_Click from the loop's DoEvents.
            StartLogger()
        Else
            ' Stop path: clearing LogEnabled ends StartLogger's loop after the current row, and
            ' the device and log are closed there rather than here.
            If AFRMode.Text <> "none" Then
                Wideband.PressButton()

            End If
            TopMost = False
            LogEnabled = False
            Button1.Text = "Start Logging"
            InjLatency14v.Enabled = True
            InjLatency11v.Enabled = True
            InjScale.Enabled = True
            BaudRate.Enabled = True
            ResponseWait.Enabled = True
            AFRMode.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
            LogDelimiter.Enabled = True
            ListView1.Enabled = True

        End If
        ' Runs on both paths; on the start path only after StartLogger has returned.
        If FTDevice.Items.Count > 0 Then FTDevice.Enabled = True
        DemoMode.Enabled = True
        ReDetect.Enabled = True
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        CloseApp()
    End Sub
    ''' <summary>
    ''' Reached from both Button2 and FormClosing. Copies the setting fields into My.Settings, saves
    ''' them and ends the process with End; DoEvents before the one-second pause lets the shutdown
    ''' message paint.
    ''' </summary>
    Private Sub CloseApp()

        StatusWindow.Text = StatusWindow.Text & "Shutting down... Please Wait"
        Application.DoEvents()
        D2XX_Unit_NET.Sleep(1000)
        My.Settings.InjectorLatency14v = InjLatency14v.Text
        My.Settings.InjectorLatency11v = InjLatency11v.Text
        My.Settings.InjectorScale = InjScale.Text
        My.Settings.BaudRate = BaudRate.Text
        My.Settings.LogPath = LogPath.Text
        My.Settings.ResponseWait = ResponseWait.Text
        My.Settings.Delimiter = LogDelimiter.Text
        My.Settings.Save()
        End


    End Sub
    ''' <summary>
    ''' Builds the log name as year-MM-DD-HHmmss, where Right("00" &amp; n, 2) pads each part, e.g.
    ''' month 7 and minute 5 give "07" and "05". The extension is .csv for a comma delimiter, else
    ''' .txt. One LogMUT row is then written per pass until LogEnabled is cleared.
    ''' </summary>
    Private Sub StartLogger()
        Dim MutData As String
        Dim Filename As String
        ' LogPath.Text is used as a plain prefix, so it must end with a backslash; Load's default
        ' path and Button4_Click both add one.
        Filename = LogPath.Text & System.DateTime.Now.Year & "-"
        Filename = Filename & Strings.Right("00" & System.DateTime.Now.Month, 2) & "-"
        Filename = Filename & Strings.Right("00" & System.DateTime.Now.Day, 2) & "-"
        Filename = Filename & Strings.Right("00" & System.DateTime.Now.Hour, 2)
        Filename = Filename & Strings.Right("00" & System.DateTime.Now.Minute, 2)
        Filename = Filename & Strings.Right("00" & System.DateTime.Now.Second, 2)
        Filename = Filename & IIf(LogDelimiter.Text = ",", ".csv", ".txt")
        OpenLog(Filename)
        Do While LogEnabled
            MutData = LogMUT()
            WriteLog(MutData)

            Application.DoEvents()
        Loop

        ' After the loop it waits a second, closes the adapter only in live mode, since demo never
        ' opened it, and then closes the log.
        D2XX_Unit_NET.Sleep(1000)
        If DemoMode.Checked = False Then closeDevice()
        Closelog()

    End Sub

    Private Sub Mitsulogger_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        CloseApp()

    End Sub

    ''' <summary>
    ''' Restores saved settings into the fields, picks the wideband form, calls LoadXML with
    ''' requestID.xml and then GetDevices.
    ''' </summary>
    Private Sub Mitsulogger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starting the program with a "debug" argument sets DebugMode.
        If My.Application.CommandLineArgs.Contains("debug") Then
            DebugMode = True
        End If
        formload = True
        AFRMode.Items.Add("AEM")
        AFRMode.Items.Add("UTEC")
        AFRMode.Items.Add("TUNER")
        AFRMode.Items.Add("ZT2")

        AFRMode.Items.Add("none")
        ' Assigning the saved wideband name can raise AFRMode_SelectedIndexChanged while formload
        ' is still true, which creates the form there without closing an earlier one.
        AFRMode.Text = My.Settings.Wideband
        Select Case AFRMode.SelectedText
            Case "UTEC", "TUNER"
                Wideband = New UtecTunerLogger.TurboXS
                Wideband.visible = True
            Case "ZT2"
                Wideband = New ZT2Logger.ZT2
                Wideband.visible = True
            Case "AEM"
                Wideband = New AEMLogger.AEM
                Wideband.visible = True
        End Select
        Me.Text = "The Tuning Garage - Mitsubishi Logger (" & Application.ProductVersion & " " & ReleaseVersion & ")"
        LoadXML("requestID.xml")
        My.Settings.Reload()
        InjScale.Text = My.Settings.InjectorScale
        InjLatency14v.Text = My.Settings.InjectorLatency14v
        InjLatency11v.Text = My.Settings.InjectorLatency11v
        LogDelimiter.Text = My.Settings.Delimiter
        BaudRate.Text = My.Settings.BaudRate
        ResponseWait.Text = My.Settings.ResponseWait
        ' The default ".\" log path becomes the program's startup folder with a trailing backslash
        ' added.
        If My.Settings.LogPath = ".\" Then
            LogPath.Text = System.Windows.Forms.Application.StartupPath & "\"
        Else
            LogPath.Text = My.Settings.LogPath
        End If
        GetDevices()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    ''' <summary>
    ''' Puts fixed default values back into the setting fields; they reach My.Settings only when
    ''' CloseApp runs.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        InjLatency14v.Text = "0.432"
        InjLatency11v.Text = "0.672"
        InjScale.Text = "513"
        BaudRate.Text = "15625"
        ResponseWait.Text = "0"
        LogDelimiter.Text = ","


    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.tuninggarage.example")
    End Sub

    ''' <summary>
    ''' The dialog result is not checked, so cancelling keeps the preset path; either way a trailing
    ''' backslash is ensured, because StartLogger appends the file name directly.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Browse.SelectedPath = LogPath.Text
        Browse.ShowDialog()
        If Strings.Right(Browse.SelectedPath, 1) = "\" Then
            LogPath.Text = Browse.SelectedPath
        Else
            LogPath.Text = Browse.SelectedPath & "\"

        End If
    End Sub

    Private Sub Browse_HelpRequest(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Browse.HelpRequest

    End Sub

    ''' <summary>
    ''' Builds one delimited row: sample number, date and elapsed seconds, then one value per
    ''' checked ListView1 row that answered, then the wideband fields. The first call also puts the
    ''' header line in front and stores it in Header. Row columns used: 0 name, 1 shown value, 2
    ''' request byte as hex text or "--", 3 formula, 4 display type, 5 reply length.
    ''' </summary>
    Private Function LogMUT() As String
        Dim I As Integer
        Dim Retval As String
        Dim LogRow As String
        Dim label As String
        Dim DisplayType As String
        Dim Command As String
        Dim Formula As String
        Dim ResponseLength As String
        Dim Bytes As String
        Dim TempData As String
        Dim ReturnVariable As String
        Dim InjLatencyFromDeadTime14v As Integer
        Dim InjLatencyFromDeadTime11v As Integer
        Dim InjPWScale As Integer
        Dim Delimiter As String
        Dim FirstPass As Boolean
        Dim ln As Object
        'Get Injector Dead time and generate a latency scale.
        Bytes = ""
        InjLatencyFromDeadTime14v = Val(InjLatency14v.Text)
        InjLatencyFromDeadTime11v = Val(InjLatency11v.Text)
        InjPWScale = Val(InjScale.Text)  '0.0366
        Delimiter = LogDelimiter.Text

        ' This counts seconds since midnight with milliseconds, e.g. 14:05:09.250 gives 50709.25.
        ' The logged value is this minus the value taken at the first row, which moves back a day
        ' once midnight has passed.
        Seconds = ((System.DateTime.Now.Hour * 3600) + (System.DateTime.Now.Minute * 60) + System.DateTime.Now.Second + (System.DateTime.Now.Millisecond * 0.001))
        If FirstLine Then StartTime = Seconds
        If Seconds < StartTime Then StartTime = StartTime - 86400
        ' The date is written without zero padding, e.g. month 7 gives "7", unlike the file name.
        Retval = System.DateTime.Now.Year & "-"
        Retval = Retval & System.DateTime.Now.Month & "-"
        Retval = Retval & System.DateTime.Now.Day & Delimiter
        Retval = Retval & Seconds - StartTime

        If FirstLine Then
            FirstPass = True
            FirstLine = False
            ' The fixed three header names are joined with the chosen delimiter as well, so a tab
            ' or semicolon delimiter applies throughout.
            LogRow = Replace("LogID,LogEntryDate,LogEntrySeconds", ",", Delimiter)
            For I = 0 To ListView1.Items.Count - 1
                If ListView1.Items(I).Checked = True Then
                    LogRow = LogRow & Delimiter & ListView1.Items(I).SubItems(0).Text
                End If
            Next
            If AFRMode.Text <> "none" Then
                ' Commas in the wideband header are swapped for the chosen delimiter so its
                ' columns line up with the rest.
                LogRow = LogRow & Delimiter & Replace(Wideband.Header, ",", Delimiter)
            End If
            Header = LogRow
            ' The first return holds the header line and the first sample, separated by CRLF.
            LogRow = LogRow & vbCrLf & Samplenumber & Delimiter & Retval
        Else
            LogRow = Samplenumber & Delimiter & Retval
        End If
        Formula = ""
        Command = ""
        For I = 0 To ListView1.Items.Count - 1
            Application.DoEvents()
            If ListView1.Items(I).Checked = True Then
                Command = ListView1.Items(I).SubItems(2).Text
                Formula = ListView1.Items(I).SubItems(3).Text
                DisplayType = ListView1.Items(I).SubItems(4).Text
                ResponseLength = ListView1.Items(I).SubItems(5).Text
                ' ReplaceVars fills in other rows' shown values; rows earlier in the list already
                ' hold this pass's values, while later ones still hold the previous pass's.
                Formula = ReplaceVars(Formula)
                If ListView1.Items(I).SubItems(2).Text <> "--" Then
                    If DemoMode.Checked Then
                        TempData = ""
                        ' The demo makes ResponseLength+1 random characters in the range 0–254 and
                        ' puts the command byte in front. The result is cut to ResponseLength
                        ' characters so that it passes the echo check below.
                        For ln = 1 To ResponseLength + 1
                            TempData = TempData & Chr(Int(255 * Rnd(System.DateTime.Now.Ticks)))
                        Next
                        Bytes = Strings.Left(Chr(HexDec(Command)) & TempData, ResponseLength)
                        ' ResponseWait is the pause between request and read; Int truncates it,
                        ' and text that is not a number raises an error here.
                        D2XX_Unit_NET.Sleep(Int(ResponseWait.Text))
                    Else
                        SendByte(Command)
                        D2XX_Unit_NET.Sleep(Int(ResponseWait.Text))
                        Bytes = GetResponse(ResponseLength)
                    End If
                Else
                    ' Rows with "--" in the request column send nothing; the fake reply starts
                    ' with "--" so it passes the check below, and it is long enough to count as a
                    ' fresh value.
                    Bytes = "--" & Chr(255) & Chr(255) & Chr(255) & Chr(255)

                End If
                ' The first reply byte must echo the request byte. The hex comparison ignores
                ' case. If they differ, or there is no reply, nothing for this item is added to the row.
                If (Bytes <> "" AndAlso UCase(Strings.Right("00" & DecHex(Asc(Strings.Left(Bytes, 1))), 2)) = UCase(ListView1.Items(I).SubItems(2).Text)) Or Strings.Left(Bytes, 2) = "--" Then
                    Select Case Command
                        Case "yy"
                            If ResponseLength = 2 Then
                                ' Asc reads only the first character of its argument, so both
                                ' branches take the byte right after the echo, e.g. reply bytes
                                ' 0x17 0x40 give 64.
                                ReturnVariable = Asc(Strings.Right(Bytes, 1))
                            Else
                                ReturnVariable = Asc(Strings.Right(Bytes, Len(Bytes) - 1))

                            End If
                            label = Int(calceval(Formula, ReturnVariable, False))
                            'Handle global vars
                        Case "--"
                            ' A computed result is kept as a decimal when it converts, otherwise
                            ' as text.
                            ReturnVariable = calceval(Formula, "", 1)
                            Try
                                label = Convert.ToDecimal(ReturnVariable)
                            Catch
                                label = ReturnVariable

                            End Try


                        Case Else
                            Try
                                ' Int parses the "&h0" prefix and the text from hexString as one
                                ' hexadecimal number; an empty hex string leaves "&h0", which
                                ' gives 0.
                                ReturnVariable = calceval(Formula, Int("&h0" & hexString(Strings.Right(Bytes, Len(Bytes) - 1), "")), False)
                            Catch
                                ' Any failure to parse or evaluate is shown in the status window,
                                ' and the row value becomes "0" instead of stopping the log.
                                StatusWindow.Text = StatusWindow.Text & "Err: " & Err.Description & vbCrLf
                                ReturnVariable = "0"
                            End Try
                    End Select
                    ' "raw" shows every reply byte including the echo, "hex" and "bin" format the
                    ' computed value, and anything else is rounded to 3 decimals, e.g. 12.34567
                    ' gives 12.346, or kept as text when it is not a number.
                    Select Case LCase(DisplayType)
                        Case "raw"
                            label = "[" & hexString(Bytes, ":") & "]"
                        Case "hex"
                            label = "&h" & Hex(ReturnVariable)
                        Case "bin"
                            label = Binary(ReturnVariable)
                        Case Else
                            Try
                                label = Decimal.Round(Convert.ToDecimal(ReturnVariable), 3)
                            Catch
                                label = ReturnVariable
                            End Try
                    End Select
                    ' A reply holding only the echo byte reuses the previous good value in both
                    ' the list and the row; that value is empty until a good reply has been seen.
                    If Len(Bytes) > 1 Then
                        ListView1.Items(I).SubItems(1).Text = label
                        LastLogValue(I) = label
                        LogRow = LogRow & Delimiter & label

                    Else
                        ListView1.Items(I).SubItems(1).Text = LastLogValue(I)
                        LogRow = LogRow & Delimiter & LastLogValue(I)

                    End If
                End If
            End If
        Next
        Samplenumber = Samplenumber + 1
        If AFRMode.Text <> "none" Then

            ' Commas in the wideband log line are swapped for the chosen delimiter as well.
            ReturnVariable = LogRow & Delimiter & Replace(Wideband.LogLine, ",", Delimiter)

        Else
            ReturnVariable = LogRow
        End If
        ' LogData gets each row except the first, which also contains the header line.
        If FirstPass Then
            FirstPass = False
        Else
            LogData = ReturnVariable
        End If
        Return ReturnVariable

    End Function


    ''' <summary>
    ''' Swaps the wideband form when AFRMode changes. The old one is closed unless the saved choice
    ''' was "none" or this is the first call from Load. Then a new form is made with its own button
    ''' hidden and no control box, so it cannot be driven or closed from its own window.
    ''' </summary>
    Private Sub AFRMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AFRMode.SelectedIndexChanged
        If My.Settings.Wideband <> "none" And formload = False Then
            Wideband.close()
        Else
            formload = False
        End If
        Select Case AFRMode.Text
            Case "UTEC", "TUNER"
                Wideband = New UtecTunerLogger.TurboXS

                Wideband.Button1.Enabled = False
                Wideband.button1.visible = False
                Wideband.controlbox = False
                Wideband.visible = True
            Case "ZT2"
                Wideband = New ZT2Logger.ZT2

                Wideband.Button1.Enabled = False
                Wideband.button1.visible = False
                Wideband.controlbox = False
                Wideband.visible = True
            Case "AEM"
                Wideband = New AEMLogger.AEM

                Wideband.Button1.Enabled = False
                Wideband.button1.visible = False
                Wideband.controlbox = False
                Wideband.visible = True
            ' Any other entry, including "none", leaves a plain Object with none of the wideband
            ' members.
            Case Else
                Wideband = New Object
        End Select
        ' Saved at once, because the check at the top uses the saved name to know whether a form
        ' exists to close.
        My.Settings.Wideband = AFRMode.SelectedItem
        My.Settings.Save()


    End Sub

    Private Sub InjectorScale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InjScale.TextChanged

    End Sub

    Private Sub InjectorLatency_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InjLatency14v.TextChanged

    End Sub

    Private Sub Mitsulogger_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move

    End Sub

    Private Sub InjectorLatency11v_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InjLatency11v.TextChanged

    End Sub

    Private Sub ReDetect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReDetect.Click
        GetDevices()
    End Sub

    Private Sub Mitsulogger_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        System.Diagnostics.Process.Start("http://www.tuninggarage.example")
    End Sub
    ''' <summary>
    ''' Lowercases the formula, then replaces the three injector keywords with their field values
    ''' and each row's lowercased name with its shown value, e.g. "x*injectorscale" with scale 513
    ''' gives "x*513". Replacements run in that order, so a row name contained in a later row name
    ''' alters that name first.
    ''' </summary>
    Private Function ReplaceVars(ByVal iVar As String) As String
        Dim ItemValue As String
        Dim ItemName As String
        Dim I As Integer
        Dim TempVar14v As Double
        Dim TempVar11v As Double
        Dim InjectorPWscale As Double
        ' Val reads only leading numeric text and gives 0 when there is none, e.g. "1.5x" gives
        ' 1.5.
        TempVar14v = Val(InjLatency14v.Text)
        TempVar11v = Val(InjLatency11v.Text)
        InjectorPWscale = Val(InjScale.Text)
        iVar = Replace(LCase(iVar), "injectorlatency11v", TempVar11v)
        iVar = Replace(LCase(iVar), "injectorlatency14v", TempVar14v)

        iVar = Replace(LCase(iVar), "injectorscale", InjectorPWscale)

        For I = 0 To ListView1.Items.Count - 1
            ItemName = LCase(ListView1.Items(I).SubItems(0).Text)
            ItemValue = ListView1.Items(I).SubItems(1).Text
            iVar = Replace(LCase(iVar), ItemName, ItemValue)
        Next
        Return iVar
    End Function

End Class
