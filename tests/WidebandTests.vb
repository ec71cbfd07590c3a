''' <summary>
''' Checks each wideband window through the ECU logger. A socat pseudo-terminal pair acts as the
''' wideband device, the window is pointed at its port, and the test sends bytes or text lines
''' before or during a log run. Each test uses its own pty number, so the links they create do not
''' clash. The assertions look at the log's header and rows, the window's text box, the raw file and
''' the saved settings.
''' </summary>
Public Class WidebandTests

    ' Noise, a frame whose payload holds 0 1 2 (a new frame seems to start there, and is cut short
    ' by the next one), then a frame: sync 0 1 2 and ten payload bytes, EGT's high byte not 0.
    Private Shared ReadOnly Frame As Byte() = {7, 0, 1, 2, 147, 0, 1, 2, 0, 45, 0, 0, 255, 0, 0, 1, 2, 147, 16, 1, 100, 0, 45, 1, 0, 255, 0}

    <Fact>
    Public Sub Zt2FramesReachItsTextBoxesTheLogAndTheRawFile()
        Using Line As New Pty(91)
            Cable(Nothing)
            Ticks("RPM")
            Choose("ZT2")
            Dim Zt2 As ZT2Logger.ZT2 = CType(Wideband(), ZT2Logger.ZT2)
            Ui(Sub()
                   Zt2.ComPortName.SelectedItem = Line.Port
                   Zt2.LogPath.Text = Directory.CreateDirectory(Path.Combine(Folder, "raw")).FullName & "\"
                   Zt2.RawToDisk.Checked = True
                   Zt2.Cm.Text = "1"
               End Sub)
            Dim Lines() As String = File.ReadAllLines(LogRun(Sub()
                                                                  ' The window must write "X" first. The frame is sent
                                                                  ' only after that byte has been read, so it arrives
                                                                  ' while the run is logging.
                                                                  Assert.Equal(AscW("X"), Line.Received())
                                                                  Line.Send(Frame)
                                                              End Sub))
            Assert.EndsWith(",RPM,AFR,MAP,EGT,RPM,USER1", Lines(0))
            ' The row ends with the five wideband readings after the ECU's RPM, matching the last
            ' six names of the header.
            Assert.EndsWith(",14.7,272,4.5,23040.058982551,5", Lines.Last())
            ' The text box holds the names and values of the last frame on two lines; WaitFor gets
            ' Nothing until the box ends in ",5".
            Assert.Equal("AFR,MAP,EGT,RPM,USER1" & vbCrLf & "14.7,272,4.5,23040.058982551,5", WaitFor(Function() Ui(Function() If(Zt2.TextBox2.Text.EndsWith(",5"), Zt2.TextBox2.Text, Nothing))))
            ' The raw file holds every byte sent, including the noise and the frame that was cut
            ' short.
            Assert.Equal(Frame, File.ReadAllBytes(Directory.GetFiles(Path.Combine(Folder, "raw"), "ZT2_*.zt2").Single()))
            Choose("none")
            ' Choosing none closes the window's port.
            Assert.False(Zt2.SerialPort1.IsOpen)
        End Using
    End Sub

    <Fact>
    Public Sub Zt2PortThatDoesNotExistShowsCommunicationError()
        Cable(Nothing)
        ' COM3 is not a file, so opening it throws and the Communication Error dialog appears;
        ' logging still starts and stops.
        Ui(Sub() ZT2Logger.My.Settings.PortName = "COM3")
        Choose("ZT2")
        Click(Ecu.Button1, False)
        Assert.Equal("Communication Error", CloseDialog())
        WaitFor(Function() Ui(Function() Ecu.Button1.Text = "Stop Logging"))
        Click(Ecu.Button1)
        WaitFor(Function() Ui(Function() Ecu.StatusWindow.Text.Contains("Closing Log File")))
    End Sub

    <Fact>
    Public Sub Zt2SettingsAreSavedAndLoadedAgain()
        Using Line As New Pty(94)
            Choose("ZT2")
            Dim Zt2 As ZT2Logger.ZT2 = CType(Wideband(), ZT2Logger.ZT2)
            Ui(Sub()
                   Zt2.ComPortName.SelectedItem = Line.Port
                   Zt2.RawToDisk.Checked = True
               End Sub)
            Ui(Sub() ZT2Logger.My.Settings.SavePath = Folder)
            Click(Zt2.RawLogPath, False)
            CloseDialog()
            WaitFor(Function() Ui(Function() Zt2.LogPath.Text = Folder & "\"))
            Ui(Sub() Zt2.Cm.Text = "2")
            ' Reload drops any setting not yet saved, so the next window shows only what the first
            ' window saved, including Cm's "2" and the default 9600 baud.
            Ui(Sub() ZT2Logger.My.Settings.Reload())
            Choose("ZT2")
            Zt2 = CType(Wideband(), ZT2Logger.ZT2)
            Assert.Equal(Line.Port & "|True|2|9600|" & Folder & "\", Ui(Function() String.Join("|", Zt2.ComPortName.Text, Zt2.RawToDisk.Checked, Zt2.Cm.Text, Zt2.ComboBox2.Text, Zt2.LogPath.Text)))
            ' RawToDisk was saved as ticked, so it is cleared again so that later ZT2 windows do
            ' not start with it.
            Ui(Sub() Zt2.RawToDisk.Checked = False)
        End Using
    End Sub

    <Fact>
    Public Sub AemReadingEndsEachRow()
        Using Line As New Pty(92)
            Cable(Nothing)
            Ticks("RPM")
            Choose("AEM")
            Dim Aem As AEMLogger.AEM = CType(Wideband(), AEMLogger.AEM)
            Ui(Sub() Aem.ComPortName.SelectedItem = Line.Port)
            ' One reading is sent before logging and one during it. Every row ends in one of them,
            ' and the last row ends in the later one.
            Line.Send("14.7" & vbCrLf)
            Dim Lines() As String = File.ReadAllLines(LogRun(Sub() Line.Send("12.9" & vbCrLf)))
            Assert.EndsWith(",RPM,AFR", Lines(0))
            Assert.All(Lines.Skip(1), Sub(Row) Assert.Matches(",(14.7|12.9)$", Row))
            Assert.EndsWith(",12.9", Lines.Last())
        End Using
    End Sub

    <Fact>
    Public Sub UtecHeaderLineNamesTheColumnsOfItsValues()
        Using Line As New Pty(93)
            Cable(Nothing)
            Ticks("RPM")
            ' TUNER opens the same window type as UTEC, and each Choose opens a new window.
            Choose("TUNER")
            Assert.IsType(Of UtecTunerLogger.TurboXS)(Wideband())
            Choose("UTEC")
            Dim Utec As UtecTunerLogger.TurboXS = CType(Wideband(), UtecTunerLogger.TurboXS)
            Ui(Sub() Utec.ComPortName.SelectedItem = Line.Port)
            ' The header line is sent first, so the log's header carries the UTEC's column names
            ' after the ECU's RPM.
            Line.Send("RPM,Boost,AFR" & vbCrLf & "3000,12.5,11.8" & vbCrLf)
            Dim Lines() As String = File.ReadAllLines(LogRun())
            Assert.EndsWith(",RPM,RPM,Boost,AFR", Lines(0))
            Assert.EndsWith(",3000,12.5,11.8", Lines(1))
        End Using
    End Sub
End Class
