' Stand-in for FTDI's D2XX driver module (a Windows DLL), with a USB cable and an ECU behind it. Only
' the members the ECU logger uses are here. The environment variable ECU_IMAGE names a file that acts
' as the ECU's memory: when it is set, one "OpenPort" device is listed. Each byte written is answered
' by its echo and the image's byte at that offset; past the image's end, or with no readable image,
' nothing is answered. As with the real driver, an open device cannot be opened again until it is
' closed. Strings carry bytes as VB's Chr and Asc do.
Module D2XX_Unit_NET
    Public FT_Status As Integer
    Public FT_Handle As Integer
    Public FT_Description As String
    Public FT_Serial_Number As String
    Public FT_RxQ_Bytes As Integer

    Public Const FT_OK As Integer = 0
    Private Const FT_DEVICE_NOT_FOUND As Integer = 2
    Private Const FT_DEVICE_NOT_OPENED As Integer = 3
    Public Const FT_LIST_NUMBER_ONLY As Integer = &H80000000
    Public Const FT_LIST_BY_INDEX As Integer = &H40000000
    Public Const FT_OPEN_BY_SERIAL_NUMBER As Integer = 1
    Public Const FT_OPEN_BY_DESCRIPTION As Integer = 2
    Public Const FT_PURGE_RX As Integer = 1
    Public Const FT_PURGE_TX As Integer = 2
    Public Const FT_BITS_8 As Integer = 8
    Public Const FT_STOP_BITS_1 As Integer = 0
    Public Const FT_PARITY_NONE As Integer = 0
    Public Const FT_FLOW_NONE As Integer = &H0

    Private Const DeviceSerial As String = "ECU00001"
    Private Const DeviceDescription As String = "OpenPort ECU image"
    Private RxQueue As String = ""
    Private Opened As Boolean

    Private Function DevicePresent() As Boolean
        Return Environment.GetEnvironmentVariable("ECU_IMAGE") <> ""
    End Function

    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    Public Function FT_GetNumberOfDevices(ByRef NumDevs As Integer, ByVal pArg As String, ByVal dwFlags As Integer) As Integer
        NumDevs = If(DevicePresent(), 1, 0)
        Return FT_OK
    End Function

    Public Function FT_GetDeviceString(ByVal DeviceIndex As Integer, ByRef Buffer As String, ByVal dwFlags As Integer) As Integer
        If Not DevicePresent() Or DeviceIndex <> 0 Then Return FT_DEVICE_NOT_FOUND
        Buffer = If((dwFlags And FT_OPEN_BY_DESCRIPTION) <> 0, DeviceDescription, DeviceSerial) & vbNullChar
        Return FT_OK
    End Function

    Public Function FT_OpenByDescription(ByVal Description As String, ByVal dwFlags As Integer, ByRef Handle As Integer) As Integer
        If Not DevicePresent() Or Description <> DeviceDescription Or Opened Then Return FT_DEVICE_NOT_OPENED
        Handle = 1
        Opened = True
        RxQueue = ""
        Return FT_OK
    End Function

    Public Function FT_ResetDevice(ByVal Handle As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_Purge(ByVal Handle As Integer, ByVal Mask As Integer) As Integer
        If (Mask And FT_PURGE_RX) <> 0 Then RxQueue = ""
        Return FT_OK
    End Function

    Public Function FT_SetBaudRate(ByVal Handle As Integer, ByVal BaudRate As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_SetDataCharacteristics(ByVal Handle As Integer, ByVal WordLength As Integer, ByVal StopBits As Integer, ByVal Parity As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_SetFlowControl(ByVal Handle As Integer, ByVal FlowControl As Integer, ByVal Xon As Integer, ByVal Xoff As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_SetTimeouts(ByVal Handle As Integer, ByVal ReadTimeout As Integer, ByVal WriteTimeout As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_GetLatencyTimer(ByVal Handle As Integer, ByRef Latency As Integer) As Integer
        Latency = 16
        Return FT_OK
    End Function

    Public Function FT_SetLatencyTimer(ByVal Handle As Integer, ByVal Latency As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_SetBreakOn(ByVal Handle As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_SetBreakOff(ByVal Handle As Integer) As Integer
        Return FT_OK
    End Function

    Public Function FT_Write_String(ByVal Handle As Integer, ByVal Buffer As String, ByVal BytesToWrite As Integer, ByRef BytesWritten As Integer) As Integer
        Dim Image() As Byte = {}
        Try
            Image = IO.File.ReadAllBytes(Environment.GetEnvironmentVariable("ECU_IMAGE"))
        Catch
        End Try
        For i As Integer = 1 To BytesToWrite
            Dim Address As Integer = Asc(Mid(Buffer, i, 1))
            If Address < Image.Length Then RxQueue = RxQueue & Chr(Address) & Chr(Image(Address))
        Next
        BytesWritten = BytesToWrite
        Return FT_OK
    End Function

    Public Function FT_GetQueueStatus(ByVal Handle As Integer, ByRef RxBytes As Integer) As Integer
        RxBytes = Len(RxQueue)
        Return FT_OK
    End Function

    ' Up to BytesToRead queued bytes are put in place of the buffer's first characters.
    Public Function FT_Read_String(ByVal Handle As Integer, ByRef Buffer As String, ByVal BytesToRead As Integer, ByRef BytesReturned As Integer) As Integer
        BytesReturned = Math.Min(BytesToRead, Len(RxQueue))
        Buffer = Left(RxQueue, BytesReturned) & Mid(Buffer, BytesReturned + 1)
        RxQueue = Mid(RxQueue, BytesReturned + 1)
        Return FT_OK
    End Function

    Public Function FT_Close(ByVal Handle As Integer) As Integer
        RxQueue = ""
        Opened = False
        Return FT_OK
    End Function
End Module
