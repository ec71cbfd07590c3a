''' <summary>
''' Shared helpers for the logger form: one log stream is opened, written and closed through the
''' module's Logger field, and an expression evaluator substitutes a value for x. There are
''' conversions between decimal, hex and binary text, and serial-device routines that list devices,
''' send one byte, read back the receive queue and pulse a break. Several of these append status
''' messages to the form's StatusWindow text.
''' </summary>
Module UsefulFunctions
    Dim Logger As IO.TextWriter
    Sub LoadXML(ByVal fname As String)
        XMLFunc.Load(fname)
    End Sub
    Sub OpenLog(ByVal fName As String)
        Mitsulogger.StatusWindow.Text = Mitsulogger.StatusWindow.Text + "Opening new file " + fName + vbNewLine
        ' Logger is shared with WriteLog and Closelog, so OpenLog must run before either of them.
        Logger = New IO.StreamWriter(fName)
    End Sub
    Sub Closelog()
        Mitsulogger.StatusWindow.Text = Mitsulogger.StatusWindow.Text + "Closing Log File" + vbNewLine
        Logger.Close()
    End Sub
    Sub WriteLog(ByVal outP As String)
        Logger.WriteLine(outP)
    End Sub
    Function calceval(ByVal EvalF As String, ByVal EvalC As String, Optional ByVal mode As Integer = 0) As String
        Dim evaluator As New NET_Evaluator
        Dim result As String
        Try
            Dim tmpF As String = EvalF
            ' Mode 0 (the default) or any negative value puts EvalC in place of every x, so "x*2"
            ' with "10" becomes "10*2"; mode 1 or above evaluates EvalF unchanged.
            If (mode < 1) Then
                tmpF = Replace(EvalF, "x", EvalC)
            Else ' mode fix to just execute ! expression.. 
                tmpF = EvalF
            End If
            result = evaluator.Eval(tmpF).ToString
            Return result
            ' whatever the error is, report it
        Catch
            ' A failure is returned as the error's description text instead of being thrown, so
            ' callers get a message where they expected a number.
            result = Err.Description
            Mitsulogger.StatusWindow.Text = Mitsulogger.StatusWindow.Text + "Eval Err: " + result + " \\ " + EvalF + vbNewLine
            Return result
        End Try
    End Function
    Sub savexml(ByVal fname As String)
    End Sub
    Function Binary(ByVal bxv As String) As String
        Dim bytv As Integer
        bytv = Val(bxv)
        ' Val reads the leading number, so "5" gives 5, which is "101" in base 2; adding leading
        ' zeros and keeping the right 16 characters gives "0000000000000101".
        bxv = Right("00000000000000000" & Convert.ToString(Int(bytv), 2), 16)
        Return bxv
    End Function
    Function HexDec(ByVal hxv As String) As Integer
        Try
            Dim bytv As Integer
            ' Prefixing "&H0" makes Val read the text as hex, so "FF" gives 255 and empty input
            ' gives 0.
            bytv = Val("&H0" & hxv)
            Return bytv
        Catch
            Return 0
        End Try
    End Function
    Function DecHex(ByVal dxv As Integer) As String
        Dim hexstr As String = Hex(dxv)
        Return hexstr
    End Function
    Function hexString(ByVal inP As String, Optional ByVal delimiter As String = ":") As String
        Dim hstr As String = ""
        Dim miv As Integer
        For miv = 1 To Len(inP)
            ' Each character code becomes two hex digits, zero-padded and cut to the last two, so
            ' "AB" gives "41 42", and then "41:42" once the spaces become the delimiter.
            hstr = hstr + Right("0000" + DecHex(Asc(Mid$(inP, miv, 1))), 2) + " "
        Next
        hstr = Trim(hstr)
        hstr = Replace(hstr, " ", delimiter)
        Return hstr
    End Function
    Sub SendByte(ByVal tmpTXT)
        Dim byteOut As String
        Dim bOUT As Integer
        ' ** Converts text to equivalent ASCII value.
        byteOut = Chr(HexDec(Trim(tmpTXT)))

        ' One byte is written, the character whose code is the hex value of tmpTXT (" 1F " gives
        ' code 31); a failing status ends the sub without reporting.
        FT_Status = FT_Write_String(FT_Handle, byteOut, 1, bOUT)
        If (FT_Status <> FT_OK) Then
            Exit Sub
        End If

    End Sub
    Function GetResponse(Optional ByVal ByteCount As Integer = 0) As String
        Dim stmp As String
        Dim bOut As Integer
        FT_Status = FT_GetQueueStatus(FT_Handle, FT_RxQ_Bytes)
        If (FT_Status <> FT_OK) Then
            Return ""
        End If
        ' A ByteCount of 0 means reading as many bytes as the queue status just reported in
        ' FT_RxQ_Bytes.
        If ByteCount = 0 Then ByteCount = FT_RxQ_Bytes
        ' The buffer is padded with spaces; only the bOut bytes read are returned.
        stmp = Space(ByteCount + 1)
        FT_Status = FT_Read_String(FT_Handle, stmp, ByteCount, bOut)
        If (FT_Status <> FT_OK) Then
            Return ""
        End If
        Return Left(stmp, bOut)
    End Function
    Sub closeDevice()
        FT_Status = FT_Close(FT_Handle)
        If (FT_Status <> FT_OK) Then
            Exit Sub
        End If
    End Sub
    Sub initECU(ByVal da As String)
        FT_Status = FT_SetBreakOn(FT_Handle)
        If (FT_Status <> FT_OK) Then
            Exit Sub
        End If

        ' The break is held while Sleep(1800) runs, then cleared; if setting it fails, the delay
        ' and the clear are skipped.
        Sleep(1800)

        FT_Status = FT_SetBreakOff(FT_Handle)
        If (FT_Status <> FT_OK) Then
            Exit Sub
        End If
    End Sub
    Sub GetDevices()
        Dim OpenPortFound As Boolean

        Mitsulogger.DeviceIndex = 0
        Mitsulogger.FTDevice.Enabled = False
        Mitsulogger.FTDevice.Items.Clear()
        OpenPortFound = False

        Mitsulogger.StatusWindow.Text = ""
        Try
            ' Get Number of Devices connected...
            FT_Status = FT_GetNumberOfDevices(Mitsulogger.DeviceCount, vbNullChar, FT_LIST_NUMBER_ONLY)
            ' Demo mode is cleared once the count call returns, and turned back on for a count
            ' below one or an exception.
            Mitsulogger.DemoMode.Checked = False
            ' was Failure ?
            If (FT_Status <> FT_OK) Then
                Exit Sub
            End If
            ' OK Did we find any ????
            If (Mitsulogger.DeviceCount < 1) Then

                Mitsulogger.DemoMode.Checked = True
                Mitsulogger.TextBox1.Text = "Demo Mode, Click Start Again"
                Mitsulogger.StatusWindow.Text = Mitsulogger.StatusWindow.Text + "OOPS! No Device Detected.. Setting Demo Mode" + vbNewLine

            End If
        Catch
            Mitsulogger.DemoMode.Checked = True
            Mitsulogger.TextBox1.Text = "Demo Mode, Click Start Again"
            Mitsulogger.StatusWindow.Text = Mitsulogger.StatusWindow.Text + "OOPS! No Device Detected.. Setting Demo Mode" + vbNewLine
        End Try
        ' This replaces any demo-mode message in TextBox1 with the device count.
        Mitsulogger.TextBox1.Text = Mitsulogger.DeviceCount.ToString
        ' OK we have some.. show em...
        If (Mitsulogger.DeviceCount > 0) Then
            Mitsulogger.FTDevice.Enabled = True
            For Mitsulogger.DeviceIndex = 0 To Mitsulogger.DeviceCount - 1

                Mitsulogger.TempDevString = Space(16)
                ' Check serial number..
                FT_Status = FT_GetDeviceString(Mitsulogger.DeviceIndex, Mitsulogger.TempDevString, FT_LIST_BY_INDEX Or FT_OPEN_BY_SERIAL_NUMBER)
                If (FT_Status <> FT_OK) Then
                    Exit Sub
                End If
                ' end when we find a null..
                FT_Serial_Number = Left(Mitsulogger.TempDevString, InStr(1, Mitsulogger.TempDevString, vbNullChar) - 1)
                Mitsulogger.TextBox2.Text = FT_Serial_Number

                ' Check Description..
                Mitsulogger.TempDevString = Space(64)
                FT_Status = FT_GetDeviceString(Mitsulogger.DeviceIndex, Mitsulogger.TempDevString, FT_LIST_BY_INDEX Or FT_OPEN_BY_DESCRIPTION)
                If (FT_Status <> FT_OK) Then
                    Exit Sub
                End If
                FT_Description = Left(Mitsulogger.TempDevString, InStr(1, Mitsulogger.TempDevString, vbNullChar) - 1)
                Mitsulogger.TextBox3.Text = FT_Description


                Mitsulogger.FTDevice.Items.Add(FT_Description)
                ' Select Device chip on Load..
                If (Not OpenPortFound) And (InStr(LCase(FT_Description), "openport")) Then

                    Mitsulogger.FTDevice.SelectedIndex = Mitsulogger.DeviceIndex
                    OpenPortFound = True
                End If
            Next
            If Not OpenPortFound Then
                Mitsulogger.FTDevice.SelectedIndex = 0
            End If
        End If
    End Sub

End Module
