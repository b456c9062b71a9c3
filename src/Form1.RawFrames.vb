Imports System.Threading
Imports System.IO.Ports
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub Rx(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        rawServer()
    End Sub

    Private Sub Tx(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        sendServer()
    End Sub

    Public Sub rawServer()
        Dim rsize As Integer
        Dim buff As String = ""
        Dim packet As String = ""
        Dim buffpktsize As Integer = -1
        ' Upper bound 128 * 400 = 51200 gives 51201 bytes.
        Dim serBuff(128 * 400) As Byte
        Dim bwp As Integer = 0
        Dim pktBuffer(4096) As Byte
        Dim pbwp As Integer = 0
        Dim loop1 As Integer
        Dim pktRead As Integer
        Dim srcID As String = ""
        Dim periodS As Double
        Dim testx As Double
        Dim p As Integer = 0
        Dim index As Integer = 0
        Dim byeObt As Integer = 0
        Dim destMacConstr As String = ""
        Dim srcMacConstr As String = ""
        Dim ipFrameType As String = ""
        Dim bcrLen As Integer = 0
        Dim ipConstr As String = ""
        Dim chkHold As Integer = 0
        Dim chk(25) As Integer
        Dim dest() As Byte = Nothing
        Dim src() As Byte = Nothing
        Dim srcObt As Boolean = False

        Dim tkn As String = ""
        Dim constr As String = ""



        Array.Resize(dest, ATCMDINSZ)
        Array.Resize(src, ATCMDOUTSZ)
        raw = True

        appCancel = False
        chkHold = 0
        displayText("chk = ")

        ' chk(n) = 1 + 2 + ... + n = n(n+1)/2, for example chk(4) = 10. A packet spread over
        ' reports indexed 1..n has indexes summing to chk(n). chk(0) stays 0.
        For loop1 = 1 To 25      ' set up some variables to signify when a packet is complete (length information)
            chkHold = chkHold + loop1
            chk(loop1) = chkHold
            displayText(chk(loop1) & " ")
        Next
        displayText(vbCrLf)
        ' HID receive is bracketed by E2=1 here and E2=0 at the end.
        If hostif = "HID" Then
            sendCMDBlocking("E2=1", cmdTimeout)
        End If
        Select Case atcmdset
            Case 1          ' Standard AT Command Set
                tkn = "PR"
            Case 2          ' Simple AT Command Set
                tkn = "OR"
        End Select

        ' atcmdset 1 uses PR and 2 uses OR; any other value leaves tkn empty. The same 1/2 mapping
        ' picks PW or OW when sending.
        sendCMDBlocking(tkn & "=" & mode, cmdTimeout)
        periodS = GetTickCount()
        rtr = False                                         ' start with  RTR off so we can fill some buffers before sending
        Do Until (appCancel = True)                                                                 ' set this up so only looking at incoming data.
            If hostif = "UART" Then
                SyncLock rcvQLock
                    While rcvQ.Count > 0                ' take all the data out of the queue
                        rsize = rcvQ.Peek.Length        ' get size of first queued packet
                        ' Clamps the copy to the space left in serBuff, so Array.Copy never writes
                        ' past its end.
                        If rsize > serBuff.Length - bwp Then
                            rsize = serBuff.Length - bwp
                        End If
                        Array.Copy(rcvQ.Peek, 0, serBuff, bwp, rsize)          ' copy to end of waiting array
                        buff = buff & Encoding.ASCII.GetString(rcvQ.Dequeue)
                        bwp = bwp + rsize                 ' set new end for destination array
                        Application.DoEvents()

                        If appCancel = True Then
                            Exit While
                        End If
                        testx = GetTickCount()
                        ' Each frame ends with CR LF "> " (4 chars). buff is the ASCII decoding of
                        ' the bytes copied into serBuff. ASCII gives one char per byte, and bytes
                        ' above &H7F become "?" but keep their slot, so an offset found in buff is
                        ' the same offset in serBuff.
                        While buff.Contains(vbCrLf & "> ")
                            packet = ""
                            buffpktsize = buff.IndexOf(vbCrLf & "> ")
                            For loop1 = index To (buffpktsize + 3)
                                packet = packet & Convert.ToString(serBuff(loop1), 16).PadLeft(2, "0").ToUpper
                            Next

                            ' My Ether Frame processing is below
                            destMacConstr = destMacConstr & Convert.ToString(serBuff(0 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            destMacConstr = destMacConstr & Convert.ToString(serBuff(1 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            destMacConstr = destMacConstr & Convert.ToString(serBuff(2 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            destMacConstr = destMacConstr & Convert.ToString(serBuff(3 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            destMacConstr = destMacConstr & Convert.ToString(serBuff(4 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            destMacConstr = destMacConstr & Convert.ToString(serBuff(5 + index), 16).PadLeft(2, "0").ToUpper
                            ' Timestamp is milliseconds since periodS, zero-padded to 10 digits.
                            displayText(Format(testx - periodS, "0000000000") & " DEST: " & destMacConstr)
                            destMacConstr = ""
                            srcMacConstr = srcMacConstr & Convert.ToString(serBuff(6 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            srcMacConstr = srcMacConstr & Convert.ToString(serBuff(7 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            srcMacConstr = srcMacConstr & Convert.ToString(serBuff(8 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            srcMacConstr = srcMacConstr & Convert.ToString(serBuff(9 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            srcMacConstr = srcMacConstr & Convert.ToString(serBuff(10 + index), 16).PadLeft(2, "0").ToUpper & ":"
                            srcMacConstr = srcMacConstr & Convert.ToString(serBuff(11 + index), 16).PadLeft(2, "0").ToUpper

                            displayText(" SRC: " & srcMacConstr)
                            srcMacConstr = ""

                            ' The type is compared as a hex string. For example, bytes 08 00 give
                            ' "0800"; ToLower makes "86DD" match "86dd".
                            ipFrameType = ipFrameType & Convert.ToString(serBuff(12 + index), 16).PadLeft(2, "0")
                            ipFrameType = ipFrameType & Convert.ToString(serBuff(13 + index), 16).PadLeft(2, "0")
                            displayText(vbCrLf & "TYPE: ")
                            Select Case ipFrameType.ToLower
                                Case "0800"
                                    displayText("IPv4, Dest: ")
                                    ipConstr = ""
                                    ' Bytes 26-29 and 30-33 are the two IPv4 address fields
                                    ' (14-byte Ethernet header + offsets 12 and 16). PadLeft pads
                                    ' only single digits: 5 shows as "05", 192 as "192".
                                    ipConstr = ipConstr & Convert.ToString(serBuff(26 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(27 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(28 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(29 + index), 10).PadLeft(2, "0")
                                    displayText(ipConstr & " Src: ")
                                    ipConstr = ""
                                    ipConstr = ipConstr & Convert.ToString(serBuff(30 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(31 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(32 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(33 + index), 10).PadLeft(2, "0")
                                    displayText(ipConstr & " ")
                                Case "0806"
                                    ' ARP sender IP is at 28-31 (14 + 14) and target IP at 38-41
                                    ' (14 + 24).
                                    displayText("ARP, Src: ")
                                    ipConstr = ""
                                    ipConstr = ipConstr & Convert.ToString(serBuff(28 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(29 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(30 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(31 + index), 10).PadLeft(2, "0")

                                    displayText(ipConstr & " Target: ")
                                    ipConstr = ""
                                    ipConstr = ipConstr & Convert.ToString(serBuff(38 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(39 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(40 + index), 10).PadLeft(2, "0") & "."
                                    ipConstr = ipConstr & Convert.ToString(serBuff(41 + index), 10).PadLeft(2, "0")
                                    displayText(ipConstr & " ")
                                Case "8100"
                                    displayText("802.1Q")
                                Case "86dd"
                                    displayText("IPv6")
                                Case Else
                                    displayText(ipFrameType)
                            End Select
                            ipFrameType = ""

                            displayText(" LEN: " & buffpktsize)
                            displayText(vbCrLf)
                            displayText(packet)                              'start with the packet received
                            displayText(buff.Substring(buffpktsize, 4))              '  terminate with newline
                            ' adjust pointers/queue
                            If buff.Length > (buffpktsize + 4) Then
                                rsize = buff.Length - (buffpktsize + 4)
                                Array.Copy(serBuff, buffpktsize + 4, serBuff, 0, rsize)         ' shift rest of buffer
                                buff = buff.Substring(buffpktsize + 4)              '  any unparsed things
                                bwp = rsize                 ' new channel pointer
                            Else
                                rsize = 0                   ' other wise it's 0
                                bwp = rsize                 ' new channel pointer
                                ' Whole buffer consumed: the next data is written from offset 0
                                ' again.
                                Array.Clear(serBuff, 0, buffpktsize + 2)
                                buff = ""
                            End If
                            Application.DoEvents()
                            If appCancel = True Then
                                Exit While
                            End If
                        End While
                        If appCancel = True Then
                            Exit While
                        End If
                    End While
                End SyncLock
                If appCancel = True Then
                    Exit Do
                End If
                ' else keep going
            ElseIf hostif = "HID" Then
                loop1 = -1
                pktRead = 0
                bcrLen = 0
                byeObt = 0
                ' Reads HID reports until a type 8 report has index src(2) equal to its packet end
                ' count src(3). A type 7 report or Stop also ends the loop.
                Do Until (loop1 = pktRead)
                    srcObt = readData(src, src.Length)  'gets buffer from HID
                    If src(0) = 8 Then                 ' report ID 08 means buffer is ready to accept serial data
                        If src(1) > 0 Then             ' src(1) is where datasize goes into the source formatting from

                            loop1 = src(2)                 ' port UART ->  HID Buffer  {sourceindex}{size}{pckStart}{pckEnd}{...data...}
                            pktRead = src(3)               '                           0               1          2           3        4.->
                            ' Running sum of report indexes, checked against chk(pktRead) after
                            ' the loop.
                            byeObt = byeObt + loop1        ' add go add value to check against
                            ' Copies src(1) - 3 bytes, clipped so it never reads past src or
                            ' writes past serBuff. For example, src(1) = 20 copies 17 bytes when
                            ' both have room.
                            Dim dataLen As Integer = Math.Min(src(1) - 3, Math.Min(src.Length - 4, serBuff.Length - bcrLen))
                            If dataLen > 0 Then
                                Array.Copy(src, 4, serBuff, bcrLen, dataLen)      ' takes data starting after header (index 1) and takes size - 3 bytes to account for position correction.
                                bcrLen = bcrLen + dataLen                  ' new position for stream index 0
                            End If
                        End If
                    ElseIf src(0) = ATCMDOUT Then              ' report ID 07 means command/info result
                        ' note that if you have multiple channels, you'll probably have to check the index to be sure to buffer the info to the corresponding
                        ' interface/channel/etc.
                        If src(1) > 0 Then
                            ' The text is src(1) characters starting at src(2), clipped to the end
                            ' of the report.
                            For loop1 = 2 To Math.Min(src(1) + 1, src.Length - 1)
                                constr = constr & Chr(src(loop1))
                            Next
                            displayText(constr)
                            constr = ""
                        End If
                        testx = GetTickCount() - periodS
                        ' Each command/info result releases at most one queued frame, so on HID
                        ' the frames go out paced by the module's replies.
                        sendFrame(testx, periodS)
                        Exit Do
                    Else
                        displayText("Unproccessed RID = " & src(0) & vbCrLf)
                    End If
                    Application.DoEvents()
                    If appCancel = True Then
                        Exit Do
                    End If
                Loop
                ' this check also finds if the bytes filled for this packet are in a correct ratio to the size of the packet and what is reported
                ' the byeObt comes from the src(2) or whatever bytes is in the 1st byte of data, while bcrLen is the total bytes so far received.
                If pktRead >= 0 AndAlso pktRead < chk.Length Then
                    If (byeObt < chk(pktRead)) Then
                        displayText("* Underrun: " & byeObt & "," & chk(pktRead) & " *" & vbCrLf)
                    ElseIf (byeObt > chk(pktRead)) Then
                        displayText("* Overrun:  " & byeObt & "," & chk(pktRead) & " *" & vbCrLf)
                    End If
                End If

                byeObt = 0
                Application.DoEvents()
                If appCancel = True Then
                    Exit Do
                End If
            End If
        Loop
        ' On exit, appCancel is cleared so later loops can run, then PR/OR=0 is sent before E2=0,
        ' the reverse of the start order.
        rtr = True
        appCancel = False

        Select Case atcmdset
            Case 1          ' Standard AT Command Set
                tkn = "PR"
            Case 2
                tkn = "OR"
        End Select

        sendCMDBlocking(tkn & "=0", cmdTimeout)
        If hostif = "HID" Then
            sendCMDBlocking("E2=0", cmdTimeout)
        End If

        raw = False
    End Sub

    Public Sub sendServer()
        'here is where client data should be handled/sent-to.
        Dim rsize As Integer
        Dim constr As String
        Dim serBuff(-1) As Byte

        rsize = 0
        constr = ""
        Dim psize As Integer = -1

        ' psize never changes, so this loop ends only through appCancel.
        Do While (psize <= -1)
            SyncLock sndQLock
                ' Takes at most one frame per pass. It sends "PW=<length>" or "OW=<length>"
                ' followed by that frame's bytes.
                If sndQ.Count > 0 Then
                    rsize = sndQ.Peek.Length
                    Array.Resize(serBuff, rsize)
                    Array.Copy(sndQ.Dequeue, 0, serBuff, 0, rsize)                  ' pull off one item from the queue

                    Select Case atcmdset
                        Case 1          ' Standard AT Command Set
                            constr = "PW"
                        Case 2          ' Simple AT Command Set
                            constr = "OW"
                    End Select
                    constr = constr & "=" & rsize.ToString

                    displayText(vbCrLf & "****" & vbCrLf & constr & vbCrLf & "****" & vbCrLf)
                    sendData(constr, serBuff)
                End If
            End SyncLock
            Application.DoEvents()
            If appCancel = True Then
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Sends one queued frame, if any, after printing eTime. An empty queue does nothing. sTime is
    ''' not read here.
    ''' </summary>
    Public Sub sendFrame(ByVal eTime As Double, ByRef sTime As Double)
        'here is where client data should be handled/sent-to.
        Dim rsize As Integer
        Dim constr As String
        Dim serBuff(-1) As Byte

        rsize = 0
        constr = ""
        SyncLock sndQLock

            If sndQ.Count > 0 Then
                rsize = sndQ.Peek.Length
                Array.Resize(serBuff, rsize)
                Array.Copy(sndQ.Dequeue, 0, serBuff, 0, rsize)                  ' pull off one item from the queue
                Select Case atcmdset
                    Case 1          ' Standard AT Command Set
                        constr = "PW"
                    Case 2          ' Simple AT Command Set
                        constr = "OW"
                End Select

                displayText(Format(eTime, "0000000000") & " ")

                constr = constr & "=" & rsize.ToString
                sendData(constr, serBuff)
            End If
        End SyncLock
    End Sub

    Private Sub StopToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem2.Click
        appCancel = True
    End Sub

    Public Function createEtherFrame(ByRef destAddr() As Byte, ByRef destMAC() As Byte, ByRef srcAddr() As Byte, ByRef srcMAC() As Byte, ByRef pingLen As Integer) As Byte()
        Dim t As Integer
        Dim y As Integer                ' index into header
        Dim ipHex As Integer            ' current two bytes
        Dim chksum As Integer           ' IP hdr checksum
        Dim cks As Integer              ' TCP/UDP checknum
        Dim upperbits As Integer
        Dim lowerbits As Integer
        Dim tempHdr() As Byte


        Dim cksHdr() As Byte            ' cks header bytes
        Dim cksAddr() As Byte
        Dim cksRes() As Byte

        Dim ipHdr() As Byte               ' ip header bytes  
        Dim ipHdrVer As Byte              '   version
        Dim ipHdrSvc As Byte              '   service
        Dim ipHdrLen() As Byte            '   length 
        Dim ipHdrId() As Byte             '   ID
        Dim ipHdrOff() As Byte            '   fragment offset
        Dim ipHdrTTL As Byte              '   Time to Live
        Dim ipHdrProto As Byte            '   Proto
        Dim ipHdrCkSum() As Byte          '   CheckSum
        Dim ipHdrAddr() As Byte           '   Address
        Dim ipHdrDestAddr() As Byte       '   Address
        Dim frameGram() As Byte

        Dim ipFrameType As String = "IPv4"
        Dim itemPayload As String = "ICMP"

        Dim ehdrMACDest() As Byte         '   MAC Addresses
        Dim ehdrMACSrc() As Byte          '  SRc MAC
        Dim ehdrType() As Byte            '  2 Byte of frame Type

        Dim tempArr() As Byte               ' placeholder
        Dim etherFrame() As Byte            ' Final result

        Dim ipPayload() As Byte             ' ip paylod - which is ICMP, UDP, TCP, os so forth
        Dim pingID() As Byte                ' two byte Ping Identifier
        Dim pingSeq() As Byte               ' two byte Ping sequence
        Dim pingData() As Byte              ' ping data
        Dim icmpType As Byte
        Dim icmpCode As Byte

        ' setup 

        cks = 0             ' Checksum for ICMP, UDP, TCP
        cksHdr = New Byte() {&H0, &H0}
        etherFrame = New Byte() {}          'this will be final frame
        tempArr = New Byte() {}
        ipHdr = New Byte() {}
        ipPayload = New Byte() {}
        cksAddr = New Byte() {}
        frameGram = New Byte() {}
        ehdrMACDest = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0}     ' destination MAC default
        ehdrMACSrc = New Byte() {&H0, &H22, &HF4, &HB, &HBF, &HF6}     ' source MAC default
        ehdrType = New Byte() {&H8, &H0}           ' IPV4 , or protocol type, see network references for others.

        ' The high nibble 4 is the IP version. The low nibble 5 is the header length in 32-bit
        ' words (5 x 4 = 20 bytes).
        ipHdrVer = &H45                ' set for IPv4 version with 20 byte header
        ipHdrSvc = &H0                 ' diffserv field is set to normal traffic
        ipHdrLen = New Byte() {&H0, &H0}     ' total packet length, needs to be 16 bits, so MSB first (big endian)
        ipHdrId = New Byte() {&H0, &H5}     ' IP packet ID
        ipHdrOff = New Byte() {&H0, &H0}
        ipHdrTTL = &HFF          ' Max Time to live of 255 just to let everyone know we're alive
        ipHdrProto = 1             ' Protocol ICMP - for ping data | default
        ipHdrCkSum = New Byte() {&H0, &H0}     ' header checksum just defaulting to zero before setting.
        ipHdrAddr = New Byte() {&H0, &H0, &H0, &H0}     ' IP addr defaulting to zero.
        ipHdrDestAddr = New Byte() {&H0, &H0, &H0, &H0}     ' IP 4 byte address of dest, defaulting to zero
        icmpType = 8
        icmpCode = 0
        cksRes = New Byte() {&H0, &H0}  'Reserved for checkSum
        pingID = New Byte() {&H0, &H1}
        pingSeq = New Byte() {&H0, &HD}
        pingData = New Byte() {}

        ' set proper sizes for destination arrays
        Array.Resize(etherFrame, 42 + pingLen)         'eth header is 14, ipv4 header size is 20, and proto (ICMP) for now
        Array.Resize(tempArr, 14)
        Array.Resize(ipPayload, 8 + pingLen)
        Array.Resize(ipHdr, 20 + ipPayload.Length)

        ' copy all data into their respective arrays

        Array.Copy(destMAC, 0, ehdrMACDest, 0, 6)
        Array.Copy(destAddr, ipHdrDestAddr, 4)
        Array.Copy(srcMAC, 0, ehdrMACSrc, 0, 6)
        Array.Copy(srcAddr, ipHdrAddr, 4)

        ReDim Preserve pingData(pingLen - 1)
        cks = 0
        ' Ping data counts 0..255 and wraps. For example, pingLen 300 gives 0..255 then 0..43.
        ' pingLen 0 leaves no data bytes.
        For p = 0 To pingLen - 1                      ' go up to 
            pingData(p) = cks
            cks = cks + 1
            If cks > 255 Then
                cks = 0
            End If
        Next

        Array.Copy(ehdrMACDest, 0, tempArr, 0, 6)      ' set up eth arr with source data in byte array
        Array.Copy(ehdrMACSrc, 0, tempArr, 6, 6)       ' set up eth arr with source data in byte array
        Array.Copy(ehdrType, 0, tempArr, 12, 2)        ' set up eth arr with source data in byte array
        Array.Copy(tempArr, 0, etherFrame, 0, 14)      ' this is our byte array to send over the serial line (14 bytes)
        ' itemPayload and ipFrameType are fixed above, so both blocks always run and frameGram
        ' always holds the IP datagram.
        If itemPayload = "ICMP" Then
            'Icmp Header
            ipPayload(0) = icmpType         ' Type 8  Request
            ipPayload(1) = icmpCode         ' Code 0   (Only one type on 8 - 0)
            Array.Copy(cksRes, 0, ipPayload, 2, 2)       ' checksum placeholder
            Array.Copy(pingID, 0, ipPayload, 4, 2)       'ICMP ID
            Array.Copy(pingSeq, 0, ipPayload, 6, 2)      ' Sequence Number
            Array.Copy(pingData, 0, ipPayload, 8, pingLen)
            ' checksum
            For c = 0 To ipPayload.Length - 1 Step 2
                ' An odd last byte is the high byte of a word padded with zero.
                t = t + (ipPayload(c) * 256) + If(c + 1 < ipPayload.Length, ipPayload(c + 1), 0)
            Next
            ' Folds the carry into the low 16 bits once, then takes the ones' complement. For
            ' example, t = &H12345 gives &H2345 + &H1 = &H2346, so cks = &HDCB9.
            lowerbits = t And &HFFFF
            upperbits = (t And &HFFFF0000) / &H10000
            cks = &HFFFF - (upperbits + lowerbits)


            cksHdr(1) = (cks And &HFF)
            cksHdr(0) = (cks And &HFF00) / &H100

            Array.Copy(cksHdr, 0, ipPayload, 2, 2)
            ' checksum
            ' Now move the whole things over to the IP portion
            Array.Resize(cksAddr, ipPayload.Length)      ' set cksAdd array to size
            Array.Copy(ipPayload, 0, cksAddr, 0, ipPayload.Length)      ' add structure
        End If
        If ipFrameType = "IPv4" Then
            'taking above and putting into IP datagram below

            ipHdr(0) = ipHdrVer
            ipHdr(1) = ipHdrSvc
            ' IP total length counts the IP header, ICMP header and data, but not the Ethernet
            ' header. For example, pingLen 32 gives 20 + 8 + 32 = 60 = &H003C, stored MSB first.
            ipHdrLen(1) = ((cksAddr.Length + 20) And &HFF)      ' need to add the two bytes somewhere in the middle
            ipHdrLen(0) = ((cksAddr.Length + 20) And &HFF00) / &H100
            Array.Copy(ipHdrLen, 0, ipHdr, 2, 2)     'two bytes of length
            Array.Copy(ipHdrId, 0, ipHdr, 4, 2)     'two bytes of identifier
            Array.Copy(ipHdrOff, 0, ipHdr, 6, 2)     'two bytes of Offset
            ipHdr(8) = ipHdrTTL
            ipHdr(9) = ipHdrProto
            Array.Copy(ipHdrCkSum, 0, ipHdr, 10, 2)     'two bytes of Checksum

            Array.Copy(ipHdrAddr, 0, ipHdr, 12, 4)
            Array.Copy(ipHdrDestAddr, 0, ipHdr, 16, 4)
            Array.Copy(cksAddr, 0, ipHdr, 20, cksAddr.Length)     'This array is just ip header + data

            ' now checksum IP header
            chksum = 0                    ' initialize variable to hold value

            'do it 10 times instead of using loop counter
            y = 0           ' current index into array

            ' Covers only the ten 16-bit words of the 20-byte IP header, with bytes 10-11 still
            ' zero. The ICMP part has its own checksum above. The largest sum is 10 x &HFFFF =
            ' &H9FFF6, so the carry fits in the &HF0000 mask below.
            Do
                ipHex = ipHdr(y + 0) * 256 + ipHdr(y + 1)
                chksum = chksum + ipHex
                y = y + 2
            Loop While y <= 19
            lowerbits = chksum And &HFFFF
            upperbits = (chksum And &HF0000) / &H10000        ' only look at upper 16 bits

            t = upperbits + lowerbits          ' add upper and lower
            chksum = &HFFFF - t                 ' subtract from full code word to get checksum

            cksHdr(1) = (chksum And &HFF)
            cksHdr(0) = (chksum And &HFF00) / &H100
            Array.Copy(cksHdr, 0, ipHdr, 10, 2)
            Array.Resize(frameGram, ipHdr.Length)      ' set ipFrame array to size
            Array.Copy(ipHdr, 0, frameGram, 0, ipHdr.Length)      ' add structure
        End If

        Array.Copy(frameGram, 0, etherFrame, 14, frameGram.Length)

        createEtherFrame = etherFrame             ' etherFrame
    End Function


    Private Sub ToolStripTextBox10_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox10.KeyPress
        Dim cmdstr As String

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If hostif = "UART" Then
                If (SerialPort1.IsOpen) Then
                    ' On UART, rtr is cleared before each command is sent.
                    rtr = False
                Else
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
            cmdstr = "CF=" & ToolStripTextBox10.Text

            sendCMDBlocking(cmdstr, cmdTimeout)

        End If
    End Sub

    Private Sub ToolStripTextBox11_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox11.KeyPress
        Dim cmdstr As String

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If hostif = "UART" Then
                If (SerialPort1.IsOpen) Then
                    rtr = False
                Else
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
            ' Turns "-" or "," separators into ":", then copies the MAC into box 12 before sending
            ' CM=1.
            ToolStripTextBox11.Text = ToolStripTextBox11.Text.Replace(",", ":")
            ToolStripTextBox11.Text = ToolStripTextBox11.Text.Replace("-", ":")
            ToolStripTextBox12.Text = ToolStripTextBox11.Text
            cmdstr = "CM=1," & ToolStripTextBox11.Text
            sendCMDBlocking(cmdstr, cmdTimeout)
        End If
    End Sub

    Private Sub ToolStripTextBox12_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox12.KeyPress
        Dim cmdstr As String

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If hostif = "UART" Then
                If (SerialPort1.IsOpen) Then
                    rtr = False
                Else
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
            ' Box 12 feeds CM=0 and is copied back into box 11, so both boxes always show the last
            ' MAC sent.
            ToolStripTextBox11.Text = ToolStripTextBox12.Text
            cmdstr = "CM=0," & ToolStripTextBox12.Text
            sendCMDBlocking(cmdstr, cmdTimeout)
        End If
    End Sub

    Private Sub SendPacketsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendPacketsToolStripMenuItem.Click
        Dim buff As String
        Dim ihere As Double
        Dim iPerPeriod As Double
        Dim srcMAC(5) As Byte
        Dim srcAddr(3) As Byte
        Dim destMAC(5) As Byte
        Dim destAddr(3) As Byte
        Dim ethPacket() As Byte
        Dim cnt As Double
        Dim counter As Double
        Dim localiaddr As String = ""
        Dim response(2048) As Byte
        Dim ethBuff As String

        buff = ""
        iPerPeriod = 0

        Dim cnt_read As Integer = 0
        Dim retProd As String
        Dim index As Integer
        Dim framesSent As Double

        ethBuff = ""

        ' -1 means the command set is not known yet. It is probed once with "I?", and a second
        ' comma field containing ".SE" selects set 2.
        If (atcmdset = -1) Then
            displayText("Checking product AT Command Set..." & vbCrLf)
            cnt_read = rcvDataBlocking("I?", response)
            displayText(Encoding.ASCII.GetString(response) & vbCrLf)
            retProd = strToken(Encoding.ASCII.GetString(response), ",", 2)
            If (retProd.Contains(".SE")) Then
                displayText("Custom AT Command Set found" & vbCrLf)
                atcmdset = 2
            Else
                displayText("Standard AT Command Set found" & vbCrLf)
                atcmdset = 1
            End If
        End If

        ' Addresses are dotted decimal and MACs are colon-separated hex. A part above 255 or not a
        ' number, or a size, count or delay that is no number, stops with a message before any
        ' frame is built.
        If Not (IsNumeric(ToolStripTextBox13.Text) And IsNumeric(ToolStripTextBox14.Text) And IsNumeric(ToolStripTextBox15.Text)) Then
            MsgBox("Size, number of packets and delay must be numbers!", MsgBoxStyle.Critical, "Send Frames")
            Exit Sub
        End If
        Try
            For loopie = 0 To 3
                localiaddr = strToken(ToolStripTextBox16.Text, ".", loopie + 1)
                destAddr(loopie) = CByte(localiaddr)
            Next

            For loopie = 0 To 5
                localiaddr = strToken(ToolStripTextBox19.Text, ":", loopie + 1)
                destMAC(loopie) = Convert.ToInt32(localiaddr, 16)
            Next

            For loopie = 0 To 3
                localiaddr = strToken(ToolStripTextBox18.Text, ".", loopie + 1)
                srcAddr(loopie) = CByte(localiaddr)
            Next

            For loopie = 0 To 5
                localiaddr = strToken(ToolStripTextBox17.Text, ":", loopie + 1)
                srcMAC(loopie) = Convert.ToInt32(localiaddr, 16)
            Next
        Catch ex As Exception
            MsgBox("Addresses must be dotted decimal and MACs colon-separated hex!", MsgBoxStyle.Critical, "Send Frames")
            Exit Sub
        End Try

        ' The parsed length is written back to the box, so the text matches the value used.
        Dim pingLen As Integer = CInt(ToolStripTextBox13.Text)
        ethPacket = createEtherFrame(destAddr, destMAC, srcAddr, srcMAC, pingLen)
        ToolStripTextBox13.Text = CStr(pingLen)
        response = ethPacket

        If raw = False Then
            displayText("  Sending frame(s)" & vbCrLf)
            ethBuff = ""
            For index = 0 To (ethPacket.Length - 1)
                ethBuff = ethBuff & Convert.ToString(ethPacket(index), 16).PadLeft(2, "0").ToUpper
            Next
            displayText(ethBuff & vbCrLf & "> ")
        Else
            displayText("  ")
        End If
        ihere = GetTickCount()
        ' Count 0 means Int32.MaxValue repeats, which in practice runs until Stop.
        If ToolStripTextBox14.Text = "0" Then
            counter = 2147483647
        Else
            counter = CDbl(ToolStripTextBox14.Text)
        End If
        While (counter <> 0)
            counter = counter - 1
            iPerPeriod = GetTickCount() - ihere

            If (raw = True) Then
                SyncLock sndQLock
                    sndQ.Enqueue(ethPacket)
                End SyncLock
            Else
                Select Case atcmdset
                    Case 1          ' Standard AT Command Set
                        buff = "PW"
                    Case 2          ' Simple AT Command Set
                        buff = "OW"
                End Select
                buff = buff & "=" & ethPacket.Length.ToString
                sendDataBytesBlocking(buff, ethPacket, cmdTimeout)
            End If
            ' In raw mode frames only go into sndQ. The loop busy-waits with DoEvents until the
            ' interval has passed since this pass began; after the last frame it sleeps for the
            ' interval instead. Outside raw mode each send blocks, then the thread sleeps for the
            ' interval.
            If ((raw = True) And counter <> 0) Then
                'experimental buffer top off
                While ((GetTickCount() - ihere - iPerPeriod) < CDbl(ToolStripTextBox15.Text))
                    Application.DoEvents()
                End While
            Else
                Thread.Sleep(CInt(ToolStripTextBox15.Text))
            End If
            Application.DoEvents()
            If appCancel = True Then
                Exit While
            End If
        End While
        appCancel = False
        ' Frames sent: for count 0 this is Int32.MaxValue minus the repeats left, otherwise the
        ' configured count.
        If ToolStripTextBox14.Text = "0" Then
            framesSent = 2147483647 - counter
        Else
            counter = CDbl(ToolStripTextBox14.Text)
            framesSent = counter
        End If

        ' Counts ping data bytes only, not the 42 header bytes. For example, 100 frames x 32 =
        ' 3200 bytes over iPerPeriod = 1000 ms gives 25600 bps. iPerPeriod is taken at the start
        ' of the last pass, so the last send and wait are not timed.
        counter = framesSent * CDbl(ToolStripTextBox13.Text)
        If raw = False Then
            cnt = 0
            displayText("completed " & counter & "bytes in " & ((iPerPeriod - cnt)) & "ms " & Format((counter * 8000) / (iPerPeriod - cnt), "#.#") & "bps" & vbCrLf)
        End If
    End Sub


End Class
