' Sends command strings, optionally followed by raw data bytes, to a device over the interface
' named by hostif: UART writes straight to SerialPort1, SPI only stages bytes in spiTX and
' spiTXlen, and HID splits the text into fixed-size reports passed to writeData. The blocking
' variants then wait for a reply ending in a "> " prompt. For UART they drain rcvQ under rcvQLock,
' for HID they poll readData, and for SPI they watch spiTXlen and sdrdy. All waits compare
' GetTickCount against timeout, honour appCancel on UART, and restart the timer when infinite is
' set. Blk and Unblk bracket the UART waits and the whole HID path of sendDataBytesBlocking.
Imports System.Math
Imports System.Text
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Fire-and-forget send: nothing here waits for or reads a reply, and each hostif value is
    ''' tested separately, so an unknown value sends nothing.
    ''' </summary>
    Public Sub sendCMD(ByRef cmd As String)
        Dim TXDATA() As Byte
        Dim HIDBinData() As Byte
        Dim HIDReportData() As Byte
        Dim HIDDTXSZ As Byte
        Dim rtn As Boolean
        Dim ReportNo, NumOfPkts As Byte
        Dim l, i, j, tlen As Integer
        Dim data As String


        If hostif = "UART" Then
            If SerialPort1.IsOpen Then
                If debugEcho Then
                    'hack that help show CR or LF event if in the middle of the string
                    displayText(cmd.Replace(vbCr, "\r").Replace(vbLf, "\n") + vbCr)
                End If
                ' Code page 437 maps each character to exactly one byte, which is why cmd.Length
                ' is also the byte count passed to Write.
                SerialPort1.Write(System.Text.Encoding.GetEncoding(437).GetBytes(cmd), 0, cmd.Length)
                ' A terminating CR is added unless the command contains "S3=" or already carries
                ' its own CR after "S0", so "ATS0" & vbCr goes out with just that one CR.
                If Not cmd.Contains("S3=") And Not cmd.Contains("S0" & vbCr) Then SerialPort1.Write(System.Text.Encoding.ASCII.GetBytes(vbCr), 0, 1)
            End If
        End If

        ' SPI only fills the shared spiTX buffer and its length; no transfer or wait happens in
        ' this method.
        If hostif = "SPI" Then
            'there is some kind of a bug with S3 or S0 commands
            If Not cmd.Contains("S3=") And Not cmd.Contains("S0" & vbCr) Then cmd += vbCr
            spiTX = System.Text.Encoding.GetEncoding(437).GetBytes(cmd)
            spiTXlen = cmd.Length

        End If

        If hostif = "HID" Then

            HIDReportData = Nothing
            HIDBinData = Nothing
            rtn = False
            tlen = 0
            l = -1
            data = ""


            ' The report buffer is sized to ATCMDINSZ and the read buffer to ATCMDOUTSZ, so each
            ' report written is always exactly ATCMDINSZ bytes, zero-padded.
            Array.Resize(HIDReportData, ATCMDINSZ)   'set to max
            Array.Resize(HIDBinData, ATCMDOUTSZ)

            If myDeviceDetected = True Then          'send if device is found

                data = cmd + vbCr           'Add CR

                If debugEcho Then
                    displayText(data)
                End If

                'Packet Sequencing
                If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                    ' With sequencing on, bytes 1 and 2 of each report hold the sequence number
                    ' and the packet total, leaving ATCMDINSZ-3 payload bytes; otherwise only the
                    ' report ID in byte 0 is reserved.
                    HIDDTXSZ = ATCMDINSZ - 3    'DataLen=MaxPacketLen-3   
                    ' Example: if ATCMDINSZ were 64, a 130-character command plus CR gives 61-byte
                    ' payloads and Ceiling(130/61) = 3 packets. NumOfPkts is a Byte, so the
                    ' message must fit in 255 reports.
                    NumOfPkts = Ceiling(data.Length / HIDDTXSZ)   'Total # of packets to be sent
                    ReportNo = &H0  'Report Number Start @ 0
                Else
                    HIDDTXSZ = ATCMDINSZ - 1    'DataLen=MaxPacketLen-1
                End If

                TXDATA = System.Text.Encoding.ASCII.GetBytes(data)


                tlen = 0
                i = 0

                ' j only drives the loop count; i is the read offset into TXDATA and tlen the
                ' running total. In the 130-byte example the reports carry 61, 61 and 8 bytes.
                For j = 0 To data.Length - 1 Step HIDDTXSZ

                    'calc packet length
                    If (data.Length - tlen) > HIDDTXSZ Then
                        l = HIDDTXSZ
                    Else
                        l = (data.Length - tlen)
                    End If

                    tlen += l
                    If tlen = 0 Then i = 0


                    ' The buffer is cleared on every pass so that a short final packet does not
                    ' carry leftover bytes from the previous report.
                    Array.Clear(HIDReportData, 0, ATCMDINSZ)
                    HIDReportData(0) = ATCMDIN

                    If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                        ReportNo += &H1
                        HIDReportData(1) = ReportNo
                        HIDReportData(2) = NumOfPkts
                        ' ReportNo is incremented before use, so sequence numbers run 1 to
                        ' NumOfPkts.
                        Array.Copy(TXDATA, i, HIDReportData, 3, l)
                    Else
                        Array.Copy(TXDATA, i, HIDReportData, 1, l)
                    End If

                    rtn = writeData(HIDReportData, 0, HIDReportData.Length)
                    i += l
                Next

            End If  'If myDeviceDetected = True Then

        End If  'If hostif = "HID" Then

    End Sub

    ''' <summary>
    ''' Sends a command and waits up to timeout for the device's "&gt; " prompt, echoing what
    ''' arrives to the display.
    ''' </summary>
    Public Sub sendCMDBlocking(ByRef cmd As String, ByRef timeout As Integer)

        Dim HIDDTXSZ As Byte
        Dim ReportNo, NumOfPkts As Byte
        Dim l, i, j, k, tlen As Integer
        Dim rtn As Boolean
        Dim data, wkstr As String
        Dim TXDATA, HIDBinData, HIDReportData As Byte()


        Dim crlfi As Integer = -1
        wkstr = ""
        data = ""

        If hostif = "UART" Then
            ' Blk is called before the port check, and Unblk runs once after the Done label, so
            ' every exit that passes Done leaves the main thread unblocked. The appCancel path
            ' calls Unblk itself before leaving.
            Blk()     'block main thread
            If SerialPort1.IsOpen Then
                Try
                    SerialPort1.Write(System.Text.Encoding.GetEncoding(437).GetBytes(cmd), 0, cmd.Length)
                    SerialPort1.Write(System.Text.Encoding.ASCII.GetBytes(vbCr), 0, 1)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "sendCMDBlocking")
                    GoTo Done
                End Try

                Dim StartTime As Double = GetTickCount()

                'display ECHO
                If debugEcho Then displayText(cmd.Replace(vbCr, "\r").Replace(vbLf, "\n") + vbCr)
                ' Loops until the accumulated text contains CR LF followed by "> ". A prompt split
                ' across two dequeued chunks is still found because wkstr keeps everything
                ' received.
                While (crlfi <= -1)

                    ' The lock is held only while emptying rcvQ, not during the prompt search or
                    ' the timeout checks.
                    Monitor.Enter(rcvQLock)
                    'dequeue data from rcvQ 
                    Do While (rcvQ.Count > 0)
                        data = System.Text.Encoding.GetEncoding(437).GetString(rcvQ.Dequeue())
                        displayText(data)    'display data
                        wkstr += data
                    Loop
                    Monitor.Exit(rcvQLock)
                    crlfi = wkstr.LastIndexOf(vbCrLf & "> ")

                    If appCancel = True Then    'Cancel timeout and exit
                        Unblk()
                        Exit Sub
                    End If

                    ' On timeout the partial length is logged. With infinite set the wait restarts
                    ' from now; otherwise control jumps to Done without the prompt.
                    If (GetTickCount() - StartTime) > timeout Then
                        displayText("[sCB]TO")
                        displayText("(" & wkstr.Length & ")")
                        displayText(vbCrLf)

                        If infinite Then            'reset StartTime & Continue
                            StartTime = GetTickCount()
                        Else                        'else Exit Sub
                            GoTo Done
                        End If
                    End If
                End While

Done:
                ' The reply is logged only when debugBlock is set and "Error" is absent or sits at
                ' index 0.
                If wkstr.IndexOf("Error") <= 0 Then
                    If debugBlock Then displayText("RCV: [" & wkstr & "]")
                End If

            End If
            Unblk()    'Unblock main thread
        End If

        If hostif = "SPI" Then

            ' Real CRs are stripped first, then typed "\r" and "\n" escapes become control
            ' characters, and one CR is appended. "ABC\r" therefore becomes "ABC" followed by two
            ' CRs.
            cmd = cmd.Replace(vbCr, "").Replace("\r", vbCr).Replace("\n", vbLf) & vbCr
            ' sdrdy is set to 1 before staging; the loop below ends only when other code changes
            ' it, since this method just pumps messages with DoEvents.
            sdrdy = 1

            spiTX = System.Text.Encoding.GetEncoding(437).GetBytes(cmd)
            spiTXlen = cmd.Length
            Dim StartTime As Double = GetTickCount()
            While sdrdy = 1
                If (GetTickCount() - StartTime) > timeout Then
                    displayText("[sCB    ] RESPONCE TO" & vbCrLf)
                    Exit Sub
                End If
                Application.DoEvents()
            End While
        End If


        ' The HID send is identical to sendCMD's; afterwards the reply is collected by polling
        ' readData.
        If hostif = "HID" Then

            HIDReportData = Nothing
            HIDBinData = Nothing
            rtn = False
            tlen = 0
            l = -1
            data = ""


            Array.Resize(HIDReportData, ATCMDINSZ)   'set to max
            Array.Resize(HIDBinData, ATCMDOUTSZ)

            If myDeviceDetected = True Then          'send if device is found

                data = cmd + vbCr           'Add CR

                If debugEcho Then
                    displayText(data)
                End If

                'Packet Sequencing
                If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                    HIDDTXSZ = ATCMDINSZ - 3    'DataLen=MaxPacketLen-3   
                    NumOfPkts = Ceiling(data.Length / HIDDTXSZ)   'Total # of packets to be sent
                    ReportNo = &H0  'Report Number Start @ 0
                Else
                    HIDDTXSZ = ATCMDINSZ - 1    'DataLen=MaxPacketLen-1
                End If

                TXDATA = System.Text.Encoding.ASCII.GetBytes(data)


                tlen = 0
                i = 0

                For j = 0 To data.Length - 1 Step HIDDTXSZ

                    'calc packet length
                    If (data.Length - tlen) > HIDDTXSZ Then
                        l = HIDDTXSZ
                    Else
                        l = (data.Length - tlen)
                    End If

                    tlen += l
                    If tlen = 0 Then i = 0


                    Array.Clear(HIDReportData, 0, ATCMDINSZ)
                    HIDReportData(0) = ATCMDIN

                    If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                        ReportNo += &H1
                        HIDReportData(1) = ReportNo
                        HIDReportData(2) = NumOfPkts
                        Array.Copy(TXDATA, i, HIDReportData, 3, l)
                    Else
                        Array.Copy(TXDATA, i, HIDReportData, 1, l)
                    End If

                    rtn = writeData(HIDReportData, 0, HIDReportData.Length)
                    i += l
                Next

                ' Gather data from packets
                Dim ReadStartTime As Double = GetTickCount()
                ' HID replies are searched for LF followed by "> " rather than the full CR LF pair
                ' used on UART.
                While (wkstr.LastIndexOf(vbLf & "> ") <= -1)

                    rtn = readData(HIDBinData, HIDBinData.Length)
                    ' Each input report carries its payload length in byte 1 and the text from
                    ' byte 2, so a length of 5 appends bytes 2 through 6.
                    If (HIDBinData(1) > 0) Then
                        For k = 2 To HIDBinData(1) + 1
                            wkstr += Chr(HIDBinData(k))
                        Next
                    End If

                    ' On timeout an error marker is added to the collected text and the loop ends;
                    ' infinite is not consulted on this path.
                    If (GetTickCount() - ReadStartTime) > timeout Then
                        wkstr += "[sCB]TO Error!" + vbCrLf
                        Exit While
                    End If
                End While
                displayText(wkstr)
            End If  'If myDeviceDetected = True Then

        End If  'If hostif = "HID" Then

    End Sub

    ''' <summary>
    ''' Writes the command, a CR and then the raw bytes to SerialPort1 whatever hostif holds,
    ''' without waiting for a reply.
    ''' </summary>
    Public Sub sendDataBytes(ByRef cmd As String, ByRef data() As Byte)
        If SerialPort1.IsOpen Then
            Try
                SerialPort1.Write(System.Text.Encoding.ASCII.GetBytes(cmd), 0, cmd.Length)
                SerialPort1.Write(System.Text.Encoding.ASCII.GetBytes(vbCr), 0, 1)
                SerialPort1.Write(data, 0, data.Length)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "sendDataBytes")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Busy-waits on a Stopwatch and returns the elapsed time in microseconds, which is at least
    ''' the requested value. If Stopwatch.Frequency were 10,000,000, a 100 µs wait would spin until
    ''' 1,000 ticks had elapsed.
    ''' </summary>
    Public Function usec(ByVal microSeconds As Long) As Integer
        ' Define and start new stopwatch.
        Dim sw As Stopwatch = New Stopwatch()
        sw.Restart()
        ' Wait until the desired time passed.
        Do
        Loop Until sw.ElapsedTicks >= Stopwatch.Frequency * 0.000001 * microSeconds
        ' Stop the stopwatch and return the elapsed microseconds.
        sw.Stop()
        usec = sw.Elapsed.TotalMilliseconds * 1000
    End Function
    ''' <summary>
    ''' Sends a command followed immediately by a binary payload, then waits for the "&gt; " prompt.
    ''' One start time, s, bounds the send phase and the reply phase together.
    ''' </summary>
    Public Sub sendDataBytesBlocking(ByRef cmd As String, ByRef data() As Byte, ByRef timeout As Integer)

        Dim TXCMD() As Byte
        Dim HIDDTXSZ As Byte
        Dim ReportNo, NumOfPkts As Byte
        Dim l, i, j, k, p, tlen As Integer
        Dim rtn As Boolean
        Dim reply, wkstr, HIDdata As String
        Dim rcvbuff(2048) As Byte
        Dim ptr As Integer = 0
        Dim datastring As String = ""
        Dim pktrec As Boolean = False

        Dim crlfi As Integer = -1
        wkstr = ""
        HIDdata = ""
        reply = ""
        Dim StartTime As New Stopwatch       'Measure Execution time

        Dim s As Double = GetTickCount()

        If hostif = "SPI" Then

            ' The command text is normalised in the same way as in sendCMDBlocking before the
            ' payload is appended to it.
            cmd = cmd.Replace(vbCr, "").Replace("\r", vbCr).Replace("\n", vbLf) & vbCr


            displayText("[sendDBB]vbCr")

            ' spiTX is resized to 1516 bytes and receives the command followed by the data; a
            ' combined length above 1516 makes Array.Copy throw.
            Array.Resize(spiTX, 1516)
            Array.Copy(System.Text.Encoding.GetEncoding(437).GetBytes(cmd), spiTX, cmd.Length)
            Array.Copy(data, 0, spiTX, cmd.Length, data.Length)

            spiTXlen = cmd.Length + data.Length

            s = GetTickCount()
            ' The first wait lasts until spiTXlen reaches zero, that is, until other code has
            ' consumed the staged bytes.
            While spiTXlen > 0
                If (GetTickCount() - s) > timeout Then
                    displayText("[sCB    ] COMMAND TO" & vbCrLf)
                    Exit Sub
                End If
                Application.DoEvents()
            End While


            ' Unlike sendCMDBlocking, sdrdy is not set to 1 here, so this second wait depends on
            ' whatever value sdrdy already holds.
            While sdrdy = 1
                If (GetTickCount() - s) > timeout Then
                    displayText("[sCB    ] RESPONCE TO" & vbCrLf)
                    Exit Sub
                End If
                Application.DoEvents()
            End While

        End If

        If hostif = "UART" Then
            Blk()     'block main thread
            If SerialPort1.IsOpen Then
                Try
                    ' The command goes out as ASCII, where each non-ASCII character becomes a
                    ' single "?" byte, so the count still matches cmd.Length.
                    SerialPort1.Write(System.Text.Encoding.ASCII.GetBytes(cmd), 0, cmd.Length)
                    SerialPort1.Write(System.Text.Encoding.ASCII.GetBytes(vbCr), 0, 1)
                Catch ex As Exception    'Get Exception from Serial Comm
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "sendDataBytesBlocking-CMD")
                    Unblk()
                    Exit Sub
                End Try

                ' An optional busy-wait of txdelay microseconds separates the command from its
                ' data; s is reset on the next line, so the reply timeout starts after this delay.
                If txdelay > 0 Then s = usec(txdelay)

                s = GetTickCount()
                If debugEcho Then displayText(cmd)

                Try
                    SerialPort1.Write(data, 0, data.Length)
                Catch ex As Exception    'Get Exception from Serial Comm
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "sendDataBytesBlocking-DATA")
                End Try

                'display ECHO
                If debugEcho AndAlso debugData Then
                    displayText(vbCrLf)
                    ' Each byte is shown as two lowercase hex digits and a space, so 10 appears as
                    ' "0a ".
                    For p = 0 To data.Length - 1
                        datastring = datastring & Convert.ToString(data(p), 16).PadLeft(2, "0"c) & " "
                    Next
                    datastring = datastring & vbCrLf
                    displayText(datastring)
                End If

                Try
                    'Get response from Module
                    While crlfi <= -1
                        ' Each pass moves everything queued so far into wkstr under the lock;
                        ' wkstr is then emptied into reply, which is the text searched for the
                        ' prompt.
                        Monitor.Enter(rcvQLock)
                        'dequeue data from rcvQ 
                        Do While (rcvQ.Count > 0)
                            wkstr = wkstr + System.Text.Encoding.GetEncoding(437).GetString(rcvQ.Dequeue())
                        Loop
                        Monitor.Exit(rcvQLock)

                        ' reply keeps every chunk, so a prompt split across reads is still found.
                        reply += wkstr
                        crlfi = reply.LastIndexOf(vbCrLf & "> ")
                        wkstr = ""

                        If appCancel Then
                            Unblk()
                            Exit Sub
                        End If

                        ' Bytes still waiting in the serial output buffer are reported on each
                        ' pass, showing when the payload is still being sent.
                        If SerialPort1.BytesToWrite > 0 Then
                            displayText("[sDBB ]BTW(" & SerialPort1.BytesToWrite & ")" + vbCrLf)
                        End If
                        ' Without infinite the loop gives up and shows the partial reply; with
                        ' infinite the timer restarts and the wait goes on.
                        If (GetTickCount() - s) > timeout Then
                            displayText("[sDBB ]" + "TO(" & reply.Length & ")" + vbCrLf)
                            If infinite = False Then Exit While    'Exit loop if not infinite
                            s = GetTickCount()    'Reset start time and continue
                        End If
                    End While

                    displayText(reply)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "sendDataBytesBlocking")
                End Try
            End If
            Unblk()     'Unblock main thread
        End If

        If hostif = "HID" Then
            ' Blk is called before the device check and Unblk after it, so the main thread is
            ' released even when no device is found.
            Blk()     'block main thread

            Dim HIDBinData, HIDReportData As Byte()

            HIDReportData = Nothing
            HIDBinData = Nothing
            rtn = False
            tlen = 0
            l = -1
            HIDdata = ""

            Array.Resize(HIDReportData, ATCMDINSZ)   'set to max
            Array.Resize(HIDBinData, ATCMDOUTSZ)

            If myDeviceDetected = True Then          'send if device is found

                ' The command is sent in ATCMDIN reports exactly as in sendCMD, and the data
                ' payload then follows in separately sequenced reports.
                HIDdata = cmd + vbCr           'Add CR

                If debugEcho Then
                    displayText(HIDdata)
                End If

                'Packet Sequencing
                If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                    HIDDTXSZ = ATCMDINSZ - 3    'DataLen=MaxPacketLen-3   
                    NumOfPkts = Ceiling(HIDdata.Length / HIDDTXSZ)   'Total # of packets to be sent
                    ReportNo = &H0  'Report Number Start @ 0
                Else
                    HIDDTXSZ = ATCMDINSZ - 1    'DataLen=MaxPacketLen-1
                End If

                TXCMD = System.Text.Encoding.ASCII.GetBytes(HIDdata)       'Convert CMD string to bytes

                tlen = 0
                i = 0

                For j = 0 To HIDdata.Length - 1 Step HIDDTXSZ

                    'calc packet length
                    If (HIDdata.Length - tlen) > HIDDTXSZ Then
                        l = HIDDTXSZ
                    Else
                        l = (HIDdata.Length - tlen)
                    End If

                    tlen += l
                    If tlen = 0 Then i = 0


                    Array.Clear(HIDReportData, 0, ATCMDINSZ)
                    HIDReportData(0) = ATCMDIN

                    If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                        ReportNo += &H1
                        HIDReportData(1) = ReportNo
                        HIDReportData(2) = NumOfPkts
                        Array.Copy(TXCMD, i, HIDReportData, 3, l)
                    Else
                        Array.Copy(TXCMD, i, HIDReportData, 1, l)
                    End If

                    rtn = writeData(HIDReportData, 0, HIDReportData.Length)
                    i += l
                Next



                '-----------------------------------------
                'Send DATA portion
                '-----------------------------------------
                If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                    ' The data phase sizes its payloads from ATDATAINSZ and restarts ReportNo, so
                    ' the sequence numbers restart at 1 for the data.
                    HIDDTXSZ = ATDATAINSZ - 3    'DataLen=MaxPacketLen-3   
                    NumOfPkts = Ceiling(data.Length / HIDDTXSZ)   'Total # of packets to be sent
                    ReportNo = &H0  'Report Number Start @ 0
                Else
                    HIDDTXSZ = ATDATAINSZ - 1    'DataLen=MaxPacketLen-1
                End If

                tlen = 0
                i = 0

                ' The data is copied without any text conversion or added CR; an empty array sends
                ' no data reports.
                For j = 0 To data.Length - 1 Step HIDDTXSZ

                    'calc packet length
                    If (data.Length - tlen) > HIDDTXSZ Then
                        l = HIDDTXSZ
                    Else
                        l = (data.Length - tlen)
                    End If

                    tlen += l
                    If tlen = 0 Then i = 0


                    Array.Clear(HIDReportData, 0, ATCMDINSZ)
                    ' Byte 0 holds ATDATAIN so that these reports are told apart from the command
                    ' reports, which use ATCMDIN.
                    HIDReportData(0) = ATDATAIN

                    If TXPacketSequencingToolStripMenuItem.Checked = True Then  'TX Packet Sequencing
                        ReportNo += &H1
                        HIDReportData(1) = ReportNo
                        HIDReportData(2) = NumOfPkts
                        Array.Copy(data, i, HIDReportData, 3, l)
                    Else
                        Array.Copy(data, i, HIDReportData, 1, l)
                    End If

                    rtn = writeData(HIDReportData, 0, HIDReportData.Length)
                    i += l
                Next

                If debugEcho Then
                    If debugData Then
                        displayText(vbCrLf)
                        For j = 0 To data.Length - 1
                            datastring = datastring & Convert.ToString(data(j), 16).PadLeft(2, "0"c) & " "
                        Next
                        datastring = datastring + vbCrLf
                        displayText(datastring)
                    End If
                End If
                ' The reply is polled as in sendCMDBlocking, but each chunk is moved into reply
                ' and DoEvents is pumped on every pass.
                While (reply.LastIndexOf(vbLf & "> ") <= -1)

                    rtn = readData(HIDBinData, HIDBinData.Length)
                    If (HIDBinData(1) > 0) Then
                        For k = 2 To HIDBinData(1) + 1
                            wkstr += Chr(HIDBinData(k))
                        Next

                        reply += wkstr
                        wkstr = ""
                    End If

                    ' s was set before the command was sent, so this timeout also counts the time
                    ' spent writing the command and data reports.
                    If (GetTickCount() - s) > timeout Then
                        reply += "[sDBB]TO Error!" + vbCrLf
                        Exit While
                    End If

                    Application.DoEvents()
                End While

                displayText(reply)
            End If  'If myDeviceDetected = True Then
            Unblk()     'Unblock main thread
        End If 'If hostif = "HID" Then

    End Sub


End Class
