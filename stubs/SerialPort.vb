' Stand-in for System.IO.Ports.SerialPort where the framework's port can't serve the program
' (Mono's never raises DataReceived and can't take ReceivedBytesThreshold): only the members the
' program calls. Its ports are COM1 to COM4, each wired to a module stand-in
' (stubs/WiFiModule.vb) that keeps what it was set while the program runs. Compiled only off
' Windows (CalleTec.vbproj), so a Windows build keeps the real port.
Imports System.ComponentModel
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports CalleTec

Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits Component

        Private Shared ReadOnly modules As New Dictionary(Of String, WiFiModule)
        Private wired As WiFiModule
        Private ReadOnly inBuffer As New List(Of Byte)
        ' Replies are handed over in order, each from a worker thread.
        Private delivery As Task = Task.FromResult(0)

        ''' <summary>
        ''' Raised from a worker thread once a reply waits in the input buffer; e is Nothing.
        ''' </summary>
        Public Event DataReceived As SerialDataReceivedEventHandler

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property DataBits As Integer = 8
        Public Property Parity As Global.System.IO.Ports.Parity = Global.System.IO.Ports.Parity.None
        Public Property StopBits As Global.System.IO.Ports.StopBits = Global.System.IO.Ports.StopBits.One
        Public Property Handshake As Global.System.IO.Ports.Handshake = Global.System.IO.Ports.Handshake.None
        Public Property Encoding As Encoding = Encoding.ASCII
        Public Property ReadTimeout As Integer = -1
        Public Property WriteTimeout As Integer = -1
        Public Property ReceivedBytesThreshold As Integer = 1

        Public Shared Function GetPortNames() As String()
            Return {"COM1", "COM2", "COM3", "COM4"}
        End Function

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return wired IsNot Nothing
            End Get
        End Property

        Public Sub Open()
            If IsOpen Then Throw New InvalidOperationException("The port is already open.")
            If Not GetPortNames().Contains(PortName) Then Throw New IOException("The port '" & PortName & "' does not exist.")
            SyncLock modules
                If Not modules.ContainsKey(PortName) Then modules(PortName) = New WiFiModule()
                wired = modules(PortName)
            End SyncLock
        End Sub

        Public Sub Close()
            wired = Nothing
            DiscardInBuffer()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub DiscardInBuffer()
            SyncLock inBuffer
                inBuffer.Clear()
            End SyncLock
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock inBuffer
                    Return If(IsOpen, inBuffer.Count, 0)
                End SyncLock
            End Get
        End Property

        ' Writes complete at once.
        Public ReadOnly Property BytesToWrite As Integer
            Get
                Return 0
            End Get
        End Property

        Public Function Read(buffer As Byte(), offset As Integer, count As Integer) As Integer
            SyncLock inBuffer
                count = Math.Min(count, inBuffer.Count)
                inBuffer.CopyTo(0, buffer, offset, count)
                inBuffer.RemoveRange(0, count)
            End SyncLock
            Return count
        End Function

        Public Sub Write(buffer As Byte(), offset As Integer, count As Integer)
            Dim m As WiFiModule = wired
            If m Is Nothing Then Throw New InvalidOperationException("The port is closed.")
            Dim replies As List(Of String)
            SyncLock m
                replies = m.Receive(buffer.Skip(offset).Take(count))
            End SyncLock
            For Each reply As String In replies
                Dim bytes As Byte() = Encoding.GetBytes(reply)
                SyncLock inBuffer
                    delivery = delivery.ContinueWith(Sub(t) Deliver(bytes, m))
                End SyncLock
            Next
        End Sub

        Public Sub Write(buffer As Char(), offset As Integer, count As Integer)
            Dim bytes As Byte() = Encoding.GetBytes(buffer, offset, count)
            Write(bytes, 0, bytes.Length)
        End Sub

        ' A reply that arrives while the port is closed is lost, as on a line. The event is raised on
        ' a thread of its own, so a handler that waits on the window holds up no later reply.
        Private Sub Deliver(reply As Byte(), m As WiFiModule)
            If wired IsNot m Then Return
            SyncLock inBuffer
                inBuffer.AddRange(reply)
            End SyncLock
            ThreadPool.QueueUserWorkItem(Sub(state) RaiseEvent DataReceived(Me, Nothing))
        End Sub

    End Class

End Namespace
