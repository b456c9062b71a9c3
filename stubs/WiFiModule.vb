' Stand-in for the serial WiFi module, the device at the far end of each stand-in serial port
' (stubs/SerialPort.vb): no module can be attached here. It keeps only the plain rules that the
' program's callers rely on; no network, peer or station answers behind it.
Imports System.Text

Friend Class WiFiModule

    ' I?: a product name from Form10's module list and a firmware revision.
    Private Const Identity As String = "ISM43362-M3G-L44,C3.5.2.5.STM"

    ' The start-up line a reset (ZR) prints; the resets wait for "2011-20" in it.
    Private Const StartUp As String = "eS-WiFi module stand-in, (C) 2011-2026, started"

    ' XY=value keeps value under XY while the program runs, across Close and Open.
    Private ReadOnly values As New SortedDictionary(Of String, String)(StringComparer.Ordinal)
    Private ReadOnly line As New StringBuilder
    ' A command that announced a data length waits for that many raw bytes before it answers.
    Private dataLeft As Integer
    Private dataReply As String

    ''' <summary>
    ''' Takes the bytes the program wrote and returns the replies that they complete, in order.
    ''' </summary>
    Public Function Receive(bytes As IEnumerable(Of Byte)) As List(Of String)
        Dim replies As New List(Of String)
        For Each b As Byte In bytes
            If dataLeft > 0 Then
                dataLeft -= 1
                If dataLeft = 0 Then replies.Add(dataReply)
            ElseIf b = 13 Then
                Dim cmd As String = line.ToString()
                line.Clear()
                ' An empty line gets no reply.
                If cmd <> "" Then
                    Dim reply As String = vbCrLf & Answer(cmd) & vbCrLf & "OK" & vbCrLf & "> "
                    dataLeft = DataLength(cmd)
                    If dataLeft > 0 Then dataReply = reply Else replies.Add(reply)
                End If
            ElseIf b <> &H11 AndAlso b <> &H5 Then
                ' Ctrl-Q and Ctrl-E arrive as single bytes and get no reply.
                line.Append(ChrW(b))
            End If
        Next
        Return replies
    End Function

    ' The raw bytes that follow the command's CR: S3=n, PG=..,..,n, PC=..,n, PD=..,n and PW=n
    ' announce n; S0 takes the length last set with S1=.
    Private Function DataLength(cmd As String) As Integer
        If cmd = "S0" Then Return If(values.ContainsKey("S1"), CInt(Val(values("S1"))), 0)
        For Each prefix As String In {"S3=", "PG=", "PC=", "PD=", "PW="}
            If cmd.StartsWith(prefix) Then Return CInt(Val(cmd.Substring(cmd.LastIndexOfAny({"="c, ","c}) + 1)))
        Next
        Return 0
    End Function

    ' The reply text of one command.
    Private Function Answer(cmd As String) As String
        Dim eq As Integer = cmd.IndexOf("="c)
        If eq > 0 Then
            values(cmd.Substring(0, eq)) = cmd.Substring(eq + 1)
            Return ""
        End If
        Select Case cmd
            Case "I?" : Return Identity
            Case "ZR" : Return StartUp
            Case "Z5" : Return Kept("Z4")
            Case "Z8" : Return Kept("Z7")
            Case "A?"
                ' The access point's settings in the order Access Point Setup reads them, from what
                ' it sent: AS=web page,SSID, Z6=, AC=, A1=, A2= and AL=.
                Dim ssid As String = Kept("AS")
                Return String.Join(",", ssid.Substring(ssid.IndexOf(","c) + 1), Kept("Z6"), Kept("AC"), Kept("A1"), Kept("A2"), "", Kept("AL"), "")
        End Select
        If cmd.Length = 2 AndAlso cmd(1) = "?"c Then
            ' X? answers the values kept under the keys that begin with X, in key order.
            Return String.Join(",", values.Where(Function(v) v.Key(0) = cmd(0)).Select(Function(v) v.Value))
        End If
        Return ""
    End Function

    Private Function Kept(key As String) As String
        Return If(values.ContainsKey(key), values(key), "")
    End Function

End Class
