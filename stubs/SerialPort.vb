' Stand-in for System.IO.Ports.SerialPort, compiled into the program only off Windows. Mono's class
' throws NotImplementedException from the ReceivedBytesThreshold and DiscardNull setters, cannot
' open a pseudo-terminal and never raises DataReceived. Declared in System.IO.Ports, this class
' takes the place of System.dll's; Parity, StopBits and the DataReceived types stay System's.
' It holds only the members the program uses, and does the work on the device file itself. Like
' the real class, it refuses an empty port name, a baud rate of 0 and a write to a closed port.
Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits ComponentModel.Component

        Public Event DataReceived As SerialDataReceivedEventHandler

        Private name As String
        Private baud As Integer = 9600

        Public Property PortName As String
            Get
                Return name
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then Throw New ArgumentException("The port name is empty.")
                name = value
            End Set
        End Property

        Public Property BaudRate As Integer
            Get
                Return baud
            End Get
            Set(value As Integer)
                If value <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(BaudRate), "The baud rate must be above 0.")
                baud = value
            End Set
        End Property

        Public Property DataBits As Integer = 8
        Public Property Parity As Parity = Parity.None
        Public Property StopBits As StopBits = StopBits.One
        Public Property RtsEnable As Boolean
        Public Property DtrEnable As Boolean
        Public Property ReceivedBytesThreshold As Integer = 1
        Public Property DiscardNull As Boolean
        Public Property ReadTimeout As Integer = -1
        Public Property WriteTimeout As Integer = -1

        Private reader, writer As FileStream
        Private readerThread As Threading.Thread
        Private ReadOnly received As New System.Text.StringBuilder
        Private opened As Boolean

        Public Sub New()
        End Sub

        Public Sub New(container As ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return opened
            End Get
        End Property

        Public Shared Function GetPortNames() As String()
            Dim names As New List(Of String)
            For Each pattern In {"ttyS*", "ttyUSB*", "ttyACM*"}
                names.AddRange(Directory.GetFiles("/dev", pattern))
            Next
            Return names.ToArray()
        End Function

        Public Sub Open()
            ' "min 0 time 1": a read gives up after 0.1 s, so the reader sees Dispose in time.
            Dim stty = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("stty",
                "-F " & PortName & " " & BaudRate & " raw -echo min 0 time 1") With {
                .UseShellExecute = False, .RedirectStandardError = True})
            Dim sttyError = stty.StandardError.ReadToEnd()
            stty.WaitForExit()
            If stty.ExitCode <> 0 Then Throw New IOException(sttyError.Trim())
            reader = New FileStream(PortName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            writer = New FileStream(PortName, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
            opened = True
            readerThread = New Threading.Thread(AddressOf ReadLoop) With {.IsBackground = True}
            readerThread.Start()
        End Sub

        Private Sub ReadLoop()
            Dim buffer(1023) As Byte
            Dim args = CType(Activator.CreateInstance(GetType(SerialDataReceivedEventArgs),
                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing,
                New Object() {SerialData.Chars}, Nothing), SerialDataReceivedEventArgs)
            While opened
                Dim count As Integer
                Try
                    count = reader.Read(buffer, 0, buffer.Length)
                Catch ex As IOException
                    Exit While
                End Try
                If count = 0 Then Continue While
                Dim chars = System.Text.Encoding.ASCII.GetString(buffer, 0, count)
                If DiscardNull Then chars = chars.Replace(ChrW(0), "")
                SyncLock received
                    received.Append(chars)
                End SyncLock
                RaiseEvent DataReceived(Me, args)
            End While
        End Sub

        Public Sub Write(text As String)
            If Not opened Then Throw New InvalidOperationException("The port is closed.")
            Dim bytes = System.Text.Encoding.ASCII.GetBytes(text)
            writer.Write(bytes, 0, bytes.Length)
            writer.Flush()
        End Sub

        Public Function ReadExisting() As String
            SyncLock received
                ReadExisting = received.ToString()
                received.Clear()
            End SyncLock
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If opened Then
                opened = False
                readerThread.Join()
                reader.Dispose()
                writer.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
