' Wraps socket calls so the form drives either a local .NET Socket (when debugWiFi is set) or a
' Wi-Fi module through text commands sent with sendCMDBlocking, sendDataBytesBlocking and
' rcvDataBlocking; each wrapper picks its path from that flag. The TFTP client menu items persist
' their settings and configure a module socket, CreateAckPacket builds acknowledgement packets,
' and another item launches a bundled TFTP server program. State is shared through form fields:
' the Connect handler sets rcvhdr, rcvbufsize and rcvend, which the module-path receive wrappers
' use to size their buffers. acceptSocket reads firstAccept, clears it, and leaves the peer in
' remoteEPaddr and remoteEPport.
Imports System.Net.Sockets

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "TFTP Client"

    ''' <summary>
    ''' Builds an 18-byte acknowledgement whose first two bytes are the opcode and next two the
    ''' block number in big-endian order; the other fourteen bytes stay zero.
    ''' </summary>
    Public Function CreateAckPacket(ByRef blockNr As Integer) As Byte()

        Dim ack(17) As Byte
        ack(0) = 0
        ack(1) = Opcodes.Ack
        ' The high byte goes first, so blockNr 258 (&H0102) gives ack(2)=1 and ack(3)=2; any bits
        ' above 16 are masked off, so 65536 acknowledges as block 0.
        ack(2) = CByte((blockNr And &HFF00) >> 8)
        ack(3) = CByte(blockNr And &HFF)
        For i As Int16 = 4 To 17
            ack(i) = 0
        Next
        If debugTFTP Then
            displayText(" ack: " & barray2hex(ack, 0, ack.Length) & vbCrLf)
        End If
        Return ack

    End Function

    Private Sub ConnectToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ConnectToolStripMenuItem2.Click
        ' Settings are stored before the interface check, so they persist even when the handler
        ' exits because the port or device is not ready.
        My.Settings.TFTPSERVERADDR = serverAddr
        My.Settings.TFTPSERVERPORT = serverPort.ToString
        My.Settings.TFTPLFP = localPath
        My.Settings.TFTPLFN = localFile
        My.Settings.TFTPRFN = remoteFile
        ' Only UART and HID are checked; any other hostif value goes straight on to sending
        ' commands.
        If (hostif = "UART") Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf (hostif = "HID") Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' P6=0 is sent after S2 and P6=1 last, and Disconnect sends only P6=0. Every setting in
        ' between is sent while P6 is 0.
        sendCMDBlocking("S2=5000", cmdTimeout)
        sendCMDBlocking("P6=0", cmdTimeout)
        sendCMDBlocking("R2=" & 20000, cmdTimeout)
        sendCMDBlocking("P1=1", cmdTimeout)
        sendCMDBlocking("P3=" & serverAddr, cmdTimeout)
        sendCMDBlocking("P4=" & serverPort, cmdTimeout)
        rcvhdr = 2
        ' Room for the data octets plus four and two more bytes; with octets at 512 this is 518,
        ' and the same value goes to the module in R1.
        rcvbufsize = octets + 4 + 2
        rcvend = 8
        sendCMDBlocking("R1=" & rcvbufsize, cmdTimeout)
        sendCMDBlocking("P8=" & "1", cmdTimeout)
        sendCMDBlocking("P6=1", cmdTimeout)

    End Sub

    Private Sub DisconnectToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DisconnectToolStripMenuItem1.Click
        If (hostif = "UART") Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf (hostif = "HID") Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Only P6 is cleared, so the address, port and buffer settings sent by Connect stay on the
        ' module.
        sendCMDBlocking("P6=0", cmdTimeout)

    End Sub

#End Region

#Region "TFTP Server"

    Private Sub StartTFTPServerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StartTFTPServerToolStripMenuItem.Click
        ' On 64-bit Windows the folder hint is written to the text log and shown in a message box
        ' before the server is launched.
        If Environment.Is64BitOperatingSystem Then
            Dim emsg As String = vbCrLf & vbCrLf
            emsg &= "For 64-bit Windows:" & vbCrLf
            emsg &= "When the TFTP server program (tftpd32) starts you need to browse" & vbCrLf
            emsg &= "to the following folder:" & vbCrLf
            emsg &= "C:\Program Files (x86)\Pellemex Systems\eS-WiFi\files" & vbCrLf
            emsg &= vbCrLf & vbCrLf
            printText(emsg)
            MsgBox(emsg, MsgBoxStyle.Information, "Start TFTP Server")
        End If

        Dim folderPath As String
        ' Executable and working directory are built from the same base folder, ProgramFilesX86 on
        ' 64-bit systems and ProgramFiles otherwise, so the server starts inside its own folder.
        If Environment.Is64BitOperatingSystem Then
            folderPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Pellemex Systems\eS-WiFi\tftp_server\tftpd32.exe"
        Else
            folderPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Pellemex Systems\eS-WiFi\tftp_server\tftpd32.exe"
        End If
        Dim args As String = ""
        ' Leaving the Using block disposes only the Process object; the launched server keeps
        ' running on its own.
        Using p = New System.Diagnostics.Process()
            p.StartInfo.FileName = folderPath
            p.StartInfo.Arguments = args
            p.StartInfo.UseShellExecute = True
            p.StartInfo.CreateNoWindow = True
            If Environment.Is64BitOperatingSystem Then
                p.StartInfo.WorkingDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Pellemex Systems\eS-WiFi\tftp_server"
            Else
                p.StartInfo.WorkingDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Pellemex Systems\eS-WiFi\tftp_server"
            End If
            ' Start throws if the executable is not found at the built path; nothing here catches
            ' that.
            p.Start()
        End Using
    End Sub

#End Region

#Region "Sockets"

    ''' <summary>
    ''' A local Socket is always created from the address family, even on the module path, so
    ''' callers hold a usable object either way.
    ''' </summary>
    Public Sub openSocket(ByRef skt As Socket, ByRef epAddr As System.Net.IPAddress, ByRef sktType As SocketType, ByRef protoType As ProtocolType)
        skt = New Socket(epAddr.AddressFamily, sktType, protoType)
        If Not debugWiFi Then
            ' UDP needs no module commands here; TCP sets the receive size to wsMaxHTTP and, when
            ' scmode is 0, sends P1=0, the web server port in P2 and P5=1.
            If (protoType = ProtocolType.Udp) Then
            ElseIf (protoType = ProtocolType.Tcp) Then
                sendCMDBlocking("R1=" & wsMaxHTTP, cmdTimeout)
                If (scmode = 0) Then
                    sendCMDBlocking("P1=0", cmdTimeout)
                    sendCMDBlocking("P2=" & webServerPort, cmdTimeout)
                    sendCMDBlocking("P5=1", cmdTimeout)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On the module path the length sent comes from sndBuf.Length, so the whole array goes out
    ''' whatever sndBufLen says, and ep is not used.
    ''' </summary>
    Public Sub sendtoSocket(ByRef skt As Socket, ByRef sndBuf() As Byte, ByRef sndBufLen As Integer, ByRef sktFlags As SocketFlags, ByRef ep As System.Net.IPEndPoint)
        If (debugWiFi) Then
            skt.SendTo(sndBuf, sndBufLen, sktFlags, ep)
        Else
            If Not wsUseS3 Then
                ' Without S3 the length goes first in its own S1 command only when wsUseS1 is set;
                ' with S3 length and data travel in one command. Both use twice sndTimeout.
                If (wsUseS1) Then
                    sendCMDBlocking("S1=" & sndBuf.Length, cmdTimeout)
                End If
                sendDataBytesBlocking("S0", sndBuf, (sndTimeout * 2))
            Else
                sendDataBytesBlocking("S3=" & sndBuf.Length, sndBuf, (sndTimeout * 2))
            End If
        End If
    End Sub

    ''' <summary>
    ''' On the module path ep is left untouched, and the reply is read into a temporary buffer of
    ''' rcvhdr+rcvbufsize+rcvend+1 bytes (VB array bounds are inclusive); after Connect that is
    ''' 2+518+8+1 = 529.
    ''' </summary>
    Public Function receivefromSocket(ByRef skt As Socket, ByRef rcvBuf() As Byte, ByRef ep As System.Net.IPEndPoint) As Integer
        If (debugWiFi) Then
            Return skt.ReceiveFrom(rcvBuf, ep)
        Else
            Dim buffer(rcvhdr + rcvbufsize + rcvend) As Byte
            Dim rlen As Integer
            If (wsDbgMsg) Then
                ' With wsDbgMsg set the module is queried with P? before each read so its state
                ' appears in the log.
                sendCMDBlocking("P?", cmdTimeout)
            End If
            rlen = rcvDataBlocking("R0", buffer)
            If (wsDbgMsg) Then
                displayText("[rfs] rl = " & rlen & vbCrLf)
                displayText("[rfs] rb:(" & rlen & ")" & vbCrLf & barray2hex(buffer, 0, rlen) & vbCrLf)
            End If
            ' rcvBuf must hold at least rlen bytes or Array.Copy throws; the return value is the
            ' byte count rcvDataBlocking reported.
            System.Array.Copy(buffer, 0, rcvBuf, 0, rlen)
            Return rlen
        End If
    End Function

    Public Sub receivetimeoutSocket(ByRef skt As Socket, ByRef timeout As Integer)
        If (debugWiFi) Then
            skt.ReceiveTimeout = timeout
        Else
            ' On the module path the timeout is sent in R2, the same command Connect uses to set
            ' 20000.
            sendCMDBlocking("R2=" & timeout, cmdTimeout)
        End If
    End Sub

    Public Sub closeSocket(ByRef skt As Socket)
        If (debugWiFi) Then
            skt.Close()
        Else
            ' In scmode 0 the server setup from openSocket is undone with P7=0 then P5=0;
            ' otherwise P6=0 is sent, as Disconnect does.
            If (scmode = 0) Then
                sendCMDBlocking("P7=0", cmdTimeout)
                sendCMDBlocking("P5=0", cmdTimeout)
            Else
                sendCMDBlocking("P6=0", cmdTimeout)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no effect with debugWiFi set; on the module path it sends P7=2 and a P? query when
    ''' wsUseP7 is set, or else turns P5 off and back on.
    ''' </summary>
    Public Sub closeSocketHandle()
        If (debugWiFi = False) Then
            If (wsUseP7 = True) Then
                sendCMDBlocking("P7=2", cmdTimeout)
                sendCMDBlocking("P?", cmdTimeout)
            Else
                sendCMDBlocking("P5=0", cmdTimeout)
                sendCMDBlocking("P5=1", cmdTimeout)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike sendtoSocket, the module path always sends the length from sndBufLen and uses plain
    ''' sndTimeout; it returns sndBufLen without checking what the module accepted.
    ''' </summary>
    Public Function sendSocket(ByRef skt As Socket, ByRef sndBuf() As Byte, ByRef sndBufLen As Integer, ByRef sktFlags As SocketFlags) As Integer
        If (debugWiFi) Then
            Return skt.Send(sndBuf, sndBufLen, sktFlags)
        Else
            If Not wsUseS3 Then
                sendCMDBlocking("S1=" & sndBufLen, sndTimeout)
                sendDataBytesBlocking("S0", sndBuf, sndTimeout)
            Else
                sendDataBytesBlocking("S3=" & sndBufLen, sndBuf, sndTimeout)
            End If
            Return sndBufLen
        End If
    End Function

    Public Function receiveSocket(ByRef skt As Socket, ByRef rcvBuf() As Byte, ByRef rcvBufLen As Integer, ByRef sktFlags As SocketFlags) As Integer
        If (debugWiFi) Then
            Return skt.Receive(rcvBuf, rcvBufLen, sktFlags)
        Else
            ' This buffer is one byte smaller than the one in receivefromSocket: its upper bound
            ' is the sum minus one, so it holds exactly rcvhdr+rcvbufsize+rcvend bytes.
            Dim buffer((rcvhdr + rcvbufsize + rcvend) - 1) As Byte
            Dim rlen As Integer = rcvDataBlocking("R0", buffer)
            System.Array.Copy(buffer, 0, rcvBuf, 0, rlen)
            Return rlen
        End If
    End Function

    ''' <summary>
    ''' Only the local socket is bound; on the module path nothing is sent, and the port reaches the
    ''' module through P2 in openSocket.
    ''' </summary>
    Public Sub bindSocket(ByRef skt As Socket, ByRef ep As System.Net.IPEndPoint)
        If (debugWiFi) Then
            skt.Bind(ep)
        End If
    End Sub

    Public Sub listenSocket(ByRef skt As Socket, ByRef backlog As Integer)
        If (debugWiFi) Then
            skt.Listen(backlog)
        Else
            ' The module path passes backlog in P8.
            sendCMDBlocking("P8=" & backlog, cmdTimeout)
        End If
    End Sub

    ''' <summary>
    ''' Waits for an incoming connection and returns a socket for it; DoStop, before or during a
    ''' wait, returns the socket passed in unchanged. On the module path a non-"Error" reply closes
    ''' the passed socket and returns a new, unconnected TCP socket whose only link to the peer is
    ''' remoteEPaddr and remoteEPport.
    ''' </summary>
    Public Function acceptSocket(ByRef skt As Socket) As Socket
        Dim rcvBuf(1024) As Byte 'Receive Buffer
        Dim rcvResult As String = "" 'Result of RCV
        Dim acceptMatch As String = "" 'text rcvBlocking waits for
        Dim breakLoop As Integer = 0 'Wait until true
        Dim rcvText As String = "" 'text read by rcvBlocking
        Dim fmtCnt As Integer
        Dim peerChanged As Integer

        If (DoStop) Then
            Return skt
        End If

        ' performanceDisplay is cleared around displayText so the waiting message is shown; it is
        ' restored only if it was set, and the timestamped branch leaves it False.
        If (performanceDisplay) Then
            performanceDisplay = False
            displayText(wsAppString & "Waiting for connection..." & vbCrLf & "> ")
            performanceDisplay = True
        Else
            performanceDisplay = False
            displayText(wsAppString & " " & Now & " Waiting for connection..." & vbCrLf & "> ")
        End If

        If (debugWiFi) Then
            'Accept Connection
            Return skt.Accept()
        Else
            Dim rcvByteCount As Integer = 0

            'on first run do an Accept
            If (firstAccept) Then

                'Set Property 7 to accept mode
                'P7=1
                If (wsUseP7) Then
                    sendCMDBlocking("P7=1", cmdTimeout)
                End If

                ' Cleared before the reply is read, so every later call takes the waiting branch
                ' even if this first read fails.
                firstAccept = False

                If (hostif = "HID") Then
                End If

                If (Not wsHideP7) Then
                    performanceDisplay = True
                End If

                'Receive Accept
                rcvByteCount = rcvDataBlocking("P?", rcvBuf)
                ' Code page 437 maps each byte to one character, so the string matches the
                ' received bytes one for one.
                rcvResult = System.Text.Encoding.GetEncoding(437).GetString(rcvBuf, 0, rcvByteCount)
                If (Not wsHideP7) Then
                    performanceDisplay = False
                End If

                If (cmdmode = 1) Then

                    'Accepted,192.168.226.144,63153,,
                    remoteEPaddr = strToken(rcvResult, ",", 2)
                    remoteEPport = strToken(rcvResult, ",", 5)

                Else 'cmdmode <> 1

                    'AT+S.STS=7
                    '+S...-S.STS=7
                    ' client = 192.168.11.13:57523
                    ' Server = 0.0.0.0:80

                    'Accepted
                    'Client: 192.168.11.40:48811
                    ' Server: 192.168.11.13:80
                    remoteEPaddr = strToken(rcvResult, ":", 3)
                    remoteEPaddr = remoteEPaddr.Replace(" ", "")
                    ' After spaces are removed, the first character and the last ten are dropped
                    ' from the address token, and the first character and last seventeen from the
                    ' port token; a token shorter than that makes Substring throw.
                    remoteEPaddr = remoteEPaddr.Substring(1, remoteEPaddr.Length - 11)
                    remoteEPport = strToken(rcvResult, ":", 6)
                    remoteEPport = remoteEPport.Replace(" ", "")
                    remoteEPport = remoteEPport.Substring(1, remoteEPport.Length - 18)
                End If

            Else 'firstAccept

                'Wait for a connection
                rtr = False

                If (hostif = "UART") Then
                    ' Over UART the match includes the line break and prompt, over HID only the
                    ' word; fmtCnt is passed along with it to rcvBlocking.
                    acceptMatch = "Accepted," & vbCrLf & "> "
                    fmtCnt = 2

                ElseIf (hostif = "HID") Then
                    acceptMatch = "Accepted"
                    fmtCnt = 1

                End If

                If (debugWiFi = False) Then
                    If (wsUseAltAM = False) Then

                        'Set Property 7 to accept mode
                        'P7=3
                        If (wsUseP7) Then
                            ' sendCMD is used here rather than the blocking form, so the accept
                            ' reply is left for rcvBlocking in the loop below.
                            sendCMD("P7=3")
                        End If

                        breakLoop = 0
                        ' Loops until rcvBlocking returns 1, re-waiting after each timeout (30000
                        ' ms on UART, 1500 ms on HID); DoEvents keeps the form responsive between
                        ' tries so DoStop can be set.
                        While (breakLoop <> 1)

                            If (hostif = "UART") Then
                                breakLoop = rcvBlocking(acceptMatch, fmtCnt, 30000, rcvText)
                            ElseIf (hostif = "HID") Then
                                breakLoop = rcvBlocking(acceptMatch, fmtCnt, 1500, rcvText)
                            End If

                            If (DoStop) Then
                                Return skt
                            End If
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    Else

                        'SFVR1xx
                        'Set Property 7 to accept mode
                        'P7=3
                        If (wsUseP7) Then
                            sendCMDBlocking("P7=3", cmdTimeout)
                        End If

                        If (wsHideP7) Then
                            performanceDisplay = True
                        End If

                        Dim devAccepted As String 'temp string for accept detection
                        peerChanged = 0 'loop while
                        ' Polls the module with P? and ends only when the parsed address or port
                        ' differs from lastRemoteIP/lastRemotePort, sleeping wsUseAltAMPollInt ms
                        ' between polls that show the same peer.
                        While (peerChanged <> 1)

                            'check buffer for accept
                            rcvByteCount = rcvDataBlocking("P?", rcvBuf)
                            devAccepted = System.Text.Encoding.GetEncoding(437).GetString(rcvBuf, 0, rcvByteCount)
                            If devAccepted.Contains("Accepted") Then
                                ' devAccepted is passed as rcvBlocking's text argument, as rcvText
                                ' is in the other loop, with a 1000 ms wait for the prompt; the
                                ' parsing below works on whatever it holds then.
                                rcvByteCount = rcvBlocking("> ", 1, 1000, devAccepted)
                            End If

                            remoteEPaddr = strToken(devAccepted, ",", 2)
                            remoteEPport = strToken(devAccepted, ",", 5)
                            If (remoteEPaddr <> lastRemoteIP) Or (remoteEPport <> lastRemotePort) Then
                                peerChanged = 1
                            Else
                                System.Threading.Thread.Sleep(wsUseAltAMPollInt)
                            End If

                            If (DoStop) Then
                                Return skt
                            End If

                            System.Windows.Forms.Application.DoEvents()
                        End While

                        If (wsHideP7) Then
                            performanceDisplay = False
                        End If

                    End If
                End If

                If (wsHideP7) Then
                    performanceDisplay = True
                End If
                'Receive Accept Data
                rcvByteCount = rcvDataBlocking("P?", rcvBuf)
                rcvResult = System.Text.Encoding.GetEncoding(437).GetString(rcvBuf, 0, rcvByteCount)

                ' On a reply containing "Error" the passed socket is neither closed nor replaced
                ' and the peer fields keep their earlier values.
                If (Not rcvResult.Contains("Error")) Then

                    skt.Close()

                    If (cmdmode = 1) Then

                        'Accepted,192.168.226.144,63153,,
                        remoteEPaddr = strToken(rcvResult, ",", 2)
                        remoteEPport = strToken(rcvResult, ",", 5)

                    Else 'cmdmode <> 1

                        'AT+S.STS=7
                        '+S...-S.STS=7
                        ' client = 192.168.11.13:57523
                        ' Server = 0.0.0.0:80

                        'Accepted
                        'Client: 192.168.11.40:48811
                        ' Server: 192.168.11.13:80
                        remoteEPaddr = strToken(rcvResult, ":", 3)
                        remoteEPaddr = remoteEPaddr.Replace(" ", "")
                        remoteEPaddr = remoteEPaddr.Substring(1, remoteEPaddr.Length - 11)
                        remoteEPport = strToken(rcvResult, ":", 6)
                        remoteEPport = remoteEPport.Replace(" ", "")
                        remoteEPport = remoteEPport.Substring(1, remoteEPport.Length - 18)

                    End If

                    System.Windows.Forms.Application.DoEvents()

                    If (remoteEPaddr = "") Or (remoteEPport = "") Then
                        remoteEPaddr = "0.0.0.0"
                        remoteEPport = "0"
                    End If

                    ' IPAddress.Parse and CInt still throw on a non-empty field that is not a
                    ' valid address or number.
                    Dim ep As New Net.IPEndPoint(System.Net.IPAddress.Parse(remoteEPaddr), CInt(remoteEPport))
                    skt = New Socket(ep.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

                End If

                If wsHideP7 Then
                    performanceDisplay = False
                End If

            End If 'firstAccept
        End If

        Return skt
    End Function

#End Region

#Region "Menu Items"

    Private Sub ConfigureToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ConfigureToolStripMenuItem5.Click
        ' The dialog is filled from the current fields, and once it closes the fields' values at
        ' that point are written to settings, so whatever the dialog changed in them is what
        ' persists.
        Form7.TextBox1.Text = webServerAddr
        Form7.TextBox2.Text = webServerPort.ToString
        Form7.TextBox3.Text = webServerRoot
        Form7.TextBox4.Text = webServerDefaultPage
        Form7.ShowDialog(Me)
        My.Settings.WEBADDR = webServerAddr
        My.Settings.WEBPORT = webServerPort.ToString
        My.Settings.WEBRP = webServerRoot
        My.Settings.WEBDP = webServerDefaultPage
    End Sub

#End Region

End Class
