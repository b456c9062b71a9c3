' Runs SPI traffic over a Cheetah or Aardvark adapter and drives several test and demo routines
' from the form's menus. writeCheetah builds and runs one Cheetah SPI batch. getSdrdyStatus polls
' a GPIO ready line and takes turns between reading a reply and writing whatever spiTX holds.
' sendSPP and rcvSPP frame and unpack escaped packets. The throughput test fills spiTX and
' spiTXlen for that poller and waits on the shared sdrdy flag. The stream demo moves through a
' fixed command sequence and undoes it in reverse order on stop or cancel.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports TotalPhase.CheetahApi
Imports TotalPhase.AardvarkApi
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Text
Imports System.Management
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Queues one complete transaction, runs it as a single batch, and returns the bytes clocked in
    ''' through rxBuff and their count through rlength. When rlength exceeds length, the extra bytes
    ''' clocked out come from nlarray, so nlarray must hold at least rlength - length bytes.
    ''' </summary>
    Public Sub writeCheetah(ByRef Handle As Long, ByRef length As Long, ByRef txBuff() As Byte, ByRef rlength As Long, ByRef rxBuff() As Byte)
        'Used to create an SPI packet with length = length and an RX packet with length = rlength
        'The array txBuff holds the data to be sent on the SPI line, but the return array is rxBuff

        'Resize rxBuff to be the same size as the returned buffer (or larger)
        Dim result, bytes_written As Long
        Dim i As Long
        Dim delayCycles As Integer
        ' Zero delay cycles between bytes and zero extra delay before the padding bytes, so bytes
        ' go out back to back.
        delayCycles = 0
        Dim delay As Integer
        delay = 0
        Try
            'We need to clear and re-ensure the correct setting to OE and SS
            ch_spi_queue_clear(Handle)
            ch_spi_queue_oe(Handle, 1)
            ch_spi_queue_ss(Handle, 0)
            ch_spi_queue_ss(Handle, 1)
            ' A 10000 ns (10 µs) gap after the select change, before the first data byte.
            bytes_written = ch_spi_queue_delay_ns(Handle, 10000)
            bytes_written = 0
            For i = 0 To length - 1
                ch_spi_queue_byte(Handle, 1, txBuff(i))
                bytes_written = ch_spi_queue_delay_cycles(Handle, delayCycles)
            Next i
            'Add NOPs if rlength > length
            If rlength > length Then
                bytes_written = ch_spi_queue_delay_ns(Handle, delay)
                For i = 0 To rlength - length - 1
                    ch_spi_queue_byte(Handle, 1, nlarray(i))
                    bytes_written = ch_spi_queue_delay_cycles(Handle, delayCycles)
                Next i
            End If

            ' Releases SS and turns off the outputs at the end of the batch, so each call leaves
            ' the bus as it found it.
            ch_spi_queue_ss(Handle, 0)
            ch_spi_queue_oe(Handle, 0)

        Catch ex As Exception

        End Try

        Try
            'Call the batch to send signals out on the bus
            Dim buflen As Long
            ' The batch length is the number of bytes queued above (length plus any padding).
            ' rxBuff is resized to that size before the shift fills it.
            buflen = ch_spi_batch_length(Handle)
            Array.Resize(rxBuff, buflen)
            result = ch_spi_batch_shift(Handle, buflen, rxBuff)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' If the batch call throws, result keeps its default of 0, so the caller sees rlength = 0.
        rlength = result

    End Sub

    'If playing with the bitrate for a quick change in the bitrate
    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        ' Only applies while the adapter is SPI master. ch_spi_bitrate returns the bitrate it
        ' actually set, in kHz, or a negative status code that ch_status_string turns into text.
        If spiMaster Then
            'Set the bitrate
            Dim bitrate As Integer = ch_spi_bitrate(ch_spiPort, ToolStripComboBox4.SelectedItem)
            If bitrate > 0 Then
                displayText(vbCrLf & "Bitrate set to " & bitrate & " KHz" & vbCrLf & "> ")
            Else
                displayText(ch_status_string(bitrate))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Background worker loop that runs until appCancel is set. It acts only when bit 0 of the
    ''' Aardvark GPIO reads 1 on two polls in a row, which filters out a single high sample. wrByte
    ''' alternates the action on each qualified high: 0 means read a reply, 1 means send the pending
    ''' spiTX buffer.
    ''' </summary>
    Sub getSdrdyStatus(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim str As String = ""
        Dim rxTotal As String = ""
        Dim rx As Integer
        Dim sdrdyprev As Integer = 0
        Dim wrByte As Integer = 0

        sdrdyprev = 0
        wrByte = 0
        'Monitor all data 
        While Not appCancel
            Try
                'Check SDRDY
                rx = (aa_gpio_get(aa_spiPort) And &H1)
                If rx = 1 And sdrdyprev = 1 Then
                    If wrByte = 0 Then
                        ' Reads until the accumulated text holds a CR LF followed by the "> "
                        ' prompt, so one reply may take several readSPI calls. It then clears the
                        ' buffers and sets sdrdy to 0.
                        Do While Not rxTotal.Contains(vbCrLf & "> ")
                            str = readSPI(spiRdBytes, 1)
                            If str.Length > 0 Then
                                displayText(str)
                            End If
                            rxTotal += str
                        Loop
                        spiRXbuf = Nothing
                        rxTotal = ""
                        wrByte = 1
                        sdrdy = 0
                    Else
                        ' Waits until another routine sets spiTXlen (the throughput test does this
                        ' after each packet). The buffer is echoed as code page 437 text, written,
                        ' and then marked consumed by zeroing spiTXlen.
                        While spiTXlen = 0
                            Application.DoEvents()
                        End While
                        str = New String(Encoding.GetEncoding(437).GetChars(spiTX))
                        displayText(str)
                        writeReadSPI(spiTX, spiTXlen, 0, 1)
                        spiTXlen = 0
                        wrByte = 0
                    End If
                End If
                sdrdyprev = rx
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Application.DoEvents()


        End While

    End Sub

    ''' <summary>
    ''' Frames msg as a packet and sends it over SPI: the "~" delimiter, a two-byte length of msglen
    ''' + 2, the message, two fixed &amp;H30 bytes, a checksum byte and a closing &amp;H7E. Any
    ''' &amp;H7D or &amp;H7E in the low length byte, the message or the checksum is sent as &amp;H7D
    ''' followed by &amp;H5D or &amp;H5E. msglen is ByRef, but it is raised by 2 and lowered again,
    ''' so the caller sees it unchanged.
    ''' </summary>
    Public Function sendSPP(ByRef msg() As Byte, ByRef msglen As Integer) As String
        Dim buf(2926) As Byte
        Dim i As Integer
        Dim bufIdx As Integer = 0
        Dim chksum As Integer = 0
        Dim chksumbyte() As Byte
        Dim rcvStr As String
        Dim tmp As Byte
        chksumbyte = BitConverter.GetBytes(chksum)

        buf(bufIdx) = Asc("~")
        bufIdx += 1
        msglen += 2
        buf(bufIdx) = ((msglen And &HFF00) >> 8)
        ' The checksum adds up every byte written after the delimiter, with escape pairs counted
        ' as both bytes. Only its low 8 bits are sent. Example: msg = {&H01, &H7E} gives 4 + 1 +
        ' (&H7D + &H5E) + &H30 + &H30 = 320, so &H40 goes out, and the frame is 10 bytes: 7E 00 04
        ' 01 7D 5E 30 30 40 7E.
        chksum += buf(bufIdx)
        bufIdx += 1
        tmp = (CByte((msglen) And &HFF))
        If tmp = &H7D Then
            buf(bufIdx) = &H7D
            bufIdx += 1
            buf(bufIdx) = &H5D
            bufIdx += 1
            chksum += &H7D + &H5D
        ElseIf tmp = &H7E Then
            buf(bufIdx) = &H7D
            bufIdx += 1
            buf(bufIdx) = &H5E
            bufIdx += 1
            chksum += &H7D + &H5E
        Else
            buf(bufIdx) = tmp
            bufIdx += 1
            chksum += tmp
        End If
        msglen -= 2
        'Copy Message to the buffer
        For i = 0 To msglen - 1
            If msg(i) = &H7D Then
                buf(bufIdx) = &H7D
                bufIdx += 1
                buf(bufIdx) = &H5D
                bufIdx += 1
                chksum += &H7D + &H5D
            ElseIf msg(i) = &H7E Then
                buf(bufIdx) = &H7D
                bufIdx += 1
                buf(bufIdx) = &H5E
                bufIdx += 1
                chksum += &H7D + &H5E
            Else
                buf(bufIdx) = msg(i)
                bufIdx += 1
                chksum += msg(i)
            End If
        Next i
        'Append the checksum and the end delimiter

        buf(bufIdx) = &H30
        chksum += buf(bufIdx)
        bufIdx += 1
        buf(bufIdx) = &H30
        chksum += buf(bufIdx)
        bufIdx += 1
        ' The checksum byte is escaped like the data but is not added to itself.
        tmp = (CByte((chksum) And &HFF))
        If tmp = &H7D Then
            buf(bufIdx) = &H7D
            bufIdx += 1
            buf(bufIdx) = &H5D
            bufIdx += 1
        ElseIf tmp = &H7E Then
            buf(bufIdx) = &H7D
            bufIdx += 1
            buf(bufIdx) = &H5E
            bufIdx += 1
        Else
            buf(bufIdx) = tmp
            bufIdx += 1
        End If
        buf(bufIdx) = &H7E
        bufIdx += 1

        displayText(barray2hex(buf, 0, bufIdx))
        'Send the buffer
        rcvStr = Me.writeReadSPI(buf, bufIdx, 0, 1)
        ' Zeroes only the bytes that were used before the buffer goes out of scope. The received
        ' text from writeReadSPI is what the caller gets back.
        Array.Clear(buf, 0, bufIdx)
        Return rcvStr

    End Function

    ''' <summary>
    ''' Turns a received packet into readable text. The big-endian length sits at indexes 1 and 2
    ''' and the two command characters at 3 and 4. Payload characters are read from index 5 up to
    ''' index len - 1, with escape pairs collapsed. The two rc characters sit at len + 1 and len +
    ''' 2, and the checksum at len + 3, which is shown in hex.
    ''' </summary>
    Public Function rcvSPP(ByRef msg() As Byte) As String
        Dim str As String = ""
        Dim len As Integer
        Dim i As Integer
        len = (CInt(msg(1)) << 8) + msg(2)
        str += "len = " + Hex(len) + "(" + CStr(len) + ")" + vbCrLf
        str += "cmd = " + Chr(msg(3)) + Chr(msg(4)) + vbCrLf

        For i = 2 To len - 4
            If msg(3 + i) = &H7D Then
                ' An escape pair shows as the one byte it stands for.
                If msg(4 + i) = &H5D Then
                    str += "}"
                ElseIf msg(4 + i) = &H5E Then
                    str += "~"
                End If
                ' Skips the second byte of the pair. Together with Next, the loop moves past both
                ' bytes.
                i += 1
            ElseIf msg(3 + i) = &H7E Then
                If msg(4 + i) = &H5E Then
                    str += "}"
                End If
            Else
                str += ChrW(msg(3 + i))
            End If
        Next i

        str += vbCrLf
        str += "rc = " + Chr(msg(3 + len - 2)) + Chr(msg(3 + len - 1)) + vbCrLf
        str += "cs = " + Hex(msg(3 + len))
        Return str
    End Function


    ''' <summary>
    ''' Throughput test. Each packet is "S3=" plus a four-digit size, CR, and then cssz payload
    ''' bytes counting 0, 1, 2 and so on modulo 256. Statistics are printed every s packets, and the
    ''' test runs until csAppCancel is set or, on SPI, a reply lacks the "&gt; " prompt.
    ''' </summary>
    Private Sub StartToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem3.Click
        Dim sendCnt As Integer
        Dim s As Integer
        Dim cmd As String
        Dim cmdStr As String
        Dim start_t As Double
        Dim stop_t As Double
        Dim wait_t As Double
        Dim gettime_t As Double
        Dim stattime_t As Double
        Dim total_gettime As Double = 0
        Dim bitrate As Integer
        Dim thrput As Double
        Dim waitP As Integer
        Dim i As Integer
        Dim packet(1452) As Byte
        Dim txStmp_t As Double
        Dim txAck_t As Double
        Dim readCNT As Integer
        Dim sts() As Byte
        Dim rstr As String = ""

        sendCnt = 0
        Dim lenSet As Integer = 0
        Dim cssz As Integer
        cssz = CInt(ToolStripTextBox23.Text)
        'setup the string to set the SSR
        cmd = "S3=" & Format(cssz, "0000") & vbCr

        s = CInt(ToolStripTextBox22.Text) 'get the spulog size
        waitP = CInt(ToolStripTextBox24.Text)
        ' Kilobits sent per reporting interval. Dividing it by the interval in ms gives Mbit/s.
        ' Example: s = 100 and cssz = 1000 give 800, and an interval of 400 ms prints 2.000 mbps.
        bitrate = CInt(8 * s / 1000 * cssz)
        readCNT = 0
        thrput = 0
        stattime_t = 0
        csFlag = True
        'get the sending packet
        lenSet = cmd.Length + cssz
        ' Example: cssz = 1400 gives the 8-character command "S3=1400" plus CR, so lenSet = 1408
        ' bytes.
        Array.Resize(packet, lenSet)

        Array.Copy(System.Text.Encoding.GetEncoding(437).GetBytes(cmd), 0, packet, 0, cmd.Length)
        For i = 0 To cssz - 1
            packet(i + cmd.Length) = ((i Mod 256))
        Next i
        cmdStr = New String(Encoding.GetEncoding(437).GetChars(packet))

        ReDim sts(0 To 2)
        sts(0) = &H52
        sts(1) = &H30
        sts(2) = 19
        Blk()

        If hostif = "SPI" Then
            displayText("[SENDCNT] Packet size = " & cssz & " delay = " & waitP & "ms" & vbCrLf)

            start_t = GetTickCount
            wait_t = start_t
            While Not csAppCancel
                ' When TextBox25 holds a positive limit and the last ready wait exceeded it, the
                ' VB Stop statement suspends execution in the debugger.
                If CDbl(ToolStripTextBox25.Text) > 0 Then
                    If gettime_t > CDbl(ToolStripTextBox25.Text) Then
                        Stop
                    End If
                End If

                sendCnt += 1
                If sendCnt Mod s = 0 Then
                    stop_t = GetTickCount() - start_t
                    stattime_t = GetTickCount() - wait_t
                    displayText(Format(stop_t, "000000000") + "  " + Format(sendCnt, "0,000,000") + " " +
                                cmd + " wait = " + Format((total_gettime / s), "0.0") + "ms " + Format(bitrate / stattime_t, "0.000") + "mbps " + vbCrLf)
                    wait_t = GetTickCount
                    total_gettime = 0
                    stattime_t = 0
                End If
                'Send out the string
                Select Case readCNT
                    Case 0

                        ' Overwrites the first 6 payload bytes with the running count as six
                        ' digits, so each packet is distinct. The payload must be at least 6 bytes
                        ' for this copy to fit.
                        Array.Copy(System.Text.Encoding.GetEncoding(437).GetBytes(Format(sendCnt, "000000")), 0, packet, cmd.Length, 6)
                        writeReadSPI(packet, lenSet, 0, 1)
                        ' Hands a copy of the packet to getSdrdyStatus through spiTX and spiTXlen.
                        Array.Resize(spiTX, lenSet)
                        Array.Copy(packet, spiTX, lenSet)
                        spiTXlen = lenSet

                    Case 1
                        writeReadSPI(sts, 4, 1, 0)
                        readCNT = 0

                End Select

                txAck_t = GetTickCount
                'We need to wait for a HIGH of SDRDY
                While sdrdy = 0
                    Application.DoEvents()
                End While
                txStmp_t = GetTickCount()
                gettime_t = txStmp_t - txAck_t

                total_gettime = total_gettime + gettime_t
                ' A reply of up to 24 bytes must contain the "> " prompt. Anything else is logged
                ' in hex and ends the test.
                rstr = readSPI(24, 1)
                If Not rstr.Contains("> ") Then
                    displayText("[SENDCNT] Invalid response, len = " & rstr.Length & vbCrLf)
                    If rstr.Length > 0 Then
                        displayText("[SENDCNT] RX: " & str2hex(rstr) & vbCrLf)
                    End If
                    Exit While
                End If
                If waitP <> 0 Then
                    usec(waitP)
                End If

                Application.DoEvents()

            End While
        End If
        If hostif = "UART" Then
            displayText("[SENDCNT] Packet size = " & cssz & " delay = " & waitP & "ms" & vbCrLf)

            start_t = GetTickCount
            wait_t = start_t
            ' performanceDisplay is switched off only while the statistics line is printed and is
            ' back on for the commands.
            performanceDisplay = True
            While Not csAppCancel
                sendCnt += 1
                If sendCnt Mod s = 0 Then
                    stop_t = GetTickCount() - start_t
                    stattime_t = GetTickCount() - wait_t
                    performanceDisplay = False
                    displayText(Format(stop_t, "000000000") + "  " + Format(sendCnt, "0,000,000") + " " +
                                cmd + " " + Format(bitrate / stattime_t, "0.000") + "mbps " + vbCrLf)
                    performanceDisplay = True
                    wait_t = GetTickCount
                End If
                sendCMDBlocking(cmdStr, cmdTimeout)
                If waitP <> 0 Then
                    usec(waitP)
                End If

                'gives a break with RS232 test application with a given waitP
                Application.DoEvents()
            End While
            performanceDisplay = False


        End If
        ' Bits divided by milliseconds gives kbit/s, which is the "Kbit" figure. Total bytes are
        ' shown in units of 1024.
        thrput = (CDbl(sendCnt) * cssz * 8) / ((GetTickCount() - start_t))
        displayText(vbCrLf & "Total Time: " + Format((GetTickCount() - start_t), "000000000") + "  Total Packets: " + Format(sendCnt, "0,000,000") + " " + vbCrLf + "Total Bytes: " + Format((CDbl(sendCnt) * cssz / 1024), "0") + "Kbytes Bit Rate: " + Format(thrput, "0.000") + "Kbit" + vbCrLf)

        ' Resets the stop request so the next run starts, and releases what Blk set up.
        csFlag = False
        csAppCancel = False
        Unblk()
        displayText("> ")
    End Sub

    Private Sub StopToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem3.Click
        csAppCancel = True
    End Sub
    ''' <summary>
    ''' These handlers save the edited values to My.Settings, but only once startUp is False.
    ''' </summary>
    Private Sub ToolStripTextBox23_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox23.TextChanged
        If startUp = False Then
            My.Settings.CSSIZE = ToolStripTextBox23.Text
        End If
    End Sub

    Private Sub ToolStripTextBox24_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox24.TextChanged
        If startUp = False Then
            My.Settings.CSDELAY = ToolStripTextBox24.Text
        End If
    End Sub

    Private Sub ToolStripTextBox22_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox22.TextChanged
        If startUp = False Then
            My.Settings.CSPCNT = ToolStripTextBox22.Text
        End If
    End Sub

    Private Sub ToolStripTextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox16.TextChanged
        If startUp = False Then
            My.Settings.RPDESTADDR = ToolStripTextBox16.Text
        End If
    End Sub

    Private Sub ToolStripTextBox19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox19.TextChanged
        If startUp = False Then
            My.Settings.RPDESTMAC = ToolStripTextBox19.Text
        End If
    End Sub

    Private Sub ToolStripTextBox18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox18.TextChanged
        If startUp = False Then
            My.Settings.RPSRCADDR = ToolStripTextBox18.Text
        End If
    End Sub

    Private Sub ToolStripTextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox17.TextChanged
        If startUp = False Then
            My.Settings.RPSRCMAC = ToolStripTextBox17.Text
        End If
    End Sub

    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged
        If startUp = False Then
            My.Settings.RPMODE = ToolStripComboBox2.SelectedIndex
        End If
    End Sub

    Private Sub TimeStampToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeStampToolStripMenuItem.Click
        displayText("Time: " & Now() & " Tick Count: " & Format(GetTickCount, "000000000") & vbCrLf & "> ")
    End Sub

    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged
        If startUp = False Then
            My.Settings.SPICLOCK = ToolStripComboBox3.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' spMode False makes the stream demo start and stop the AP itself with AD and AE. True skips
    ''' both commands.
    ''' </summary>
    Private Sub InternalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternalToolStripMenuItem.Click
        spMode = False
    End Sub

    Private Sub ExternalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExternalToolStripMenuItem.Click
        spMode = True
    End Sub

    ''' <summary>
    ''' Stream demo. It optionally starts the AP, sets P1, P2 and P5 and waits for "Accepted,", then
    ''' enables P7 and handles one-character codes read with R0 until a 9 arrives. Each cancel check
    ''' jumps to the label that undoes only the steps done so far, and the labels fall through from
    ''' P7=0 to P5=0 to AE.
    ''' </summary>
    Private Sub StartToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem4.Click
        Dim ack As Integer
        Dim wrData(127) As Byte
        Dim data As String = Nothing
        Dim key As String = Nothing
        Dim data_param As String = Nothing
        Dim currentRcvTimeout As Integer
        Dim getData As Boolean = False
        Dim swState As Integer = 0

        'Set the rcvTimeout to 6000
        'Also turn off the displayText
        spAppCancel = False

        currentRcvTimeout = rcvTimeout
        ' The caller's receive timeout is saved here and restored at the end, and 6000 is used
        ' while the demo runs.
        rcvTimeout = 6000
        debugEcho = False

        If Not spMode Then
            sendCMDBlocking("AD", cmdTimeout)
            key = "[AP DHCP]," + vbCrLf + "> "
            Do Until ack = 1
                ack = rcvBlocking(key, 2, 3000, data)
                If spAppCancel Then
                    performanceDisplay = True
                    GoTo stopApp_2
                End If
                Application.DoEvents()
            Loop
            ack = 0
        End If
        displayText(vbCrLf)

        'Accept Stream Connection
        performanceDisplay = True

        sendCMDBlocking("P1=0", cmdTimeout)
        sendCMDBlocking("P2=5024", cmdTimeout)
        sendCMDBlocking("P5=1", cmdTimeout)
        key = "Accepted," + vbCrLf + "> "
        Do Until ack = 1
            ack = rcvBlocking(key, 2, 3000, data_param)
            If spAppCancel Then
                GoTo stopApp_1
            End If
            Application.DoEvents()
        Loop
        ack = 0

        'Now send and receive data, using the P7 message structure
        sendCMDBlocking("P7=1", cmdTimeout)
        Do While Not appCancel

            rcvDataBlocking("R0", wrData)
            data = New String(Encoding.GetEncoding(437).GetChars(wrData))

            performanceDisplay = False

            ' The first digit found in this order wins. Example: a read of "15" matches "1" and
            ' prints Right.
            If data.Contains("0") Then
                displayText("Left" & vbCrLf)
                getData = True
            ElseIf data.Contains("1") Then
                displayText("Right" & vbCrLf)
                getData = True
            ElseIf data.Contains("2") Then
                displayText("Start" & vbCrLf)
                getData = True
            ElseIf data.Contains("3") Then
                displayText("Stop" & vbCrLf)
                getData = True
            ElseIf data.Contains("4") Then
                ' Code 4 toggles swState, so it prints ON and OFF in turn.
                If swState = 0 Then
                    displayText("ON" & vbCrLf)
                    swState = 1
                Else
                    displayText("OFF" & vbCrLf)
                    swState = 0
                End If
                getData = True
            ElseIf data.Contains("5") Then
                'TX data.  Going to send 120V,1.0A = length 9 to complete the send data.
                'The PP will transmit this at the next P7=3.
                data = "120V,1.0A"
                displayText("Send Data: " + data + vbCrLf)
                performanceDisplay = True
                ' Copies the 9-character reply into wrData and sends it with "S3=9".
                Array.Copy(System.Text.Encoding.GetEncoding(437).GetBytes(data), wrData, data.Length)
                sendDataBytesBlocking("S3=" & data.Length, wrData, cmdTimeout)
                getData = True
            ElseIf data.Contains("9") Then
                displayText("Stop App" & vbCrLf)
                performanceDisplay = True
                Exit Do
            End If
            performanceDisplay = True
            ' Clears all 128 bytes so text from this read cannot show up in the next decode.
            Array.Clear(wrData, 0, 128)
            Application.DoEvents()
            If (getData = True) Then
                ' After any handled code it sends P7=2 and P7=3, then waits again for the same
                ' "Accepted," prompt before reading the next code.
                sendCMDBlocking("P7=2", cmdTimeout)
                sendCMDBlocking("P7=3", cmdTimeout)
                Do Until ack = 1
                    ack = rcvBlocking(key, 2, 3000, data_param)
                    If spAppCancel Then
                        GoTo stopApp
                    End If
                    Application.DoEvents()
                Loop
                ack = 0
            End If
            getData = False
            data = Nothing
        Loop

stopApp:

        'Stop after 9
        sendCMDBlocking("P7=0", cmdTimeout)

stopApp_1:
        'Exit Stream Connection
        sendCMDBlocking("P5=0", cmdTimeout)

stopApp_2:
        '...send to the PP to stop being an AP or end it
        If Not spMode Then
            sendCMDBlocking("AE", cmdTimeout)
        End If

        'set the rcvTimeout back to the original
        rcvTimeout = currentRcvTimeout
        debugEcho = False
        performanceDisplay = False
        displayText("> ")
    End Sub

    Private Sub StopToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem4.Click
        spAppCancel = True
    End Sub

    ''' <summary>
    ''' Reads the chosen text file line by line, ending each line with CR LF, and sends it with
    ''' "PC=0," and its length, allowing 60 s. Code page 437 maps each character to one byte, so
    ''' cert.Length is also the byte count. The other two handlers do the same with "PC=1," and
    ''' "PD=0,".
    ''' </summary>
    Private Sub Certificate0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Certificate0ToolStripMenuItem.Click
        Dim cert As String = ""

        Using Openit As New OpenFileDialog
            Openit.InitialDirectory = Application.StartupPath & "\files"
            Dim result As DialogResult = Openit.ShowDialog
            If result = DialogResult.OK And Openit.FileName <> String.Empty Then
                displayText("Reading text file: " & Openit.FileName & vbCrLf)

                FileOpen(1, Openit.FileName, OpenMode.Input)
                Do Until EOF(1)
                    cert = cert + LineInput(1) + vbCrLf
                Loop
                FileClose(1)

                Me.sendDataBytesBlocking("PC=0," & cert.Length, System.Text.Encoding.GetEncoding(437).GetBytes(cert), 60000)

            End If
        End Using
    End Sub

    Private Sub Certificate1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Certificate1ToolStripMenuItem.Click
        Dim cert As String = ""

        Using Openit As New OpenFileDialog
            Openit.InitialDirectory = Application.StartupPath & "\files"
            Dim result As DialogResult = Openit.ShowDialog
            If result = DialogResult.OK And Openit.FileName <> String.Empty Then
                displayText("Reading text file: " & Openit.FileName & vbCrLf)

                FileOpen(1, Openit.FileName, OpenMode.Input)
                Do Until EOF(1)
                    cert = cert + LineInput(1) + vbCrLf
                Loop
                FileClose(1)
                Me.sendDataBytesBlocking("PC=1," & cert.Length, System.Text.Encoding.GetEncoding(437).GetBytes(cert), 60000)

            End If
        End Using
    End Sub

    Private Sub Key0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Key0ToolStripMenuItem.Click
        Dim cert As String = ""

        Using Openit As New OpenFileDialog
            Openit.InitialDirectory = Application.StartupPath & "\files"
            Dim result As DialogResult = Openit.ShowDialog
            If result = DialogResult.OK And Openit.FileName <> String.Empty Then
                displayText("Reading text file: " & Openit.FileName & vbCrLf)

                FileOpen(1, Openit.FileName, OpenMode.Input)
                Do Until EOF(1)
                    cert = cert + LineInput(1) + vbCrLf
                Loop
                FileClose(1)
                Me.sendDataBytesBlocking("PD=0," & cert.Length, System.Text.Encoding.GetEncoding(437).GetBytes(cert), 60000)

            End If
        End Using
    End Sub

End Class
