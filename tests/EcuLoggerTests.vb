''' <summary>
''' Drives the one shared ECU logger window through its buttons, fields and item list. It checks the
''' status text, the state of the controls and the log files each run writes. Tests run one at a
''' time, and each first sets up what it relies on: Cable plugs or unplugs the ECU image, Choose
''' picks the wideband window and Ticks picks the logged items. A test that changes an item's
''' formula or the delimiter puts it back afterwards, because later tests use the same window.
''' </summary>
Public Class EcuLoggerTests

    ''' <summary>
    ''' Reads the status on the window's thread through Ui, as every control read in these tests
    ''' does.
    ''' </summary>
    Private Shared Function Status() As String
        Return Ui(Function() Ecu.StatusWindow.Text)
    End Function

    <Fact>
    Public Sub StartFillsTheWindowFromSettingsAndRequestIdXml()
        Assert.True(Ecu.DebugMode)
        ' Started holds the first state, read once when Ecu started the window: injector scale,
        ' delimiter, baud rate, demo mode, ticked items and the open wideband window, joined by
        ' "|".
        Assert.Equal("513|,|15625|True|RPM,Coolant,TPS,Timing,InjPulse,Duty,Knock,Flags|ZT2", Started)
        Assert.Equal(10, Ui(Function() Ecu.ListView1.Items.Count))
    End Sub

    <Fact>
    Public Sub RedetectListsTheCableOrFallsBackToDemoMode()
        ' Setting ECU_IMAGE makes one device appear on Redetect; with no image the list is empty
        ' and the logger falls back to demo mode.
        Cable(EcuImage())
        Assert.Equal("OpenPort ECU image", Ui(Function() Ecu.FTDevice.SelectedItem))
        Assert.False(Ui(Function() Ecu.DemoMode.Checked))
        Cable(Nothing)
        Assert.True(Ui(Function() Ecu.DemoMode.Checked And Ecu.FTDevice.Items.Count = 0))
        Assert.Contains("No Device Detected", Status())
    End Sub

    <Fact>
    Public Sub DemoLogWritesTheHeaderThenARowPerPass()
        Cable(Nothing)
        Choose("none")
        Ticks("RPM", "Duty", "Knock")
        Dim Log As String = LogRun()
        ' With the delimiter ",", the log is named by date and time and ends in .csv.
        Assert.Matches("[\\/]\d{4}-\d\d-\d\d-\d{6}\.csv$", Log)
        Dim Lines() As String = File.ReadAllLines(Log)
        Assert.Equal("LogID,LogEntryDate,LogEntrySeconds,RPM,Duty,Knock", Lines(0))
        ' The first row has LogID 0, the date and the seconds, then RPM and Duty as numbers and
        ' Knock in hex with an "&h" prefix.
        Assert.Matches("^0,\d{4}-\d{1,2}-\d{1,2},[\d.]+,[\d.]+,[\d.]+,&h[0-9A-F]+$", Lines(1))
        Assert.StartsWith("1,", Lines(2))
        Assert.Equal("Starting Logger in Demo mode..." & vbCrLf & "Opening new file " & Folder & "\" & Path.GetFileName(Log) & vbNewLine & "Closing Log File" & vbNewLine, Status())
    End Sub

    <Fact>
    Public Sub AnotherDelimiterSeparatesTheLogAndNamesItTxt()
        Cable(Nothing)
        Choose("none")
        Ticks("RPM", "Coolant")
        Ui(Sub() Ecu.LogDelimiter.Text = ";")
        Dim Log As String = LogRun()
        Ui(Sub() Ecu.LogDelimiter.Text = ",")
        ' A delimiter other than "," gives the .txt extension.
        Assert.EndsWith(".txt", Log)
        Dim Lines() As String = File.ReadAllLines(Log)
        Assert.Equal("LogID;LogEntryDate;LogEntrySeconds;RPM;Coolant", Lines(0))
        Assert.Matches("^1;[^,;]+;[^,;]+;[^,;]+;[^,;]+$", Lines(2))
    End Sub

    ' RPM's reply byte is a space (32). The image ends after RPM's address, so Boost gets no reply
    ' and is left out of the rows.
    <Fact>
    Public Sub LiveLogPutsTheEcuReplyIntoTheItemFormula()
        Dim Image As String = EcuImage(&H21, &H20)
        ' Take(&H22) keeps offsets 0 through &H21, so RPM's address is the image's last byte. Its
        ' reply of 32 times 31.25 gives the 1000 seen in each row.
        File.WriteAllBytes(Image, File.ReadAllBytes(Image).Take(&H22).ToArray())
        Cable(Image)
        Choose("none")
        Ticks("RPM", "Boost")
        Dim Lines() As String = File.ReadAllLines(LogRun())
        Assert.StartsWith("Starting Logger in Live Mode", Status())
        Assert.Equal("LogID,LogEntryDate,LogEntrySeconds,RPM,Boost", Lines(0))
        Assert.EndsWith(",1000", Lines(1))
        Assert.EndsWith(",1000", Lines.Last())
    End Sub

    ' Duty's formula here also takes the injector latencies as typed in their fields.
    <Fact>
    Public Sub ValuesShowAsTheirDisplayTypeAndComputedItemsUseTheOthersAndTheLatencies()
        Cable(EcuImage(&H21, 200, &H29, 40, &H26, &HAB, &H2, 5, &H13, &H7F))
        Choose("none")
        Ticks("RPM", "InjPulse", "Duty", "Knock", "Flags", "Reply")
        Ui(Sub()
               Ecu.InjLatency14v.Text = "0.432" : Ecu.InjLatency11v.Text = "0.672"
               Ecu.ListView1.Items("Duty").SubItems(3).Text = "rpm*injpulse/1200+injectorlatency14v*1000+injectorlatency11v*1000"
           End Sub)
        Try
            Dim Row() As String = File.ReadAllLines(LogRun())(1).Split(","c)
            ' RPM is 200*31.25 = 6250. Duty is 6250*10.26/1200 + 0.432*1000 + 0.672*1000 = 53.4375
            ' + 432 + 672 = 1157.4375, shown as 1157.438. Knock 171 shows as "&hAB", Flags 5 shows
            ' as sixteen binary digits, and Reply shows its address and byte in hex.
            Assert.Equal({"6250", "10.26", "1157.438", "&hAB", "0000000000000101", "[13:7F]"}, Row.Skip(3))
        Finally
            ' The formula is restored in Finally, so a failed assert does not leave it for later
            ' tests.
            Ui(Sub() Ecu.ListView1.Items("Duty").SubItems(3).Text = "rpm*injpulse/1200")
        End Try
    End Sub

    <Fact>
    Public Sub FormulaErrorIsReportedAndTheRestOfTheRowLogged()
        Cable(EcuImage(&H21, 200, &H7, 100))
        Choose("none")
        Ticks("RPM", "Coolant")
        ' "x*" cannot be evaluated, so the error goes to the status while the row still ends in
        ' Coolant's 60, computed from its byte 100.
        Ui(Sub() Ecu.ListView1.Items("RPM").SubItems(3).Text = "x*")
        Try
            Dim Lines() As String = File.ReadAllLines(LogRun())
            Assert.Contains("Eval Err: ", Status())
            Assert.EndsWith(",60", Lines(1))
        Finally
            Ui(Sub() Ecu.ListView1.Items("RPM").SubItems(3).Text = "x*31.25")
        End Try
    End Sub

    ' An item whose reply is its echo alone repeats its last value; it leaves its data byte
    ' behind, so the next replies no longer echo their requests and are left out of the rows.
    <Fact>
    Public Sub ReplyOfTheEchoAloneRepeatsTheLastValueAndAWrongEchoIsLeftOut()
        Cable(EcuImage(&H21, 200, &H7, 100))
        Choose("none")
        Ticks("RPM", "Coolant")
        ' This first run shows that both items reply normally before Coolant's column 5 is
        ' changed.
        Assert.EndsWith(",6250,60", File.ReadAllLines(LogRun()).Last())
        Ui(Sub() Ecu.ListView1.Items("Coolant").SubItems(5).Text = "1")
        Try
            Dim Lines() As String = File.ReadAllLines(LogRun())
            Assert.EndsWith(",6250,60", Lines(1))
            ' Three fields means LogID, date and seconds alone: neither RPM nor Coolant reached
            ' the row.
            Assert.Equal(3, Lines(2).Split(","c).Length)
        Finally
            Ui(Sub() Ecu.ListView1.Items("Coolant").SubItems(5).Text = "2")
        End Try
    End Sub

    <Fact>
    Public Sub SilentEcuEndsAfterFiveAttemptsInInitializationTimeout()
        ' ECU_IMAGE names a file that does not exist. The device is still listed, but no written
        ' byte is answered, so every attempt times out.
        Cable(Path.Combine(Folder, "missing.bin"))
        Choose("none")
        Click(Ecu.Button1, False)
        WaitFor(Function() Status().EndsWith("Initialization Timeout...."))
        ' Splitting on the marker gives one more piece than there are attempts, hence the minus
        ' one.
        Assert.Equal(5, Status().Split({"Initializing....."}, StringSplitOptions.None).Length - 1)
        Assert.True(Ui(Function() Ecu.ReDetect.Enabled And Ecu.DemoMode.Enabled And Ecu.Button1.Text = "Start Logging"))
        ' The cable is closed again, so the next start opens it.
        EcuImage(&H21, 200)
        Ticks("RPM")
        Assert.EndsWith(",6250", File.ReadAllLines(LogRun()).Last())
    End Sub

    <Fact>
    Public Sub UnpluggedCableFailsToOpenAndEnablesTheControlsAgain()
        Cable(EcuImage())
        ' The device stays in the list, but with ECU_IMAGE cleared, opening it by description
        ' fails and a dialog is shown.
        Environment.SetEnvironmentVariable("ECU_IMAGE", Nothing)
        Choose("none")
        Click(Ecu.Button1, False)
        CloseDialog()
        Assert.True(WaitFor(Function() Ui(Function() Ecu.ReDetect.Enabled And Ecu.FTDevice.Enabled)))
        Assert.Equal("Starting Logger in Live Mode" & vbCrLf, Status())
    End Sub

    <Fact>
    Public Sub ResetToDefaultPutsBackTheDefaults()
        Ui(Sub()
               Ecu.InjScale.Text = "1" : Ecu.InjLatency14v.Text = "1" : Ecu.InjLatency11v.Text = "1"
               Ecu.BaudRate.Text = "1" : Ecu.ResponseWait.Text = "1" : Ecu.LogDelimiter.Text = "|"
           End Sub)
        Click(Ecu.Button3)
        Assert.Equal("513 0.432 0.672 15625 0 ,", Ui(Function() String.Join(" ", Ecu.InjScale.Text, Ecu.InjLatency14v.Text, Ecu.InjLatency11v.Text, Ecu.BaudRate.Text, Ecu.ResponseWait.Text, Ecu.LogDelimiter.Text)))
    End Sub

    <Fact>
    Public Sub BrowseEndsTheLogPathInABackslash()
        Ui(Sub() Ecu.LogPath.Text = Folder)
        ' The click is not waited for because the folder dialog it shows is modal; CloseDialog
        ' closes that dialog.
        Click(Ecu.Button4, False)
        CloseDialog()
        Assert.Equal(Folder & "\", WaitFor(Function() Ui(Function() If(Ecu.LogPath.Text.EndsWith("\"), Ecu.LogPath.Text, Nothing))))
    End Sub

    <Fact>
    Public Sub ExitSavesTheSettingsForTheNextStart()
        Dim Run As Func(Of String, String) =
            Function(args)
                Dim Info As New ProcessStartInfo("mono", "Tests.exe " & args)
                Info.UseShellExecute = False
                Info.RedirectStandardOutput = True
                Info.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
                ' The child keeps its settings in a folder of its own, so its Exit leaves this
                ' process's settings alone, and no device is listed for it.
                Info.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(Folder, "child")
                Info.EnvironmentVariables.Remove("ECU_IMAGE")
                Using Child As Process = Process.Start(Info)
                    Dim Output As String = Child.StandardOutput.ReadToEnd()
                    Assert.True(Child.WaitForExit(60000))
                    Return Output
                End Using
            End Function
        ' The first child types ";" and presses Exit. The second child starts fresh and prints the
        ' delimiter it loaded, which shows that the first child saved it.
        Run(";")
        Assert.EndsWith(";", Run(""))
    End Sub

    ' Mono 6.8 runs the address as a program found on PATH and never reaches xdg-open (a known
    ' Mono bug), so a program named after the address stands in for the browser here.
    <Fact>
    Public Sub WebLinkOpensTheSite()
        Dim Browser As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Folder, "http:")).FullName, "www.tuninggarage.example")
        File.WriteAllText(Browser, "#!/bin/sh" & vbLf & "touch " & Folder & "/opened" & vbLf)
        Process.Start("chmod", "+x " & Browser).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' LinkLabel has no public way to click a link, so its protected OnLinkClicked is called
        ' through reflection with the first link.
        Ui(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ecu.LinkLabel1, {New LinkLabelLinkClickedEventArgs(Ecu.LinkLabel1.Links(0))}))
        ' The script touches the "opened" file, so that file appearing shows the link was
        ' followed.
        WaitFor(Function() File.Exists(Folder & "/opened"))
    End Sub
End Class
