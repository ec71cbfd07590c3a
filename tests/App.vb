' Starts the ECU logger as a user does (MyApplication's Main, on a thread of its own) once for all
' tests, which then drive its window; a test asserts only on what it made itself.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module App
    Public ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ecu-tests", CStr(Process.GetCurrentProcess().Id))).FullName
    Private Window As MitsuLogger.Mitsulogger
    ' What the window showed right after it started.
    Public Started As String

    ' The running ECU logger window. The first use starts it with the "debug" argument, no device,
    ' and the ZT2 window saved as the wideband choice.
    Public ReadOnly Property Ecu As MitsuLogger.Mitsulogger
        Get
            If Window Is Nothing Then
                Environment.SetEnvironmentVariable("XDG_DATA_HOME", Folder)
                Environment.SetEnvironmentVariable("ECU_IMAGE", Nothing)
                MitsuLogger.My.Settings.Wideband = "ZT2"
                MitsuLogger.My.Settings.Save()
                Window = Start("debug")
                Started = Ui(Function() String.Join("|", Window.InjScale.Text, Window.LogDelimiter.Text, Window.BaudRate.Text, Window.DemoMode.Checked,
                    String.Join(",", Window.ListView1.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text)), Wideband().Name))
            End If
            Return Window
        End Get
    End Property

    Private Function Start(ByVal ParamArray args() As String) As MitsuLogger.Mitsulogger
        Dim UiThread As New Threading.Thread(Sub() MitsuLogger.My.MyApplication.Main(args))
        UiThread.IsBackground = True
        UiThread.Start()
        ' Invoke runs on the calling thread until the window has finished making its handle, which
        ' under Mono is only after its Load handler, so it waits for InvokeRequired.
        Dim Form As MitsuLogger.Mitsulogger = WaitFor(Function() Application.OpenForms.OfType(Of MitsuLogger.Mitsulogger).FirstOrDefault(Function(f) f.InvokeRequired))
        WaitFor(Function() CBool(Form.Invoke(Function() Form.StatusWindow.Text <> "" And Form.ReDetect.CanSelect)))
        Return Form
    End Function

    ' A child process: "Tests.exe ;" starts the program, types ";" into Log Delimiter and presses
    ' Exit; "Tests.exe" starts it and prints the Log Delimiter it shows.
    Sub Main(ByVal args() As String)
        Window = Start()
        If args.Length = 0 Then
            Console.Write(Ui(Function() Window.LogDelimiter.Text))
            Environment.Exit(0)
        End If
        Ui(Sub() Window.LogDelimiter.Text = args(0))
        Click(Window.Button2, False)
        Threading.Thread.Sleep(30000)
    End Sub

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Ecu.Invoke(f), T)
    End Function

    Public Sub Ui(ByVal a As Action)
        Ecu.Invoke(a)
    End Sub

    ' Clicks a button as a user does, once it can be clicked; with wait False it does not wait for
    ' the click's handler to end.
    Public Sub Click(ByVal button As Button, Optional ByVal wait As Boolean = True)
        WaitFor(Function() Ui(Function() button.CanSelect))
        If wait Then Ui(Sub() button.PerformClick()) Else Ecu.BeginInvoke(New MethodInvoker(Sub() button.PerformClick()))
    End Sub

    ' Calls f until it gives something other than Nothing or False, for 30 seconds at most.
    Public Function WaitFor(Of T)(ByVal f As Func(Of T)) As T
        Dim Deadline As Date = Now.AddSeconds(30)
        Do
            Try
                Dim Value As T = f()
                If Value IsNot Nothing AndAlso Not Value.Equals(False) Then Return Value
            Catch
            End Try
            If Now > Deadline Then Throw New TimeoutException()
            Threading.Thread.Sleep(100)
        Loop
    End Function

    ' The wideband window the ECU logger has open, if any.
    Public Function Wideband() As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible And Not TypeOf f Is MitsuLogger.Mitsulogger And Not f.Modal)
    End Function

    ' Waits for a modal dialog, closes it and gives its title.
    Public Function CloseDialog() As String
        Dim Dialog As Form = WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal))
        Dim Title As String = Ui(Function() Dialog.Text)
        Ui(Sub() Dialog.Close())
        Return Title
    End Function

    ' Chooses a wideband window in the ECU logger, a new one when it is the one already open.
    Public Sub Choose(ByVal mode As String)
        Ui(Sub()
               Ecu.AFRMode.SelectedItem = "none"
               Ecu.AFRMode.SelectedItem = mode
           End Sub)
    End Sub

    ' Ticks these items of the list and no others.
    Public Sub Ticks(ByVal ParamArray names() As String)
        Ui(Sub()
               For Each Item As ListViewItem In Ecu.ListView1.Items
                   Item.Checked = names.Contains(Item.Text)
               Next
           End Sub)
    End Sub

    ' Presses Start Logging, runs during while it logs, presses Stop Logging and gives the new
    ' log file.
    Public Function LogRun(Optional ByVal during As Action = Nothing) As String
        Dim Before() As String = Directory.GetFiles(Folder)
        Ui(Sub() Ecu.LogPath.Text = Folder & "\")
        Click(Ecu.Button1, False)
        WaitFor(Function() Ui(Function() Ecu.Button1.Text = "Stop Logging"))
        If during IsNot Nothing Then during()
        Threading.Thread.Sleep(1500)
        Click(Ecu.Button1)
        WaitFor(Function() Ui(Function() Ecu.StatusWindow.Text.Contains("Closing Log File")))
        Return Directory.GetFiles(Folder, "20*-*").Except(Before).Single()
    End Function

    ' Writes a new ECU image of 256 bytes, each 0 but those given as address, value pairs, and
    ' points the FTDI stand-in at it.
    Public Function EcuImage(ByVal ParamArray pairs() As Integer) As String
        Dim Image(255) As Byte
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Image(pairs(i)) = CByte(pairs(i + 1))
        Next
        Dim Name As String = Path.Combine(Folder, Guid.NewGuid().ToString("N"))
        File.WriteAllBytes(Name, Image)
        Environment.SetEnvironmentVariable("ECU_IMAGE", Name)
        Return Name
    End Function

    ' Plugs the cable in (with ECU_IMAGE naming image) or out (with Nothing) and presses Redetect.
    Public Sub Cable(ByVal image As String)
        Dim Window As MitsuLogger.Mitsulogger = Ecu
        Environment.SetEnvironmentVariable("ECU_IMAGE", image)
        Click(Window.ReDetect)
    End Sub
End Module

' A pseudo-terminal pair from socat: a wideband window sees Port, and what is written to Device
' reaches it.
Class Pty
    Implements IDisposable
    Public ReadOnly Port As String
    Public ReadOnly Device As FileStream
    Private ReadOnly Socat As Process

    Public Sub New(ByVal number As Integer)
        Port = "/dev/ttyUSB" & number
        Dim DevicePath As String = Path.Combine(Folder, "pty" & number)
        Socat = Process.Start("socat", "pty,link=" & Port & ",raw,echo=0 pty,link=" & DevicePath & ",raw,echo=0")
        WaitFor(Function() File.Exists(Port) And File.Exists(DevicePath))
        Device = New FileStream(DevicePath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
    End Sub

    Public Sub Send(ByVal ParamArray bytes() As Byte)
        Device.Write(bytes, 0, bytes.Length)
        Device.Flush()
    End Sub

    Public Sub Send(ByVal line As String)
        Send(Global.System.Text.Encoding.ASCII.GetBytes(line))
    End Sub

    ' The next byte the window writes, or -1 when none comes within five seconds.
    Public Function Received() As Integer
        Dim Reading As Threading.Tasks.Task(Of Integer) = Threading.Tasks.Task.Run(Function() Device.ReadByte())
        Return If(Reading.Wait(5000), Reading.Result, -1)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Socat.Kill()
        Device.Dispose()
    End Sub
End Class
