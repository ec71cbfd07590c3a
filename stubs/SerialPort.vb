' Stand-in for System.IO.Ports.SerialPort, compiled into each wideband window in place of System.dll's:
' under Mono 6.8 the real class never raises DataReceived and cannot open a pseudo-terminal. This one
' opens the file that PortName names (a tty, or one end of a socat pty pair), and a background reader
' queues what arrives and raises DataReceived. Only the members the wideband windows use are here.
Namespace Global.System.IO.Ports
    Friend Class SerialPort
        Inherits Global.System.ComponentModel.Component

        Public Event DataReceived As SerialDataReceivedEventHandler
        Public Event ErrorReceived As SerialErrorReceivedEventHandler
        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property DataBits As Integer = 8
        Public Property Parity As Parity = Parity.None
        Public Property StopBits As StopBits = StopBits.One
        Public Property ReadTimeout As Integer = -1
        Public Property WriteTimeout As Integer = -1
        Private Port As FileStream
        Private Reader As Global.System.Threading.Thread
        Private ReadOnly Received As New Global.System.Collections.Generic.Queue(Of Byte)

        Public Sub New(ByVal container As Global.System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return Port IsNot Nothing
            End Get
        End Property

        Public Sub Open()
            Port = New FileStream(PortName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Reader = New Global.System.Threading.Thread(AddressOf ReadLoop)
            Reader.IsBackground = True
            Reader.Start(Port)
        End Sub

        Private Sub ReadLoop(ByVal source As Object)
            Dim Stream As FileStream = CType(source, FileStream)
            Dim Buffer(255) As Byte
            Dim Count As Integer
            Try
                Do
                    Count = Stream.Read(Buffer, 0, Buffer.Length)
                    If Count <= 0 Or Port IsNot Stream Then Exit Do
                    SyncLock Received
                        For i As Integer = 0 To Count - 1
                            Received.Enqueue(Buffer(i))
                        Next
                    End SyncLock
                    RaiseEvent DataReceived(Me, Nothing)
                Loop
            Catch ex As IOException
                ' The device went away: the reader ends.
            End Try
        End Sub

        Public Sub Close()
            If Port Is Nothing Then Exit Sub
            Dim Stream As FileStream = Port
            Port = Nothing
            ' The reader is ended before the file is closed: under Mono a read that waits would
            ' otherwise go on with the file's number, which the next file opened is given.
            Reader.Abort()
            Reader.Join()
            Stream.Close()
            SyncLock Received
                Received.Clear()
            End SyncLock
        End Sub

        Public Sub Write(ByVal text As String)
            Dim Bytes() As Byte = Global.System.Text.Encoding.ASCII.GetBytes(text)
            Port.Write(Bytes, 0, Bytes.Length)
            Port.Flush()
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock Received
                    Return Received.Count
                End SyncLock
            End Get
        End Property

        Public Function ReadByte() As Integer
            SyncLock Received
                Return Received.Dequeue()
            End SyncLock
        End Function

        Public Shared Function GetPortNames() As String()
            Dim Names As New Global.System.Collections.Generic.List(Of String)
            For Each Pattern As String In {"ttyS*", "ttyUSB*", "ttyACM*"}
                Names.AddRange(Directory.GetFiles("/dev", Pattern))
            Next
            Return Names.ToArray()
        End Function
    End Class
End Namespace
