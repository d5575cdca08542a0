' Stand-in for System.IO.Ports.SerialPort, compiled into 001 off Windows only (see README): Mono's own
' class never raises DataReceived, throws on ReceivedBytesThreshold and cannot open a pseudo-terminal.
' It holds only the members 001 calls, and moves the real bytes to and from the port's device file.
Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits System.ComponentModel.Component

        Public Property PortName As String
        Public Property BaudRate As Integer = 9600
        Public Property Parity As Parity
        Public Property DataBits As Integer = 8
        Public Property StopBits As StopBits = StopBits.One
        Public Property Encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Public Property ReceivedBytesThreshold As Integer = 1

        Public Event DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)

        Private port As System.IO.FileStream
        Private ReadOnly received As New List(Of Byte)
        Private ReadOnly reading As New Object
        Private context As System.Threading.SynchronizationContext

        Private Declare Function tcgetattr Lib "libc" (ByVal fd As Integer, ByVal settings As Byte()) As Integer
        Private Declare Function cfsetspeed Lib "libc" (ByVal settings As Byte(), ByVal speed As UInteger) As Integer
        Private Declare Function tcsetattr Lib "libc" (ByVal fd As Integer, ByVal actions As Integer, ByVal settings As Byte()) As Integer

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' The USB and ACM serial devices only: /dev/ttyS* is this machine's console.
        ''' </summary>
        Public Shared Function GetPortNames() As String()
            Dim names As New List(Of String)
            names.AddRange(System.IO.Directory.GetFiles("/dev", "ttyUSB*"))
            names.AddRange(System.IO.Directory.GetFiles("/dev", "ttyACM*"))
            names.Sort()
            Return names.ToArray()
        End Function

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return port IsNot Nothing
            End Get
        End Property

        Public Sub Open()
            port = New System.IO.FileStream(PortName, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite, 1)
            ' The line speed: 001 opens at 9600 or 19200, Linux's B9600 and B19200 (13 and 14).
            Dim settings(255) As Byte
            Dim fd As Integer = port.SafeFileHandle.DangerousGetHandle().ToInt32()
            tcgetattr(fd, settings)
            cfsetspeed(settings, If(BaudRate = 19200, 14UI, 13UI))
            tcsetattr(fd, 0, settings)
            SyncLock received
                received.Clear()
            End SyncLock
            context = System.Threading.SynchronizationContext.Current
            Dim reader As New System.Threading.Thread(AddressOf Receive)
            reader.IsBackground = True
            reader.Start(port)
        End Sub

        ''' <summary>
        ''' Waits for a read under way (at most 0.1 s), so that no reader of this port takes bytes that come
        ''' after, but not for the reader thread: it may be held in the form's Invoke while a message box is up.
        ''' </summary>
        Public Sub Close()
            Dim device As System.IO.FileStream = port
            SyncLock reading
                port = Nothing
            End SyncLock
            If device IsNot Nothing Then device.Close()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            port.Write(buffer, offset, count)
            port.Flush()
        End Sub

        Public Sub Write(ByVal text As String)
            Dim bytes As Byte() = Encoding.GetBytes(text)
            Write(bytes, 0, bytes.Length)
        End Sub

        Public Function ReadExisting() As String
            SyncLock received
                Dim text As String = Encoding.GetString(received.ToArray())
                received.Clear()
                Return text
            End SyncLock
        End Function

        ''' <summary>
        ''' Reads the device until the port is closed; a read returns 0 bytes after 0.1 s without data.
        ''' DataReceived is raised on the thread that opened the port, as a form's handler that Invokes
        ''' itself runs: Mono's InvokeRequired is False for a control that has no handle yet (001's hidden
        ''' txtReceive), so the handler would run on this thread. The reader waits for it, as in Invoke.
        ''' </summary>
        Private Sub Receive(ByVal state As Object)
            Dim device As System.IO.FileStream = CType(state, System.IO.FileStream)
            Dim chunk(255) As Byte
            Dim count As Integer
            Do
                SyncLock reading
                    If device IsNot port Then Exit Do
                    count = device.Read(chunk, 0, chunk.Length)
                    If count > 0 Then
                        SyncLock received
                            received.AddRange(chunk.Take(count))
                            count = received.Count
                        End SyncLock
                    End If
                End SyncLock
                If count > 0 AndAlso count >= ReceivedBytesThreshold Then
                    If context Is Nothing Then
                        RaiseEvent DataReceived(Me, New SerialDataReceivedEventArgs(SerialData.Chars))
                    Else
                        context.Send(Sub(e) RaiseEvent DataReceived(Me, CType(e, SerialDataReceivedEventArgs)), New SerialDataReceivedEventArgs(SerialData.Chars))
                    End If
                End If
            Loop
        End Sub

    End Class

    Public Class SerialDataReceivedEventArgs
        Inherits EventArgs

        Public ReadOnly Property EventType As SerialData

        Friend Sub New(ByVal eventType As SerialData)
            Me.EventType = eventType
        End Sub

    End Class

End Namespace
