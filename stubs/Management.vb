' Stand-in for System.Management (WMI, a Windows service; Mono's assembly throws
' NotImplementedException): only what getSerialPortNames uses. Its one query, for Plug and Play
' entities, is answered with this machine's serial ports (SerialPort.GetPortNames).
Imports System.IO.Ports

Namespace Global.System.Management

    Public Class ManagementObjectSearcher

        Public Sub New(scope As String, queryString As String)
        End Sub

        ''' <summary>
        ''' One entity per serial port, whose Name and Caption read "Serial Port (&lt;port&gt;)".
        ''' </summary>
        Public Function [Get]() As List(Of ManagementObject)
            Dim entities As New List(Of ManagementObject)
            For Each port As String In SerialPort.GetPortNames()
                entities.Add(New ManagementObject("Serial Port (" & port & ")"))
            Next
            Return entities
        End Function

    End Class

    Public Class ManagementObject

        Private ReadOnly text As String

        Friend Sub New(text As String)
            Me.text = text
        End Sub

        ''' <summary>
        ''' The program reads only the Caption and Name items; both hold the same text.
        ''' </summary>
        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return text
            End Get
        End Property

    End Class

End Namespace
