' Resets a target and runs file transfers for the form. resetSTM32 starts OpenOCD or the ST-Link
' utility as a child process and waits for it to exit. writeSerialFlash assembles an OpenOCD
' command line for a serial-flash write. The TFTP menu handlers check that the selected host
' interface is ready, then call GetFile or PutFile with names held in form fields. GetFile and
' PutFile run a lock-step TFTP exchange over a UDP socket, one block per ACK, using packets from
' CreateRequestPacket and CreateDataPacket. They share form state such as octets, rcvbufsize,
' serverAddr, serverPort and appCancel, and when debugWiFi is off they wrap socket steps in
' sendCMDBlocking commands.
Imports CalleTec.Form1

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "JTag"
    ''' <summary>
    ''' Builds the tool path and arguments from jtag and core, runs the tool to completion and sets
    ''' rtr. Both parameters are ByRef, so an empty core is written back to the caller as stm32f2x.
    ''' The result is the number 1 converted to a String, i.e. "1", whatever the tool's exit code.
    ''' </summary>
    Public Function resetSTM32(ByRef core As String, ByRef jtag As String) As String
        Dim cmd As String = ""
        Dim fname As String = ""
        Dim fpath As String = ""
        Dim openocd_ver As String = ""
        ' Any adapter name containing Olimex selects the Olimex OpenOCD folder suffix. Every other
        ' name gets the BCM suffix, ST-Link included, though ST-Link never uses it.
        If (jtag.Contains("Olimex")) Then
            openocd_ver = OPENOCD_OLIMEX_VER
        Else
            openocd_ver = OPENOCD_BCM_VER
        End If

        If (core = "") Then
            core = "stm32f2x"
        End If

        ' Example for jtag = X and core = stm32f2x: the arguments become -f
        ' ./download/Tools/OpenOCD<ver>/X.cfg, then stm32f2x.cfg and stm32f2x-flash-app.cfg, then
        ' -c init -c "reset run" -c shutdown. OpenOCD therefore connects, resets the target into
        ' run mode and exits.
        If (jtag <> "ST-Link") Then

            fpath = "."
            ' The executable path already carries its own double quotes, so a path with spaces
            ' stays one file name.
            fname = """" + fpath + "\download\Tools\OpenOCD" + openocd_ver + "\Win32\openocd-all-brcm-libftdi.exe"""
            cmd = cmd + " -f ./download/Tools/OpenOCD" + openocd_ver + "/" + jtag + ".cfg"
            cmd = cmd + " -f ./download/Tools/OpenOCD" + openocd_ver + "/" + core + ".cfg"
            ' For bcm4390x no flash-app config is loaded; only the adapter and core files precede
            ' the same init, reset run and shutdown commands.
            If (core <> "bcm4390x") Then
                cmd = cmd + " -f ./download/Tools/OpenOCD" + openocd_ver + "/" + core + "-flash-app.cfg"
                cmd = cmd + " -c init -c ""reset run"" -c shutdown "
            Else
                cmd = cmd + " -c init -c ""reset run"" -c shutdown "
            End If
        End If
        ' ST-Link replaces anything built above: the executable comes from stLinkPath and the only
        ' argument is -Rst.
        If (jtag = "ST-Link") Then
            fname = stLinkPath
            cmd = " -Rst"

            ' stLinkPath is unquoted, so the debug echo adds quotes here; the OpenOCD fname
            ' already has its own.
            If (jtagDebug) Then
                printText(vbCrLf + vbCrLf + "CMD: """ + fname + """" + cmd + vbCrLf + vbCrLf)
            End If
        Else
            If (jtagDebug) Then
                printText(vbCrLf + vbCrLf + "CMD: " + fname + cmd + vbCrLf + vbCrLf)
            End If
        End If

        ' Pumps pending UI messages so the debug text appears before the blocking run below.
        Application.DoEvents()
        Dim stderr As String = ""
        Using Openocd As New Process
            Openocd.StartInfo.FileName = fname
            Openocd.StartInfo.Arguments = cmd
            Openocd.StartInfo.UseShellExecute = False
            ' Only OpenOCD output is captured and its window hidden. The ST-Link tool gets a
            ' visible console and no redirection, which is why the stream reads below are skipped
            ' for it.
            If (jtag <> "ST-Link") Then
                Openocd.StartInfo.RedirectStandardOutput = True
                Openocd.StartInfo.RedirectStandardError = True
                Openocd.StartInfo.CreateNoWindow = True
            Else
                Openocd.StartInfo.CreateNoWindow = False
            End If
            ' All relative -f paths resolve against the current directory, so the download folder
            ' must sit beneath it.
            Openocd.StartInfo.WorkingDirectory = "."


            Openocd.Start()
            If (jtag <> "ST-Link") Then
                ' stdout is drained as it comes, so OpenOCD cannot block on a full stdout pipe.
                Openocd.BeginOutputReadLine()
                ' Reading stderr to the end before WaitForExit matters. The read returns only when
                ' OpenOCD closes stderr, whereas waiting first could stall if stderr filled its
                ' pipe. The text is kept only for the debug print.
                Using stderr_reader As System.IO.StreamReader = Openocd.StandardError
                    stderr = stderr_reader.ReadToEnd()
                End Using
            End If

            ' Blocks the calling thread until the tool exits, so ExitCode is valid for the debug
            ' print.
            Openocd.WaitForExit()

            If (jtagDebug) Then

                If (jtag <> "ST-Link") Then
                    printText(stderr + vbCrLf)
                End If
                printText("Exit code = " & Openocd.ExitCode & vbCrLf)


            End If

            Openocd.Close()
        End Using


        ' rtr is set to True on every run, regardless of ExitCode.
        rtr = True

        resetSTM32 = 1
    End Function
    ''' <summary>
    ''' Assembles an OpenOCD argument string that loads sflash_write.tcl and writes flash.bin. The
    ''' form's jtag field is used as the adapter config name. The firmware, address and range locals
    ''' start empty, so their slots in the string are empty.
    ''' </summary>
    Public Sub writeSerialFlash()

        Dim cmd As String = ""
        Dim fname As String = ""
        Dim fpath As String = ""

        Dim myFile As String
        Dim myAddress As String
        Dim myStartAddress As String
        Dim myEndAddress As String

        Dim stmCore As String
        Dim myScript As String
        Dim myFw As String
        Dim addr As String

        fname = Nothing
        fpath = ""
        addr = FlashAddrToolStripTextBox.Text
        myFile = ""
        stmCore = "stm32f2x"
        myScript = "sflash_write.tcl"
        myFw = ""
        myAddress = ""
        myStartAddress = ""
        myEndAddress = ""
        fname = "{" & fname & "}"
        fpath = "."
        ' Unlike resetSTM32, this executable path and the -f paths use the OpenOCD folder without
        ' a version suffix.
        fname = """" + fpath + "\download\Tools\OpenOCD\Win32\openocd-all-brcm-libftdi.exe"""
        ' jtag here is the form field, not a parameter, and it is appended as given with no .cfg
        ' added.
        cmd = cmd + " -f ./download/Tools/OpenOCD/" + jtag
        cmd = cmd + " -f ./download/Tools/OpenOCD/" + myFw + ".cfg"
        cmd = cmd + " -f ./download/Tools/OpenOCD/" + stmCore + ".cfg"
        cmd = cmd + " -f ./download/Tools/OpenOCD/" + myScript
        cmd = cmd + " -f ./download/Tools/OpenOCD/" + myFw + "-flash-app.cfg"

        ' The whole -c value is wrapped in quotes so OpenOCD receives one Tcl command. It is
        ' sflash_write_file, then myAddress joined directly to flash.bin, offset 0x0, and the
        ' range myStartAddress-myEndAddress.
        cmd = cmd + " -c ""sflash_write_file" + myAddress + "flash.bin 0x0 " + myStartAddress + "-" + myEndAddress + """"

        cmd = cmd + " -c shutdown"

    End Sub

#End Region

#Region "TFTP"
    ''' <summary>
    ''' Fills the TFTP dialog from the current fields and shows it modally. Afterwards it copies the
    ''' fields, not the text boxes, into My.Settings, so a change is kept only if it reached these
    ''' fields while the dialog was open. serverPort is stored as text.
    ''' </summary>
    Private Sub ConfigureToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureToolStripMenuItem4.Click
        Form6.TextBox1.Text = serverAddr
        Form6.TextBox2.Text = serverPort.ToString
        Form6.TextBox3.Text = localPath
        Form6.TextBox4.Text = localFile
        Form6.TextBox5.Text = remoteFile

        Form6.ShowDialog(Me)

        My.Settings.TFTPSERVERADDR = serverAddr
        My.Settings.TFTPSERVERPORT = serverPort.ToString
        My.Settings.TFTPLFP = localPath
        My.Settings.TFTPLFN = localFile
        My.Settings.TFTPRFN = remoteFile
    End Sub

    ''' <summary>
    ''' Refuses to start when the chosen host interface is not ready: UART needs an open serial port
    ''' and HID a detected device. Any other hostif value goes straight to the transfer.
    ''' </summary>
    Private Sub GetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetToolStripMenuItem.Click
        If (hostif = "UART") Then
            If (Not SerialPort1.IsOpen) Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        End If


        If (hostif = "HID") Then
            If (Not myDeviceDetected) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If

        End If
        ' The local path is localPath and localFile joined with a backslash, e.g. C:\tmp and
        ' fw.bin give C:\tmp\fw.bin; transfers always use octet mode.
        GetFile(remoteFile, localPath + "\" + localFile, Form1.Modes.Octet)
    End Sub

    ''' <summary>
    ''' Same readiness checks as the Get handler, then uploads the local file under the name
    ''' remoteFile.
    ''' </summary>
    Private Sub PutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PutToolStripMenuItem.Click
        If (hostif = "UART") Then
            If (Not SerialPort1.IsOpen) Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        End If

        If (hostif = "HID") Then
            If (Not myDeviceDetected) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        PutFile(remoteFile, localPath + "\" + localFile, Form1.Modes.Octet)
    End Sub
    ''' <summary>
    ''' Downloads remoteFile into localFile with a TFTP read request, answering each received block
    ''' with one ACK. It stops when a block shorter than a full data packet arrives, when an error
    ''' packet arrives, or when appCancel is set.
    ''' </summary>
    Public Sub GetFile(ByRef remoteFile As String, ByRef localFile As String, ByRef tftpMode As Form1.Modes)
        Dim iRecv As Integer = 0
        Dim blcntNextExpected As Integer = 1
        Dim rcvBuffer(rcvbufsize) As Byte
        Dim retryCnt As Integer = 0
        Dim totalBytesReceivedDouble As Double = 0
        Dim remote As Net.IPEndPoint
        Dim rcvBuffer2 As String = vbCrLf
        Dim rcvBuffer3() As Byte = Nothing
        Dim stopTickCnt As Double = 0
        Dim startTickCnt As Double = 0
        Dim diffTickCnt As Double = 0
        Dim fs As System.IO.BinaryWriter
        If (Not debugWiFi) Then
            ' Through the module the buffer holds octets + 6 bytes, e.g. 518 for octets = 512; over
            ' direct sockets a full datagram, octets + 4. The ReDim below sets the length to
            ' exactly rcvbufsize. rcvbufsize is a form field, so this also changes the size
            ' PutFile uses later.
            rcvbufsize = octets + 4 + 2
        Else
            rcvbufsize = octets + 4
        End If
        ReDim rcvBuffer(rcvbufsize - 1)

        appCancel = False
        ' IPAddress.Parse accepts only a literal address. A host name throws a FormatException
        ' here, before the local file is created.
        Dim destination As New Net.IPEndPoint(Net.IPAddress.Parse(serverAddr), Me.serverPort)
        ' FileMode.Create truncates an existing file, so a failed transfer leaves a partial or
        ' empty file. FileShare.Read lets other readers open it meanwhile.
        fs = New System.IO.BinaryWriter(New System.IO.FileStream(localFile, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read))

        ' performanceDisplay is cleared around the banner and restored afterwards, so the banner
        ' is written with the flag off. Without the flag, the banner ends with a > prompt.
        If (performanceDisplay) Then
            performanceDisplay = False
            displayText(vbCrLf)
            displayText("[TFTP   ] Getting file: " & remoteFile & vbCrLf)
            performanceDisplay = True
        Else
            displayText(vbCrLf)
            displayText("[TFTP   ] Getting file: " & remoteFile & vbCrLf & "> ")
        End If

        ' GetTickCount gives milliseconds; the difference is divided by 1000 for the seconds shown
        ' at the end.
        startTickCnt = GetTickCount()


        remote = New Net.IPEndPoint(destination.Address, destination.Port)

        Dim socket As Net.Sockets.Socket = Nothing

        openSocket(socket, destination.Address, Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)
        receivetimeoutSocket(socket, 30000)
        ' The read request carries a blksize option equal to octets, so a server that accepts it
        ' answers with an OACK instead of block 1.
        Dim rrq() As Byte = CreateRequestPacket(Opcodes.Read, remoteFile, tftpMode)
        If debugTFTP Then displayText("[TFTPDBG] Send request" & vbCrLf)
        If (Not debugWiFi) Then
            ' Through the module, the request's byte count is sent as an S1= command before the
            ' datagram itself.
            sendCMDBlocking("S1=" & rrq.Length, cmdTimeout)
        End If

        sendtoSocket(socket, rrq, rrq.Length, Net.Sockets.SocketFlags.None, destination)

        If debugTFTP Then displayText("[TFTPDBG] Get responce" & vbCrLf)
        ' Clearing first makes bytes past the new reply read as zero rather than leftovers from a
        ' longer packet. This matters for the error decode, which reads to the buffer end.
        Array.Clear(rcvBuffer, 0, rcvBuffer.Length)
        iRecv = receivefromSocket(socket, rcvBuffer, remote)

        ' Through the module, any reply longer than octets is treated as having two leading bytes
        ' before the TFTP header. They are dropped so the opcode sits at index 1, and iRecv shrinks
        ' by 2. Replies of octets bytes or fewer, and datagrams over direct sockets, are left as
        ' received.
        If (iRecv > octets) AndAlso Not debugWiFi Then
            Array.Resize(rcvBuffer3, iRecv - 2)
            Array.Copy(rcvBuffer, 2, rcvBuffer3, 0, iRecv - 2)
            Array.Clear(rcvBuffer, 0, rcvBuffer.Length)
            Array.Copy(rcvBuffer3, rcvBuffer, rcvBuffer3.Length)
            iRecv = rcvBuffer3.Length
        End If

        ' TFTP servers answer from a new port, so ACKs from here on go to the port held in remote
        ' after the first reply.
        destination.Port = remote.Port

        Do
            If appCancel Then
                Exit Do
            End If
            ' Only byte 1 is checked for the opcode; byte 0, the high byte of the 16-bit opcode,
            ' is not looked at.
            If (rcvBuffer(1) = Opcodes.Err) Then    'ERROR pkt
                If (debugWiFi) Then
                    closeSocket(socket)
                End If
                fs.Close()
                displayText("Error: ")
                ' The error code is bytes 2 and 3 big-endian, e.g. 00 01 gives 1. The message is
                ' decoded as code page 437 from index 4 up to one byte before the buffer end, then
                ' trimmed.
                displayText(((rcvBuffer(2) * 256 And 65280) + rcvBuffer(3)).ToString + "," + System.Text.Encoding.GetEncoding(437).GetString(rcvBuffer, 4, rcvBuffer.Length - 5).Trim)
                displayText(vbCrLf)
                Exit Do
            End If
            If debugTFTP Then printText(vbCrLf + "[TFTP   ] OPC = " + rcvBuffer(1).ToString + vbCrLf)
            Dim blcntCurrent As Integer
            ' An OACK acknowledges the options. Setting both counters to 0 makes the check below
            ' accept it and send ACK 0, after which block 1 is expected.
            If (rcvBuffer(1) = Opcodes.OAck) Then
                'OACK
                If debugTFTP Then displayText("[TFTPDBG] ACK options" & vbCrLf)
                blcntCurrent = 0
                blcntNextExpected = 0
            Else
                ' Payload bytes are counted before the block number is checked; the out-of-order
                ' branch subtracts them back.
                totalBytesReceivedDouble += iRecv - 4
                ' The block number is bytes 2 and 3 big-endian, e.g. 01 2C gives 300.
                blcntCurrent = rcvBuffer(2) * 256 + rcvBuffer(3)
            End If
            If (debugTFTP) Then
                printText("[TFTPDBG] Block: " & Format(blcntCurrent, "00000") & " Len: " & iRecv & " " & vbCrLf)
            End If
            If (blcntCurrent = blcntNextExpected) Then
                If (debugData) Then
                    printText("[TFTP   ] Rcvd blk: " & Format(blcntCurrent, "00000") & vbCrLf)
                End If

                If (rcvBuffer(1) <> Opcodes.OAck) Then
                    ' Example with octets = 512 through the module: a full block arrives as 518
                    ' bytes, is cut to 516 above and writes 512. A 104-byte final reply is not
                    ' cut, drops to 100 here and writes 96 bytes from index 4.
                    If (iRecv < octets + 4) AndAlso Not debugWiFi Then
                        iRecv = iRecv - 4
                    End If
                    fs.Write(rcvBuffer, 4, iRecv - 4)
                End If
                If debugTFTP Then displayText(" ACK: " & Format(blcntCurrent, "00000") & vbCrLf)
                ' Here blcntNextExpected equals blcntCurrent, so the ACK names the block just
                ' written.
                rrq = CreateAckPacket(blcntNextExpected)
                blcntNextExpected += 1
                sendtoSocket(socket, rrq, rrq.Length, Net.Sockets.SocketFlags.None, destination)
            Else	'Send ack in case data acks lost
                If performanceDisplay Then
                    performanceDisplay = False
                    displayText("[TFTP   ] Resending ACK: " & blcntCurrent & vbCrLf)
                    performanceDisplay = True
                Else
                    displayText("[TFTP   ] Resending ACK: " & blcntCurrent & vbCrLf)
                    displayText("rcvBuffer:" & vbCrLf & barray2hex(rcvBuffer, 0, iRecv) & vbCrLf)
                End If
                ' An unexpected block is ACKed with its own number, not the expected one, and
                ' nothing is written. Its bytes are also taken back out of the total.
                rrq = CreateAckPacket(blcntCurrent)

                sendtoSocket(socket, rrq, rrq.Length, Net.Sockets.SocketFlags.None, destination)

                retryCnt += 1
                totalBytesReceivedDouble -= iRecv - 4
            End If

            ' An OACK skips the last-packet test. It goes to the Else below, which reads the next
            ' packet and jumps past the common receive to skip.
            If rcvBuffer(1) <> Opcodes.OAck Then

                ' A data packet with fewer than octets data bytes ends the transfer. A file whose
                ' length is a multiple of octets therefore ends with a 4-byte packet holding no
                ' data.
                If iRecv < octets + 4 Then    'last data pkt recieved

                    stopTickCnt = GetTickCount()

                    If Not debugWiFi Then
                        ' Through the module, 8 bytes are taken off the total here, and the shown
                        ' byte count is a further 2 lower. Throughput divides the value before
                        ' that 2 is removed.
                        totalBytesReceivedDouble -= 8
                    End If

                    ' Seconds from the start banner to the last block, e.g. ticks 10000 and 12500
                    ' give 2.5. Throughput is bytes per second, and that times 8 for bits.
                    diffTickCnt = (stopTickCnt - startTickCnt) / 1000

                    If performanceDisplay Then
                        performanceDisplay = False
                        displayText("[TFTP   ] Received " & blcntNextExpected - 1 & " blks, " & totalBytesReceivedDouble - 2 & " bytes (" & retryCnt & " retries) in " & diffTickCnt & " seconds" & vbCrLf)
                        displayText("[TFTP   ] Throughput: " & Format(totalBytesReceivedDouble / diffTickCnt, "##,###,###.#") & "Bps " & Format(totalBytesReceivedDouble / diffTickCnt * 8, "##,###,###.#") & "bps" & vbCrLf)
                        displayText("[TFTP   ] File Get - Complete" & vbCrLf & "> ")
                        performanceDisplay = True
                    Else
                        displayText(vbCrLf)
                        displayText("[TFTP   ] Received " & blcntNextExpected - 1 & " blks, " & totalBytesReceivedDouble - 2 & " bytes (" & retryCnt & " retries) in " & diffTickCnt & " seconds" & vbCrLf)
                        displayText("[TFTP   ] Throughput: " & Format(totalBytesReceivedDouble / diffTickCnt, "##,###,###.#") & "Bps " & Format(totalBytesReceivedDouble / diffTickCnt * 8, "##,###,###.#") & "bps" & vbCrLf)
                        displayText("[TFTP   ] File Get - Complete" & vbCrLf & "> ")
                    End If
                    Exit Do
                End If

            Else
                stopCnt += 1
                Array.Clear(rcvBuffer, 0, rcvBuffer.Length)
                iRecv = receivefromSocket(socket, rcvBuffer, remote)
                If (iRecv > octets) AndAlso Not debugWiFi Then
                    Array.Resize(rcvBuffer3, iRecv - 2)
                    Array.Copy(rcvBuffer, 2, rcvBuffer3, 0, iRecv - 2)
                    Array.Clear(rcvBuffer, 0, rcvBuffer.Length)
                    Array.Copy(rcvBuffer3, rcvBuffer, rcvBuffer3.Length)
                    iRecv = rcvBuffer3.Length
                End If
                GoTo skip


            End If

            ' Common receive for data blocks. The same two-byte strip as after the first reply
            ' keeps the opcode at index 1.
            stopCnt += 1
            Array.Clear(rcvBuffer, 0, rcvBuffer.Length)
            iRecv = receivefromSocket(socket, rcvBuffer, remote)
            If (iRecv > octets) AndAlso Not debugWiFi Then
                Array.Resize(rcvBuffer3, iRecv - 2)
                Array.Copy(rcvBuffer, 2, rcvBuffer3, 0, iRecv - 2)
                Array.Clear(rcvBuffer, 0, rcvBuffer.Length)
                Array.Copy(rcvBuffer3, rcvBuffer, rcvBuffer3.Length)
                iRecv = rcvBuffer3.Length
            End If
            If (debugTFTP And Not debugWiFi) Then displayText("rcvBuffer:(" & iRecv & ")" & vbCrLf & barray2hex(rcvBuffer, 0, iRecv) & vbCrLf)
skip:
            ' Lets the UI process events between packets, which is when appCancel can be set
            ' before the next pass checks it.
            Application.DoEvents()
        Loop

        ' Cleanup differs by path: direct sockets are closed, while the module is sent P4= with
        ' the server port. The error branch above also reaches this code after closing the file.
        If (debugWiFi) Then
            closeSocket(socket)
        Else
            sendCMDBlocking("P4=" & Me.serverPort, cmdTimeout)
        End If
        fs.Close()
    End Sub
    ''' <summary>
    ''' Uploads localFile as remoteFile. It sends a write request, then answers each ACK that
    ''' matches the last block sent by reading the next octets bytes and sending them as the next
    ''' block. Older ACKs trigger resends, and ACKs further ahead step lastPageNr back. It stops on
    ''' the pass whose packet is shorter than a full data packet, on an error packet, or on
    ''' appCancel.
    ''' </summary>
    Public Sub PutFile(ByRef remoteFile As String, ByRef localFile As String, ByRef tftpMode As Form1.Modes)

        Dim errNo As Integer = 0
        Dim dataPacket() As Byte
        Dim totalBytesSent As Integer
        Dim fs As System.IO.BinaryReader
        Dim dataBuffer() As Byte
        ' Sized from the current rcvbufsize field, which GetFile also assigns. An upper bound of
        ' rcvbufsize gives one more element than that value.
        Dim rcvBuffer(rcvbufsize) As Byte
        Dim ackRecv As Boolean = False
        Dim remote As Net.IPEndPoint
        Dim destination As Net.IPEndPoint
        Dim pageNr As Integer
        Dim lastPageNr As Integer = 0
        Dim dupAckRepeats As Integer
        Dim lastAckNr As Integer = 0
        Dim retryCnt As Integer = 0
        Dim stopTickCnt As Double
        Dim startTickCnt As Double

        ' This initial array is replaced by ReadBytes for each block.
        ReDim dataBuffer(octets)

        totalBytesSent = 0
        dupAckRepeats = 0

        appCancel = False
        destination = New Net.IPEndPoint(Net.IPAddress.Parse(serverAddr), Me.serverPort)
        ' FileShare.ReadWrite lets other processes keep the file open for writing while it is
        ' read.
        fs = New System.IO.BinaryReader(New System.IO.FileStream(localFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite))

        If (performanceDisplay) Then
            performanceDisplay = False
            displayText(vbCrLf)
            displayText("[TFTP   ] Putting file: " & remoteFile & vbCrLf)
            performanceDisplay = True
        Else
            displayText(vbCrLf)
            displayText("[TFTP   ] Putting file: " & remoteFile & vbCrLf)
        End If

        startTickCnt = GetTickCount()


        remote = New Net.IPEndPoint(destination.Address, destination.Port)

        Dim socket As Net.Sockets.Socket = Nothing
        openSocket(socket, destination.Address, Net.Sockets.SocketType.Dgram, Net.Sockets.ProtocolType.Udp)
        ' Replies are awaited for twice rcvTimeout.
        receivetimeoutSocket(socket, Me.rcvTimeout * 2)

        dataPacket = CreateRequestPacket(Opcodes.Write, remoteFile, tftpMode)

        ' Through the module, S1= announces the request length before the send, and S1= with
        ' rcvbufsize precedes the receive.
        If (Not debugWiFi) Then sendCMDBlocking("S1=" & dataPacket.Length, cmdTimeout)
        sendtoSocket(socket, dataPacket, dataPacket.Length, Net.Sockets.SocketFlags.None, destination)

        If (Not debugWiFi) Then
            sendCMDBlocking("S1=" & rcvbufsize, cmdTimeout)
        End If
        errNo = receivefromSocket(socket, rcvBuffer, remote)

        errNo = errNo - 8

        ' As in GetFile, later packets go to the port the first reply came from.
        destination.Port = remote.Port
        Do
            If appCancel Then
                Exit Do
            End If
            If (rcvBuffer(1) = Opcodes.Err) Then    'ERROR pkt
                If (debugWiFi) Then
                    closeSocket(socket)
                End If
                fs.Close()
                displayText("Error: ")
                displayText(((rcvBuffer(2) * 256 And 65280) + rcvBuffer(3)).ToString + "," + System.Text.Encoding.ASCII.GetString(rcvBuffer, 4, rcvBuffer.Length - 5).Trim)
                displayText(vbCrLf)
                Exit Do
            End If
            ' Big-endian block number from bytes 2 and 3; the mask keeps only the shifted high
            ' byte, e.g. 00 05 gives 5.
            pageNr = (rcvBuffer(2) * 256 And 65280) + rcvBuffer(3)
            ' The first ACK after the write request is block 0, or an option acknowledgement (OACK)
            ' when the server takes the blksize option. It matches lastPageNr = 0 and sends block 1.
            If ((rcvBuffer(1) = Opcodes.Ack And pageNr = lastPageNr) Or (rcvBuffer(1) = Opcodes.OAck And lastPageNr = 0)) Then 'ACK pkt
                ' A matching ACK ends any duplicate run, so the next duplicate counts as a new
                ' retry.
                If (ackRecv) Then
                    ackRecv = False
                End If
                lastPageNr += 1

                ' ReadBytes returns fewer than octets bytes near the end of the file and an empty
                ' array at the end. Either makes the packet short and ends the loop below.
                dataBuffer = fs.ReadBytes(octets)
                dataPacket = CreateDataPacket(lastPageNr, dataBuffer)
                sendtoSocket(socket, dataPacket, dataPacket.Length, Net.Sockets.SocketFlags.None, destination)
                If (debugBLK) Then
                    printText(" Sent blk: " & Format(lastPageNr, "00000") & vbCrLf)
                End If
                ' lastAckNr holds the block number of the last handled ACK, so an equal ACK
                ' arriving next counts as a repeat of the same duplicate.
                lastAckNr = pageNr
            Else
                If (debugBLK) Then
                    printText("oc = " + Hex(rcvBuffer(1)) + " rc = " & retryCnt & ", hb = " & Hex(rcvBuffer(2)) & ", lb = " & Hex(rcvBuffer(3)) & ", r = " & pageNr & ", p = " & lastPageNr & vbCrLf)
                End If
                ' ACK packets are judged by pageNr minus lastPageNr. A difference of 0 was handled
                ' above and 1 is left alone; more than 1 steps back, and below 0 resends.
                If (rcvBuffer(1) = Opcodes.Ack) Then
                    errNo = pageNr - lastPageNr

                    ' Example: lastPageNr 5 and ACK 7 give errNo 2, so lastPageNr drops to 4;
                    ' nothing is sent on this pass.
                    If (errNo > 1) Then 'Lost pkt. Server requesting old pkt
                        lastPageNr = lastPageNr - 1
                        displayText("[TFTP   ] Timeout occured!" & vbCrLf)
                        lastAckNr = lastPageNr
                    ElseIf (errNo < 0) Then 'Duplicate ack
                        ' The same duplicate seen again. The block is resent only on the second
                        ' repeat, when dupAckRepeats > 1, and then the count restarts.
                        If (lastAckNr = pageNr) Then
                            printText("[TFTP   ] Duplicate ACK receieved!" & vbCrLf)
                            If Not ackRecv Then
                                ackRecv = True
                                retryCnt += 1
                            End If
                            dupAckRepeats += 1
                            If (dupAckRepeats > 1) Then
                                lastPageNr = pageNr + 1
                                dataPacket = CreateDataPacket(lastPageNr, dataBuffer)
                                sendtoSocket(socket, dataPacket, dataPacket.Length, Net.Sockets.SocketFlags.None, destination)
                                displayText("[TFTP   ] Resent blk: " & Format(lastPageNr, "00000") & vbCrLf)
                                lastAckNr = pageNr
                                dupAckRepeats = 0
                            End If
                            ' This subtraction, and the one after a resend, cancels the add that
                            ' follows this If. A pass that answers a duplicate thus leaves
                            ' totalBytesSent unchanged.
                            totalBytesSent -= (dataPacket.Length - 4)
                        Else
                            dupAckRepeats = 0
                            If (Not ackRecv) Then
                                ackRecv = True
                                retryCnt += 1
                            End If

                            ' First sight of this duplicate, e.g. ACK 3 with lastPageNr 5: a
                            ' packet numbered 4 is built from dataBuffer and sent at once, and
                            ' lastPageNr becomes 4.
                            lastPageNr = pageNr + 1
                            dataPacket = CreateDataPacket(lastPageNr, dataBuffer)
                            sendtoSocket(socket, dataPacket, dataPacket.Length, Net.Sockets.SocketFlags.None, destination)
                            displayText("[TFTP   ] Resent blk: " & Format(lastPageNr, "00000") & vbCrLf)
                            totalBytesSent -= (dataPacket.Length - 4)
                            lastAckNr = pageNr
                        End If

                    End If
                Else
                    ' Any other opcode is reported, and no packet is sent on this pass.
                    displayText("[TFTP   ] No ACK received!" & vbCrLf)
                End If
            End If

            totalBytesSent += (dataPacket.Length - 4)
            ' Example with octets = 512: 300 bytes read give a 304-byte packet, so the loop ends
            ' on the pass that sends it.
            If (dataPacket.Length < octets + 4) Then
                stopTickCnt = GetTickCount()

                If (performanceDisplay) Then
                    performanceDisplay = False
                    displayText("[TFTP   ] Sent " & lastPageNr & " blks, " & totalBytesSent & " bytes (" & retryCnt & " retries) in " & (stopTickCnt - startTickCnt) / 1000 & " seconds" & vbCrLf)
                    displayText("[TFTP   ] File Put - Complete" & vbCrLf)
                    performanceDisplay = True
                Else
                    displayText(vbCrLf)
                    displayText("[TFTP   ] Sent " & lastPageNr & " blks, " & totalBytesSent & " bytes (" & retryCnt & " retries) in " & (stopTickCnt - startTickCnt) / 1000 & " seconds" & vbCrLf)
                    displayText("[TFTP   ] File Put - Complete" & vbCrLf)
                End If
                Exit Do
            End If

            errNo = receivefromSocket(socket, rcvBuffer, remote)
            errNo = errNo - 8

            Application.DoEvents()
        Loop
        If (debugWiFi) Then
            closeSocket(socket)
        Else
            ' Module cleanup sends P6=0, then P4= with the server port, then P6=1, in that order.
            sendCMDBlocking("P6=0", cmdTimeout)
            sendCMDBlocking("P4=" & serverPort, cmdTimeout)
            sendCMDBlocking("P6=1", cmdTimeout)
        End If

        fs.Close()
    End Sub
    ''' <summary>
    ''' Builds a read or write request: two opcode bytes, then the file name, the mode, and the
    ''' blksize option with octets as text, each text field ended by a zero byte.
    ''' </summary>
    Public Function CreateRequestPacket(ByRef opCode As Form1.Opcodes, ByRef remoteFile As String, ByRef tftpMode As Form1.Modes) As Byte()
        Dim pos As Integer = 0
        ' The mode text is the enum name in lower case, e.g. Modes.Octet gives octet.
        Dim tftpModeString As String = tftpMode.ToString.ToLowerInvariant
        Dim tftpOptionString As String = "blksize"
        Dim tftpValueString As String = octets.ToString.ToLowerInvariant
        ' The upper bound is the text lengths plus 5, so the length is that sum plus 6: two opcode
        ' bytes and four zero terminators. Example: a.bin, octet, blksize and 512 give 5+5+7+3+6 =
        ' 26 bytes.
        Dim request(tftpModeString.Length + remoteFile.Length + tftpOptionString.Length + tftpValueString.Length + 5) As Byte
        request(pos) = 0
        pos = pos + 1
        request(pos) = CType(opCode, Byte)
        pos = pos + 1
        ' ASCII writes one byte per character, replacing non-ASCII ones with ?, so the sizing
        ' above holds; pos advances by the count written.
        pos = pos + System.Text.Encoding.ASCII.GetBytes(remoteFile, 0, remoteFile.Length, request, pos)
        request(pos) = 0
        pos = pos + 1
        pos = pos + System.Text.Encoding.ASCII.GetBytes(tftpModeString, 0, tftpModeString.Length, request, pos)
        request(pos) = 0
        pos = pos + 1
        pos = pos + System.Text.Encoding.ASCII.GetBytes(tftpOptionString, 0, tftpOptionString.Length, request, pos)
        request(pos) = 0
        pos = pos + 1
        pos = pos + System.Text.Encoding.ASCII.GetBytes(tftpValueString, 0, tftpValueString.Length, request, pos)
        request(pos) = 0
        If debugTFTP Then displayText(" request: " & vbCrLf & barray2hex(request, 0, request.Length) & vbCrLf)
        Return request
    End Function
    ''' <summary>
    ''' Prefixes data with the Data opcode and a 16-bit block number, giving a packet four bytes
    ''' longer than data; an empty array gives a 4-byte packet.
    ''' </summary>
    Public Function CreateDataPacket(ByRef blockNr As Integer, ByRef data() As Byte) As Byte()
        Dim packet(data.Length + 3) As Byte
        packet(0) = 0

        packet(1) = Opcodes.Data
        ' The block number is written big-endian and only its low 16 bits survive, e.g. 300 gives
        ' 01 2C and 65536 gives 00 00.
        packet(2) = (blockNr And 65280) >> 8
        packet(3) = (blockNr And 255)
        Array.Copy(data, 0, packet, 4, data.Length)
        If debugTFTP Then displayText(" data: " & vbCrLf & barray2hex(packet, 0, packet.Length) & vbCrLf)
        Return packet
    End Function
#End Region

End Class
