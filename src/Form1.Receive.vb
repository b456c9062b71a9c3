' Sends typed commands to a device over one of three host interfaces chosen by hostif ("SPI",
' "UART" or "HID") and gathers its replies. rcvDataBlocking sends one command and waits for the
' prompt that ends the reply, then copies the reply bytes into the caller's buffer. rcvBlocking
' waits until the incoming text contains an expected response, or both or either of two
' comma-separated fields. On UART, SerialPort1_DataReceived queues raw byte chunks in rcvQ under
' rcvQLock, and the UART branches of both receive methods drain that queue, so rcvQ is shared
' between the port's event thread and the UI thread. The Send button and the Enter key in TextBox3
' turn typed "\r", "\n" and "\0" into control characters and split S0/S3/SM commands into a
' command and a payload before passing them to the send routines.
Imports aardvark_net
Imports cheetah_net
Imports System.Threading
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Text
Imports System
Imports System.IO.Ports
Imports System.Windows.Forms.Form
Imports System.Linq
Imports System.Data
Imports System.Management
Imports Microsoft.VisualBasic


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns how many bytes it put into rcvbuf, or 0 when a wait times out or is cancelled first.
    ''' cmd is ByRef and gets its terminator appended, so the caller sees the changed string. rcvbuf
    ''' must not be Nothing, because its Length is read at once.
    ''' </summary>
    Public Function rcvDataBlocking(ByRef cmd As String, ByRef rcvbuf As Byte()) As Integer
        Dim seqNo, seqTotal As Byte
        Dim cnt As Integer
        Dim hexStr, dataStr As String
        Dim dlen, idx, pos As Integer
        Dim tmpbuf() As Byte
        Dim cpylen, rlen As Integer
        Dim rs As String
        Dim pidx As Integer = -1
        rs = ""
        ' New Byte(4096) has 4097 elements. It is the staging area for the raw reply, grown below
        ' so it is never shorter than rcvbuf.
        tmpbuf = New Byte(4096) {}
        cnt = 0
        Dim spos As Integer = 0
        dataStr = vbCrLf
        idx = 0
        pos = 0
        hexStr = ""
        Dim t0 As Double
        Dim txbytes(), inbuf(), outbuf() As Byte
        Dim chunk As Byte
        Dim txstr As String
        Dim ok As Boolean
        Dim sent, plen, ofs, bi As Integer
        ' All waits measure elapsed time from t0, in the milliseconds returned by GetTickCount,
        ' against rcvTimeout.
        t0 = GetTickCount()
        rtr = False
        rlen = 0
        Array.Clear(rcvbuf, 0, rcvbuf.Length)
        If rcvbuf.Length > tmpbuf.Length Then
            Array.Resize(tmpbuf, rcvbuf.Length)
        End If
        If hostif = "SPI" Then
            ' Existing CRs are dropped, the typed escapes "\r" and "\n" become CR and LF, and one
            ' CR is appended. For example, the typed text AT\r becomes "AT" + CR + CR.
            cmd = cmd.Replace(vbCr, "").Replace("\r", vbCr).Replace("\n", vbLf) & vbCr
            ' Code page 437 is a single-byte encoding, so spiTXlen set from cmd.Length equals the
            ' number of bytes in spiTX.
            spiTX = System.Text.Encoding.GetEncoding(437).GetBytes(cmd)
            spiTXlen = cmd.Length
            t0 = GetTickCount()
            ' The loop only ends once spiTXlen has been brought to zero outside this method.
            ' DoEvents keeps events flowing meanwhile, and a timeout returns rlen, which is still
            ' 0.
            Do While spiTXlen > 0
                ' The elapsed count is masked to 32 bits before it is compared. The same test is
                ' used in every wait in this file.
                If ((GetTickCount() - t0) And &HFFFFFFFF) > rcvTimeout Then
                    displayText("[rDB    ] COMMAND TO" & vbCrLf)
                    Return rlen
                End If
                Application.DoEvents()
            Loop
            t0 = GetTickCount()
            Do While sdrdy = 1
                If ((GetTickCount() - t0) And &HFFFFFFFF) > rcvTimeout Then
                    displayText("[rDB    ] RESPONCE TO" & vbCrLf)
                    Return rlen
                End If
                Application.DoEvents()
            Loop
            ' On SPI the result length comes from spiRXbuf, not from bytes copied into rcvbuf.
            rlen = CInt(spiRXbuf)
        End If
        If hostif = "UART" Then
            Blk()
            If SerialPort1.IsOpen Then
                ' With one byte per character in code page 437, cmd.Length is the number of bytes
                ' written.
                cmd = cmd & vbCr
                SerialPort1.Write(System.Text.Encoding.GetEncoding(437).GetBytes(cmd), 0, cmd.Length)
                If debugEcho Then
                    displayText(cmd)
                End If
                ' pidx stays -1 until the prompt is seen. Each pass drains whatever DataReceived
                ' has queued so far.
                Do While pidx <= -1
                    SyncLock rcvQLock
                        ' Peek and Dequeue happen inside the same lock, so the event thread cannot
                        ' add chunks between them. Each chunk is copied into tmpbuf at spos,
                        ' capped at rcvbuf.Length, and its decoded text is appended to rs. If the
                        ' copy throws, rlen is zeroed, but rs and spos still advance.
                        Do While rcvQ.Count > 0
                            cnt = rcvQ.Peek().Length
                            If cnt > rcvbuf.Length Then
                                cnt = rcvbuf.Length
                            End If
                            Try
                                Array.Copy(rcvQ.Peek(), 0, tmpbuf, spos, cnt)
                            Catch ex As Exception
                                rlen = 0
                            End Try
                            rs = rs & System.Text.Encoding.GetEncoding(437).GetString(rcvQ.Dequeue())
                            spos = spos + cnt
                            Application.DoEvents()
                        Loop
                    End SyncLock
                    ' LastIndexOf finds the last CR LF "> " prompt. A match at index 0 to 5 is
                    ' treated as not found, so at least six characters must come before the prompt
                    ' to end the wait early.
                    pidx = rs.LastIndexOf(vbCrLf & "> ")
                    If pidx < 6 Then
                        pidx = -1
                    End If
                    If appCancel Then
                        Return rlen
                    End If
                    ' On timeout the loop ends with whatever has arrived, and the steps below
                    ' still run on that partial text.
                    If ((GetTickCount() - t0) And &HFFFFFFFF) > rcvTimeout Then
                        displayText("[rDB]TO(" & rs.Length & ")" & vbCrLf)
                        Exit Do
                    End If
                Loop
                ' rs and spos grow together one character per byte, so they differ only when a
                ' chunk was capped at rcvbuf.Length.
                If rs.Length <> spos Then
                    displayText("[rDB] Data mismatch, rs: " & rs.Length & ", spos: " & spos & vbCrLf)
                End If
                If debugEcho Then
                    If debugBlock Then
                        ' The reply is taken as 2 leading bytes and 8 trailing bytes around the
                        ' payload. A 30-character reply gives 20 payload bytes at tmpbuf(2) to
                        ' tmpbuf(21).
                        displayText(" recevied " & (rs.Length - 10) & " bytes")
                    End If
                    If debugRcvData Then
                        displayText(" ")
                        dlen = rs.Length - 10
                        ' cmd already has its CR appended here, so the test is against "R0" + CR.
                        ' That reply is shown as hex, and any other reply is shown as characters.
                        If cmd = "R0" & vbCr Then
                            displayText("(" & dlen & ")" & vbCrLf & barray2hex(tmpbuf, 2, dlen + 2))
                        Else
                            For idx = 2 To dlen + 1
                                dataStr = dataStr & Chr(tmpbuf(idx))
                            Next
                            displayText("(" & dlen & ")" & vbCrLf & dataStr)
                        End If
                    End If
                End If
                If rs.Contains("Error") Then
                    displayText("[rDB] [" & rs & "]" & vbCrLf)
                ElseIf rs.Length > 10 And pidx > 0 Then
                    ' Mid is 1-based and pidx is 0-based, so the display starts four characters
                    ' before the CR of the prompt. It shows those four characters, CR LF "> ", and
                    ' two more characters if present.
                    displayText(Mid(rs, pidx - 3, 10))
                Else
                    displayText(rs)
                End If
                ' A framed reply shorter than rcvbufsize - 1 is copied from offset 2, which leaves
                ' out the 2-byte head. For a 30-character reply, 22 bytes are copied and rlen is
                ' 20. Otherwise the raw bytes, header included, are copied up to the smaller of
                ' rcvbufsize and rcvbuf.Length.
                If rs.Length > 10 And rs.Length < rcvbufsize - 1 Then
                    Array.Copy(tmpbuf, 2, rcvbuf, 0, rs.Length - 8)
                    rlen = rs.Length - 10
                Else
                    cpylen = rcvbufsize
                    If rcvbuf.Length < rcvbufsize Then
                        cpylen = rcvbuf.Length
                    End If
                    Array.Copy(tmpbuf, 0, rcvbuf, 0, cpylen)
                    rlen = cpylen
                End If
            End If
            ' This clears rcvhdr + rcvbufsize + rcvend - 1 elements of tmpbuf, so that count must
            ' not exceed tmpbuf's length. It runs even when the port was closed.
            Array.Clear(tmpbuf, 0, rcvhdr + rcvbufsize + rcvend - 1)
            Unblk()
        End If
        If hostif = "HID" Then
            Blk()
            outbuf = Nothing
            inbuf = Nothing
            ok = False
            txstr = ""
            ' Array.Resize on Nothing creates new zeroed arrays. outbuf is one outgoing report
            ' (ATCMDINSZ) and inbuf is one incoming report (ATCMDOUTSZ).
            Array.Resize(outbuf, ATCMDINSZ)
            Array.Resize(inbuf, ATCMDOUTSZ)
            If myDeviceDetected Then
                txstr = cmd & vbCr
                If debugEcho Then
                    displayText(txstr)
                End If
                ' With sequencing, each report carries a 3-byte header (report id, seqNo,
                ' seqTotal); otherwise the header is 1 byte. chunk is a Byte, so ATCMDINSZ must
                ' stay at or below 256.
                If TXPacketSequencingToolStripMenuItem.Checked Then
                    chunk = ATCMDINSZ - 3
                    ' Rounding up counts the last partial chunk. With a chunk of 61, a
                    ' 130-character command gives seqTotal = 3.
                    seqTotal = Math.Ceiling(txstr.Length / chunk)
                    seqNo = 0
                Else
                    chunk = ATCMDINSZ - 1
                End If
                ' ASCII encoding gives one byte per character, with non-ASCII characters becoming
                ' "?", so txstr.Length is the byte count used below.
                txbytes = System.Text.Encoding.ASCII.GetBytes(txstr)
                sent = 0
                ofs = 0
                ' Each step sends one report. plen is a full chunk except for the remainder at the
                ' end, so 130 characters with a chunk of 61 are sent as 61, 61 and 8.
                For idx = 0 To txstr.Length - 1 Step chunk
                    If txstr.Length - sent > chunk Then
                        plen = chunk
                    Else
                        plen = txstr.Length - sent
                    End If
                    sent = sent + plen
                    If sent = 0 Then
                        ofs = 0
                    End If
                    ' Clearing before each report zero-pads a short final chunk instead of leaving
                    ' bytes from the previous report.
                    Array.Clear(outbuf, 0, ATCMDINSZ)
                    outbuf(0) = ATCMDIN
                    If TXPacketSequencingToolStripMenuItem.Checked Then
                        seqNo = seqNo + 1
                        outbuf(1) = seqNo
                        outbuf(2) = seqTotal
                        Array.Copy(txbytes, ofs, outbuf, 3, plen)
                    Else
                        Array.Copy(txbytes, ofs, outbuf, 1, plen)
                    End If
                    ' The full report length is written every time, padding included.
                    ok = writeData(outbuf, 0, outbuf.Length)
                    ofs = ofs + plen
                Next
                cnt = 0
                ' Reading stops at LF "> ". In each incoming report, byte 1 holds the payload
                ' count and the payload starts at byte 2, so a count of 5 means bytes 2 to 6.
                Do While Not rs.Contains(vbLf & "> ")
                    ok = readData(inbuf, inbuf.Length)
                    If inbuf(1) > 0 Then
                        For bi = 2 To inbuf(1) + 1
                            tmpbuf(cnt) = inbuf(bi)
                            rs = rs & Chr(inbuf(bi))
                            cnt = cnt + 1
                        Next
                    End If
                    If ((GetTickCount() - t0) And &HFFFFFFFF) > rcvTimeout Then
                        ' On timeout rs is replaced with a text that contains the prompt, which
                        ' ends the loop. Its length then drives the copy below.
                        rs = "  TO" & vbCrLf & "> "
                    End If
                Loop
                If debugRcvData Then
                    displayText(" ")
                    ' This uses the same 2 + 8 framing as the UART path. In the HID path cmd has
                    ' no CR appended, so the test is against plain "R0". Only hexStr, which holds
                    ' characters, is displayed.
                    dlen = cnt - 8 - 2
                    For idx = 2 To dlen + 1
                        If cmd = "R0" Then
                            dataStr = dataStr & Convert.ToString(tmpbuf(idx), 16).PadLeft(2, "0"c) & " "
                            hexStr = hexStr & Chr(tmpbuf(idx))
                        Else
                            dataStr = dataStr & Chr(tmpbuf(idx))
                        End If
                    Next
                    displayText(vbCrLf & hexStr)
                End If
                If debugRcvData Then
                    displayText(vbCrLf & "[" & (cnt - 8) & "]")
                End If
                If rs.Contains("Error") Then
                    displayText("[rDB] [" & rs & "]" & vbCrLf)
                Else
                    ' pos is the 1-based position of the CR in the last CR LF "> ", or 0 when
                    ' there is none. When pos > 1, the display shows the two characters before the
                    ' CR plus the prompt; otherwise it shows the whole text.
                    pos = rs.LastIndexOf(vbCrLf & "> ") + 1
                    If pos > 1 Then
                        displayText(Mid(rs, pos - 2, 6))
                    ElseIf pos = 1 Then
                        displayText(Mid(rs, pos, rs.Length))
                    Else
                        displayText(Mid(rs, pos + 1, rs.Length))
                    End If
                End If
                Application.DoEvents()
                ' A reply shorter than rcvbufsize is copied whole, framing included. Otherwise all
                ' of tmpbuf is copied, and Array.Copy throws unless rcvbuf is at least
                ' tmpbuf.Length long.
                If rs.Length < rcvbufsize Then
                    Array.Copy(tmpbuf, 0, rcvbuf, 0, rs.Length)
                    rlen = rs.Length
                Else
                    Array.Copy(tmpbuf, 0, rcvbuf, 0, tmpbuf.Length)
                    rlen = rcvbufsize
                End If
            End If
            Unblk()
        End If
        Return rlen
    End Function

    ''' <summary>
    ''' Returns 1 when the expected text is found, 0 on timeout, and -1 (UART only) when "Error"
    ''' arrives. fields 1 matches responce as a whole. fields 2 needs both comma-separated tokens,
    ''' the second found after the first. fields 3 (HID) needs either token. data receives
    ''' everything collected.
    ''' </summary>
    Public Function rcvBlocking(ByVal responce As String, ByRef fields As Integer, ByRef timeout As Integer, ByRef data As String) As Integer
        Dim field1, field2, rcv As String
        Dim result As Integer
        Dim buf As String
        Dim found As Integer = 0
        buf = ""
        rcv = ""
        Dim t0 As Double
        Dim p1 As Integer = 0
        Dim p2 As Integer = 0
        field1 = ""
        field2 = ""
        ' result stays 1 unless a timeout resets it to 0.
        result = 1
        t0 = GetTickCount()
        Dim spistr As String
        Dim inbuf() As Byte
        Dim pstr As String
        Dim ok As Boolean
        Dim idx As Integer
        If hostif = "SPI" Then
            spistr = ""
            Select Case fields
                Case 1
                    field1 = responce
                Case 2
                    field1 = strToken(responce, ",", 1)
                    field2 = strToken(responce, ",", 2)
                    op = True
                Case 3
                    field1 = strToken(responce, ",", 1)
                    field2 = strToken(responce, ",", 2)
                    op = False
            End Select
            If debugSPI Then
                displayText("[rB   ] Field1 = " & field1 & " Field2 = " & field2 & vbCrLf)
            End If
            Blk()
            ' In SPI, fields 3 has no match case, so found stays 0 and only a timeout or appCancel
            ' ends this loop.
            Do While found <= 0 And result <> 0
                ' Exit Do leaves only this wait. With result at 0, the outer loop then stops after
                ' the match test.
                Do While sdrdy = 0
                    Application.DoEvents()
                    If ((GetTickCount() - t0) And &HFFFFFFFF) > timeout Then
                        result = 0
                        Exit Do
                    End If
                Loop
                Do While sdrdy <> 0
                    ' Each read appends what readSPI returns to buf, so a match split across reads
                    ' is still found.
                    spistr = readSPI(spiRdBytes, 1)
                    If debugSPIdata Then
                        displayText(vbCrLf & "[rB   ] " & str2hex(spistr) & vbCrLf)
                    End If
                    buf = buf & spistr
                    Application.DoEvents()
                    ' A timeout leaves this read loop and sets result to 0, which also ends the
                    ' outer wait after the match test.
                    If ((GetTickCount() - t0) And &HFFFFFFFF) > timeout Then
                        result = 0
                        Exit Do
                    End If
                Loop
                Select Case fields
                    Case 1
                        ' Adding 1 makes a match at index 0 count as found. For example, "OK" in
                        ' "xxOK" gives IndexOf 2 and found 3.
                        found = buf.IndexOf(responce) + 1
                    Case 2
                        field1 = strToken(responce, ",", 1)
                        field2 = strToken(responce, ",", 2)
                        ' InStr is 1-based, returns 0 when absent, and with CompareMethod.Text
                        ' ignores case. The second search starts at p1 + 1, so field2 must start
                        ' after field1. For example, "A" and "B" in "A,1 B" give p1 = 1 and p2 =
                        ' 5.
                        p1 = InStr(buf, field1, CompareMethod.Text)
                        p2 = InStr(p1 + 1, buf, field2, CompareMethod.Text)
                        found = 0
                        If p1 > 0 And p2 > 0 Then
                            found = 1
                        End If
                End Select
                If appCancel Then
                    Unblk()
                    Return result
                End If
                Application.DoEvents()
            Loop
            Application.DoEvents()
            data = buf
            displayText(buf)
            responce = buf.Length.ToString()
            Unblk()
        End If
        If hostif = "UART" Then
            Blk()
            If SerialPort1.IsOpen Then
                ' The queue is drained under the same lock that DataReceived uses. In UART, fields
                ' 3 has no match case, so such a call runs until timeout and returns 0.
                Do While found <= 0
                    SyncLock rcvQLock
                        Do While rcvQ.Count > 0
                            rcv = rcv & System.Text.Encoding.ASCII.GetString(rcvQ.Dequeue())
                        Loop
                    End SyncLock
                    ' Matching is done on the whole accumulated buf. rcv is emptied each pass, so
                    ' no chunk is appended twice.
                    buf = buf & rcv
                    Select Case fields
                        Case 1
                            found = buf.IndexOf(responce) + 1
                        Case 2
                            field1 = strToken(responce, ",", 1)
                            field2 = strToken(responce, ",", 2)
                            p1 = InStr(buf, field1, CompareMethod.Text)
                            p2 = InStr(p1 + 1, buf, field2, CompareMethod.Text)
                            found = 0
                            If p1 > 0 And p2 > 0 Then
                                found = 1
                            End If
                    End Select
                    If appCancel Then
                        Unblk()
                        Return result
                    End If
                    rcv = ""
                    ' "Error" anywhere in buf returns -1 at once, with data left unassigned.
                    If buf.Contains("Error") Then
                        displayText(buf & vbCrLf)
                        result = -1
                        Unblk()
                        Return result
                    End If
                    ' Timeout only sets result to 0 when nothing matched.
                    If ((GetTickCount() - t0) And &HFFFFFFFF) > timeout Then
                        If found = 0 Then
                            result = 0
                        End If
                        Exit Do
                    End If
                    Application.DoEvents()
                Loop
                data = buf
                displayText(buf)
                responce = buf.Length.ToString()
            End If
            Unblk()
        End If
        If hostif = "HID" Then
            Blk()
            inbuf = Nothing
            ok = False
            pstr = ""
            Array.Resize(inbuf, ATCMDOUTSZ)
            Select Case fields
                Case 1
                    field1 = responce
                Case 2
                    field1 = strToken(responce, ",", 1)
                    field2 = strToken(responce, ",", 2)
                    op = True
                Case 3
                    field1 = strToken(responce, ",", 1)
                    field2 = strToken(responce, ",", 2)
                    op = False
            End Select
            If myDeviceDetected Then
                found = 0
                ' The match and timeout tests run only after a report that carries data. With no
                ' data arriving, this loop ends only through DoStop.
                Do While found <= 0
                    Application.DoEvents()
                    ok = readData(inbuf, inbuf.Length)
                    If inbuf(1) > 0 Then
                        For idx = 2 To inbuf(1) + 1
                            pstr = pstr & Chr(inbuf(idx))
                        Next
                        buf = buf & pstr
                        If debugRcvData Then
                            displayText(pstr)
                        End If
                        pstr = ""
                        Select Case fields
                            Case 1
                                ' For fields 1, field1 holds the whole responce.
                                found = buf.IndexOf(field1) + 1
                            Case 2
                                p1 = InStr(buf, field1, CompareMethod.Text)
                                p2 = InStr(p1 + 1, buf, field2, CompareMethod.Text)
                                found = 0
                                If p1 > 0 And p2 > 0 Then
                                    found = 1
                                End If
                            ' Either token is enough here, but p2 is still searched from p1 + 1.
                            Case 3
                                p1 = InStr(buf, field1, CompareMethod.Text)
                                p2 = InStr(p1 + 1, buf, field2, CompareMethod.Text)
                                found = 0
                                If p1 > 0 Or p2 > 0 Then
                                    found = 1
                                End If
                        End Select
                        If ((GetTickCount() - t0) And &HFFFFFFFF) > timeout Then
                            If found = 0 Then
                                result = 0
                            End If
                            If op Then
                                buf = buf & "TO" & vbCrLf & "> "
                            End If
                            Exit Do
                        End If
                    End If
                    Application.DoEvents()
                    If DoStop Then
                        Return result
                    End If
                Loop
                data = buf
                displayText(buf)
                responce = buf.Length.ToString()
            End If
            Unblk()
        End If
        Return result
    End Function

    ''' <summary>
    ''' SerialPort raises this event on a secondary thread, so rcvQ is only touched under rcvQLock.
    ''' Each pass reads everything currently buffered into a new array, because the queue keeps
    ''' references to the arrays it is given.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim buf() As Byte

        Dim bytesRead As Integer = 0
        Dim i As Integer
        Dim rstr As String = ""
        Do While (SerialPort1.IsOpen And SerialPort1.BytesToRead > 0)
            Try
                i = SerialPort1.BytesToRead()
                ' New Byte(i - 1) has exactly i elements.
                buf = New Byte(i - 1) {}
                bytesRead = SerialPort1.Read(buf, 0, i)
                SyncLock rcvQLock
                    rcvQ.Enqueue(buf)
                End SyncLock
                rstr = System.Text.Encoding.GetEncoding(437).GetString(buf)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' rcvcnt counts read passes. rcvbcnt adds the decoded character count, which equals
            ' the byte count in code page 437.
            rcvcnt = rcvcnt + 1
            rcvbcnt = rcvbcnt + rstr.Length
        Loop
        ' rtr is cleared at the start of rcvDataBlocking.
        If rtr = True Then
            displayText("rcvQ")
        End If
    End Sub
    ''' <summary>
    ''' In loop mode (B1Mode 1) each click flips B1ss, and the loop below runs DoEvents. A second
    ''' click can therefore be handled during the loop, setting B1ss to 0 and stopping it. In send
    ''' mode one pass is made.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cmd As String = ""
        Dim Tint As Integer
        ' The text must be numeric, or the conversion throws before anything is sent.
        Tint = Int(LoopmsToolStripTextBox.Text)
        Application.DoEvents()
        ' The timeout is raised to 120000 ms while sending and set back to 10000 at the end. The
        ' Exit Sub paths leave it at 120000.
        rcvTimeout = 2 * 60000
        'B1 <=> Loop
        'B0 <=> Send
        If B1Mode = 1 Then
            If B1ss = 0 Then
                B1ss = 1
            Else
                B1ss = 0
            End If
        Else
            B1ss = 1
        End If
        Do While (B1ss = 1)
            If hostif = "UART" Then
                If SerialPort1.IsOpen = False Then
                    MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                    Exit Sub
                End If
            End If
            If hostif = "HID" Then
                If myDeviceDetected = False Then
                    MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                    Exit Sub
                End If
            End If
            Dim pdata As String
            pdata = TextBox3.Text
            If TextBox3.Text.StartsWith("S0") = True Then
                pdata = pdata.Replace("\r", Chr(13))
                pdata = pdata.Replace("\n", Chr(10))
                If hostif = "UART" Then
                    ' Text up to the first CR (a typed "\r") is the command and the rest is sent
                    ' as data; without a CR the whole text is the command. Example: "S0AB\rxyz"
                    ' gives cmd "S0AB" and data "xyz".
                    If Not pdata.Contains(vbCr) Then pdata &= vbCr
                    Dim p1 As Integer = pdata.IndexOf(vbCr)
                    ' S0 command
                    cmd = pdata.Substring(0, p1)
                    Dim tx As Byte() = System.Text.Encoding.GetEncoding(437).GetBytes(pdata.Substring(p1 + 1, pdata.Length - p1 - 1))
                    sendDataBytesBlocking(cmd, tx, rcvTimeout)
                ElseIf hostif = "HID" Then
                    ' HID S0 takes exactly the first two characters as the command. Everything
                    ' after them, including any CR, is the payload, so "S0abc" gives cmd "S0" and
                    ' tx "abc".
                    cmd = pdata.Substring(0, 2)
                    Dim tx As Byte() = System.Text.Encoding.ASCII.GetBytes(pdata.Substring(2, pdata.Length - 2))
                    sendDataBytesBlocking(cmd, tx, rcvTimeout)
                ElseIf hostif = "SPI" Then
                    sendCMD(pdata)
                End If
            ElseIf TextBox3.Text.StartsWith("S3") = True Then
                ' S3 also turns a typed "\0" into a NUL character. On UART the whole text still
                ' goes through sendCMD.
                pdata = pdata.Replace("\r", Chr(13))
                pdata = pdata.Replace("\n", Chr(10))
                pdata = pdata.Replace("\0", Chr(0))
                If hostif = "UART" Then
                    If Not pdata.Contains(vbCr) Then pdata &= vbCr
                    Dim p1 As Integer = pdata.IndexOf(vbCr)
                    cmd = pdata.Substring(0, p1)
                    Dim tx As Byte() = System.Text.Encoding.GetEncoding(437).GetBytes(pdata.Substring(p1 + 1, pdata.Length - p1 - 1))
                    sendCMD(pdata)
                ElseIf hostif = "HID" Then
                    ' A CR must be present, or IndexOf returns -1 and Substring throws. The
                    ' payload is everything after the CR and is sent with twice rcvTimeout.
                    Dim p1 As Integer = pdata.IndexOf(vbCr)
                    cmd = pdata.Substring(0, p1 - 1)
                    Dim tx As Byte() = System.Text.Encoding.ASCII.GetBytes(pdata.Substring(p1 + 1, pdata.Length - pdata.IndexOf(vbCr) - 1))
                    sendDataBytesBlocking(cmd, tx, rcvTimeout * 2)
                ElseIf hostif = "SPI" Then
                    sendCMD(pdata)
                End If
            ElseIf TextBox3.Text.StartsWith("SM") = True Then
                pdata = pdata.Replace("\r", Chr(13))
                pdata = pdata.Replace("\n", Chr(10))
                If hostif = "UART" Then
                    If Not pdata.Contains(vbCr) Then pdata &= vbCr
                    Dim p1 As Integer = pdata.IndexOf(vbCr)
                    cmd = pdata.Substring(0, p1)
                    Dim tx As Byte() = System.Text.Encoding.GetEncoding(437).GetBytes(pdata.Substring(p1 + 1, pdata.Length - p1 - 1))
                    ' SM on UART uses the same split as S0 but with twice the timeout.
                    sendDataBytesBlocking(cmd, tx, rcvTimeout * 2)
                ElseIf hostif = "HID" Then
                    Dim p1 As Integer = pdata.IndexOf(vbCr)
                    cmd = pdata.Substring(0, p1 - 1)
                    Dim tx As Byte() = System.Text.Encoding.ASCII.GetBytes(pdata.Substring(p1 + 1, pdata.Length - pdata.IndexOf(vbCr) - 1))
                    sendDataBytesBlocking(cmd, tx, rcvTimeout * 2)
                ElseIf hostif = "SPI" Then
                    sendCMD(pdata)
                End If
            Else
                ' Other commands go through sendCMD, except on HID, where sendCMDBlocking waits up
                ' to rcvTimeout.
                pdata = pdata.Replace("\r", Chr(13))
                pdata = pdata.Replace("\n", Chr(10))
                If hostif = "UART" Then
                    sendCMD(pdata)
                ElseIf hostif = "HID" Then
                    sendCMDBlocking(pdata, rcvTimeout)
                ElseIf hostif = "SPI" Then
                    sendCMD(pdata)
                End If
            End If
            ' Send mode stops after one pass. Loop mode waits Tint ms, then lets pending clicks,
            ' including a stop click, be handled.
            If B1Mode = 0 Then
                B1ss = 0
            Else
                System.Threading.Thread.Sleep(Tint)
                Application.DoEvents()
            End If

        Loop
        rcvTimeout = 10000
    End Sub

    ''' <summary>
    ''' Any wheel movement over the button switches between loop and send mode and updates its label
    ''' to match.
    ''' </summary>
    Private Sub Button1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseWheel
        'send button...
        If B1Mode = 0 Then
            Button1.Text = "LOOP"
            B1Mode = 1
        Else
            Button1.Text = "SEND"
            B1Mode = 0
        End If
    End Sub

    ''' <summary>
    ''' The timeout is raised on every key press and reset at the end, but only Enter sends.
    ''' SuppressKeyPress keeps the Enter from reaching the text box.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Dim cmd As String = ""
        Dim s As String = ""
        rcvTimeout = 2 * 60000
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
            If hostif = "UART" Then
                If SerialPort1.IsOpen = False Then
                    MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                    Exit Sub
                End If
            End If
            If hostif = "HID" Then
                If myDeviceDetected = False Then
                    MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                    Exit Sub
                End If
            End If

            s = TextBox3.Text
            If TextBox3.Text.StartsWith("S0") = True Then
                ' Typed CR and LF characters are removed first, so only the escapes "\r", "\n" and
                ' "\0" produce control characters. Non-HID S0 is sent whole, unlike the UART split
                ' done by the button.
                If hostif <> "HID" Then
                    s = s.Replace(Chr(13), "")
                    s = s.Replace(Chr(10), "")
                    s = s.Replace("\r", Chr(13))
                    s = s.Replace("\n", Chr(10))
                    s = s.Replace("\0", Chr(0))
                    sendCMD(s)
                Else
                    s = s.Replace(Chr(13), "")
                    s = s.Replace(Chr(10), "")
                    s = s.Replace("\r", Chr(13))
                    s = s.Replace("\n", Chr(10))
                    s = s.Replace("\0", Chr(0))
                    ' Unlike the button's fixed two-character split, this splits at the first CR,
                    ' so a typed "\r" is required or Substring throws.
                    Dim p As Integer = s.IndexOf(vbCr)
                    'IndexOf        S0命令结束位
                    cmd = s.Substring(0, p)
                    'cmd为S0命令
                    Dim tx As Byte() = System.Text.Encoding.GetEncoding(437).GetBytes(s.Substring(p + 1, s.Length - s.IndexOf(vbCr) - 1))
                    sendDataBytesBlocking(cmd, tx, rcvTimeout)
                End If
            ElseIf TextBox3.Text.StartsWith("S3") = True Then
                ' For S3 and SM only real CRs are removed, so a real LF in the text is sent as it
                ' is.
                s = s.Replace(Chr(13), "")
                s = s.Replace("\r", Chr(13))
                s = s.Replace("\n", Chr(10))
                s = s.Replace("\0", Chr(0))
                If hostif <> "HID" Then
                    sendCMD(s)
                Else
                    Dim p As Integer = s.IndexOf(vbCr)
                    cmd = s.Substring(0, p - 1)
                    Dim tx As Byte() = System.Text.Encoding.ASCII.GetBytes(s.Substring(p + 1, s.Length - s.IndexOf(vbCr) - 1))
                    sendDataBytesBlocking(cmd, tx, rcvTimeout)
                End If
            ElseIf TextBox3.Text.StartsWith("SM") = True Then
                s = s.Replace(Chr(13), "")
                s = s.Replace("\r", Chr(13))
                s = s.Replace("\n", Chr(10))
                s = s.Replace("\0", Chr(0))
                If hostif <> "HID" Then
                    sendCMD(s)
                Else
                    Dim p As Integer = s.IndexOf(vbCr)
                    cmd = s.Substring(0, p - 1)
                    Dim tx As Byte() = System.Text.Encoding.ASCII.GetBytes(s.Substring(p + 1, s.Length - s.IndexOf(vbCr) - 1))
                    sendDataBytesBlocking(cmd, tx, rcvTimeout)
                End If
            ElseIf hostif <> "HID" Then
                sendCMD(s)
            Else

                ' Other HID commands wait a fixed 120000 ms regardless of rcvTimeout.
                sendCMDBlocking(s, 2 * 60000)
            End If
            ' The input is cleared only after an Enter that got past the port and device checks.
            TextBox3.Text = ""
        End If
        rcvTimeout = (10 * 1000)
    End Sub
End Class
