Imports System.Management
Imports System.Threading
Imports System.Text
Imports System.Windows.Forms
Imports TotalPhase

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub QuitAPToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles QuitAPToolStripMenuItem.Click
        ' Send ID to quit direct access AP mode
        Dim nlbuf() As Byte = {&H11, &H0}
        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Over UART only the first byte, &H11, is written; SPI sends the pair, HID a report.
        Unblk()
        ' Send 'quit direct access' command byte and return.  No need to wait.
        If hostif = "UART" Then
            SerialPort1.Write(nlbuf, 0, 1)
        ElseIf hostif = "SPI" Then
            writeReadSPI(nlbuf, 2, 0, 1)
        ElseIf hostif = "HID" Then
            Dim hidbuf(63) As Byte
            hidbuf(0) = ATCMDIN
            hidbuf(1) = &H11
            writeData(hidbuf, 0, hidbuf.Length)
        End If
    End Sub

    Private Sub SetupToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles SetupToolStripMenuItem1.Click
        Dim retval As Integer
        ' rcvbuf(100) holds 101 bytes for the A? reply.
        Dim rcvbuf(100) As Byte
        Dim sendstr As String = ""

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        displayText("[DEMO   ] Getting current AP settings... ")

        ' Flush any leftovers
        sendCMDBlocking("---", cmdTimeout)
        ' The A? reply is a comma list; tokens 1 to 8 land in field(0) to field(7), so field must
        ' have at least nine slots.
        retval = rcvDataBlocking("A?", rcvbuf)
        For i = 0 To 7
            field(i) = strToken(System.Text.Encoding.ASCII.GetString(rcvbuf), ",", i + 1)
        Next
        field(8) = "0" 'Default to No web page capability when displaying the dialog box

        ' Show form
        retval = Form13.ShowDialog(Me)

        ' On a dialog result of OK, the values now in field() are written back, with AS first
        ' carrying field(8) and field(0).
        If retval = DialogResult.OK Then
            sendstr = "AS=" & field(8) & "," & field(0)
            ' Any carriage return in the assembled AS command is removed before sending.
            sendCMDBlocking(sendstr.Replace(vbCr, ""), cmdTimeout)  ' security, Z6=, AC=, A1=, A2=, AL=

            sendCMDBlocking("Z6=" & field(1), cmdTimeout)
            sendCMDBlocking("AC=" & field(2), cmdTimeout)
            sendCMDBlocking("A1=" & field(3), cmdTimeout)
            ' An empty field(4) still sends A2 with a single space rather than an empty value.
            If field(4).Length > 0 Then
                sendCMDBlocking("A2=" & field(4), cmdTimeout)
            Else
                sendCMDBlocking("A2= ", cmdTimeout)
            End If
            sendCMDBlocking("AL=" & field(6), cmdTimeout)

        End If
    End Sub

    Private Sub ToolStripTextBox20_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox20.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If hostif = "UART" Then
                If Not SerialPort1.IsOpen Then
                    MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                    Exit Sub
                End If
            ElseIf hostif = "HID" Then
                If myDeviceDetected = False Then
                    MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                    Exit Sub
                End If
            End If
            sendCMDBlocking("CN=" & ToolStripTextBox20.Text, cmdTimeout)

        End If
    End Sub

    Public Sub Blk()
        ' Block other threads from accessing the SPI bus
        Dim fc As Integer
        ' Waits up to 1000 DoEvents passes for rtr to drop, then takes the bus anyway and logs the
        ' forced release.
        fc = 1000
        ' The flag sense differs by link: on SPI rtr True means the bus is held, while UART sets
        ' it False here; any other hostif leaves rtr as it is.
        If hostif = "UART" Then
            rtr = False
        ElseIf hostif = "SPI" Then
            While rtr
                fc -= 1
                If fc = 0 Then
                    displayText(vbCrLf & "[BLK    ] Forced release!" & vbCrLf & "> ")
                    Exit While
                End If
                Application.DoEvents()
            End While
            rtr = True
        End If
    End Sub

    Public Sub Unblk()
        ' un-Block other threads from accessing the SPI bus
        If hostif = "UART" Then
            rtr = True
        ElseIf hostif = "SPI" Then
            rtr = False
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Arrow keys are swallowed and the caret is forced to the end, so typing always appends
        ' after the prompt.
        If e.KeyCode = Keys.Up Then e.SuppressKeyPress = True
        If e.KeyCode = Keys.Down Then e.SuppressKeyPress = True
        If e.KeyCode = Keys.Left Then e.SuppressKeyPress = True
        If e.KeyCode = Keys.Right Then e.SuppressKeyPress = True
        ' Lock scroll to bottom of textbox1
        TextBox1.Select(TextBox1.Text.Length, 0)
    End Sub

    ' Logic to detect backspace, left arrow
    ' In the current implementation, back up in TextBox1 is disabled and captured with the
    ' key down event.  This problem is to only allow backspace to delete one character on
    ' the current line
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim ind As Integer
        Dim sendbuf, nlbuf, cntlE, linefeedbuf As Byte()
        Dim cmdstr, retString As String
        Dim metextindex As Integer = 0
        Dim sendCount As Integer

        Dim hidbuf() As Byte

        ' Send ID to quit direct access AP mode
        ' Over UART only the first byte (&H11, Control-Q) is written; SPI sends both bytes so the
        ' pair swap has a full pair.
        nlbuf = New Byte() {&H11, &H0}

        ' Send ID to end direct access AP line
        cntlE = New Byte() {&H5, &H0}

        linefeedbuf = New Byte() {10, 10}
        ind = 0
        cmdstr = ""
        sendbuf = Nothing

        ' HID reports are 64 bytes: byte 0 carries ATCMDIN, byte 1 the control code, and the rest
        ' stay zero.
        ReDim hidbuf(63)
        retString = Nothing
        ' Set warning for AP response for UP
        retString = retString & "Due to the way the PC handles the HID interface this" & vbCrLf
        retString = retString & "command should be run by using the menu item."
        ' Echo is off while a key is handled and set back to True at the end; the early exits
        ' after the port checks leave it False.
        debugEcho = False

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Handle back space ASCII 8
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Back) Then
            e.Handled = True
            ' Input starts after the last CRLF plus "> " prompt, four characters; for "OK" &
            ' vbCrLf & "> AT" the prompt is at 2 and input starts at 6. With no prompt, the whole
            ' text counts as input.
            metextindex = TextBox1.Text.LastIndexOf(vbCrLf & "> ")
            If metextindex = -1 Then
                metextindex = 0
            Else
                metextindex = metextindex + 4
            End If
            ' Only allow cursor move to end of prompt
            If TextBox1.Text.Length > metextindex Then

                ' Backspace removes only the last character and never reaches into the prompt or
                ' earlier output.
                TextBox1.Text = TextBox1.Text.Substring(0, TextBox1.Text.Length - 1)
                TextBox1.SelectionStart = TextBox1.Text.Length
                TextBox1.ScrollToCaret()
            End If
        End If

        ' Handle linefeed, Control-J
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.LineFeed) Then
            e.Handled = True
            Unblk()
            If hostif = "UART" Then
            ElseIf hostif = "SPI" Then
                sendCount = 2
                writeReadSPI(linefeedbuf, sendCount, 0, 1)
            ElseIf hostif = "HID" Then
                MsgBox("TBD", MsgBoxStyle.Critical)
            End If
        End If

        ' Handle Control-Q
        If e.KeyChar = Microsoft.VisualBasic.ChrW(17) Then
            e.Handled = True
            Unblk()
            If hostif = "UART" Then
                ' Send ID to quit direct access AP mode (with Control-Q)
                SerialPort1.Write(nlbuf, 0, 1)
            ElseIf hostif = "SPI" Then
                sendCount = 2
                writeReadSPI(nlbuf, sendCount, 0, 1)
            ElseIf hostif = "HID" Then
                Array.Clear(hidbuf, 0, ATCMDINSZ)
                hidbuf(0) = ATCMDIN
                hidbuf(1) = &H11
                writeData(hidbuf, 0, hidbuf.Length)
            End If
        End If

        ' Handle Control-E
        If e.KeyChar = Microsoft.VisualBasic.ChrW(5) Then
            e.Handled = True
            Unblk()
            If hostif = "UART" Then
                ' Send ID to end direct access AP line (with Control-E)
                SerialPort1.Write(cntlE, 0, 1)
            ElseIf hostif = "SPI" Then
                sendCount = 2
                writeReadSPI(cntlE, sendCount, 0, 1)
            ElseIf hostif = "HID" Then
                Array.Clear(hidbuf, 0, ATCMDINSZ)
                hidbuf(0) = ATCMDIN
                hidbuf(1) = &H5
                writeData(hidbuf, 0, hidbuf.Length)
            End If
        End If

        ' Handle carriage return
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True

            ' Same prompt search as for backspace; only the text after the last prompt is sent.
            metextindex = TextBox1.Text.LastIndexOf(vbCrLf & "> ")
            If metextindex = -1 Then
                metextindex = 0
            Else
                metextindex = metextindex + 4
            End If


            cmdstr = TextBox1.Text.Substring(metextindex).Replace(vbCr, "").Replace(vbLf, "")
            ' Typed escape text becomes control characters: \r becomes CR and \n becomes LF, while
            ' \0 becomes the character "1".
            cmdstr = cmdstr.Replace("\r", vbCr).Replace("\n", vbLf).Replace("\0", CStr(1))
            If hostif <> "HID" Then
                sendCMD(cmdstr)

            Else
                ' Over HID, commands starting with A0 are refused with the warning built above; a
                ' one-character command skips this test.
                If cmdstr.Length > 1 Then
                    If cmdstr.Substring(0, 2) = "A0" Then
                        MsgBox(retString & "(" & cmdstr & ")", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
                ' HID commands wait up to 120000 ms rather than cmdTimeout.
                sendCMDBlocking(cmdstr, 120000)
            End If
        End If
        debugEcho = True
    End Sub

    Private Sub ResetFactoryDefaultsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ResetFactoryDefaultsToolStripMenuItem.Click
        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        ' Send Z3=0 then Factory Reset
        sendCMDBlocking("Z3=0", cmdTimeout)
        sendCMDBlocking("Z2", cmdTimeout)
        ' ZR is sent without waiting, after the blocking Z3=0 and Z2 calls have returned.
        sendCMD("ZR")
    End Sub

    Private Sub AccessPointNoWebPageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AccessPointNoWebPageToolStripMenuItem.Click
        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        ' Send Enter Direct Access AP mode 
        sendCMDBlocking("AD", cmdTimeout)
    End Sub

    Private Sub AccessPointExitDirectAEToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AccessPointExitDirectAEToolStripMenuItem.Click
        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        ' Send exit Direct Access AP mode
        sendCMDBlocking("AE", cmdTimeout)
    End Sub

    Private Sub GetLastAPDHCPAddressAAToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GetLastAPDHCPAddressAAToolStripMenuItem.Click
        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected = False Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        ' Get last DHCP address assigned by the last AP connection. 
        sendCMDBlocking("AA", cmdTimeout)
    End Sub

    Private Sub FindDeviceToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles FindDeviceToolStripMenuItem1.Click
        ' Initialize cheetah variables
        Dim aaNum As Long
        Dim bitrate As Integer
        Dim chNum As Long
        Dim ports(15) As UShort
        Dim uids(15) As UInteger
        Dim i As Integer
        Dim aQueryConfig As Integer = 1
        Dim aardPower As Integer = 3
        Dim spiPol As Integer = 0
        Dim spiPhase As Integer = 0
        Dim aaSPIByteOrder As Integer = 0
        Dim aaSPICSPol As Integer = 0
        Dim spiOrder As String = ""
        Dim chSPIByteOrder As Integer = 0
        Dim chSpiMode As String

        ' Array.Resize keeps existing contents; nlarray is then refilled with spiReadChar as the
        ' bytes clocked out on every read.
        Array.Resize(spiRX, spiRdBytes)
        Array.Resize(nlarray, spiRdBytes)
        For i = 0 To spiRdBytes - 1
            nlarray(i) = spiReadChar
        Next

        displayText("Detecting Cheetah adapters..." & vbCrLf)
        ' A previously opened SPI link is closed and both port handles reset before searching
        ' again.
        If hostif = "SPI" Then
            hostif = ""
            CheetahApi.ch_close(ch_spiPort)
            AardvarkApi.aa_close(aa_spiPort)
            ch_spiPort = 0
            aa_spiPort = 0
            spiMaster = 0
        End If
        chNum = detect_cheetah()
        If chNum > 0 Then
            spiMaster = 1
            hostif = "SPI"
            ' ch_open takes the port number that detect_cheetah left in ch_spiPort, which is 0
            ' when no free port was seen, and the returned handle replaces it.
            ch_spiPort = CheetahApi.ch_open(ch_spiPort)

            ' Set the target power state
            CheetahApi.ch_target_power(ch_spiPort, 0)

            ' Configure the device parameters 
            chSpiMode = ToolStripTextBox21.Text
            ' Text "0" to "3" selects the SPI mode, with polarity as the high bit and phase as the
            ' low bit, so "2" gives Pol 1, Phase 0. Any other text keeps 0 and 0.
            If chSpiMode = "0" Then
                spiPol = 0
                spiPhase = 0
            ElseIf chSpiMode = "1" Then
                spiPol = 0
                spiPhase = 1
            ElseIf chSpiMode = "2" Then
                spiPol = 1
                spiPhase = 0
            ElseIf chSpiMode = "3" Then
                spiPol = 1
                spiPhase = 1
            End If
            CheetahApi.ch_spi_configure(ch_spiPort, spiPol, spiPhase, 0, aaSPICSPol)
            displayText("    Pol = " & spiPol & " Phase = " & spiPhase & " Byte Order = " & 0 & vbCrLf)
            ' The requested rate in kHz comes from the combo box; the value displayed is what the
            ' adapter reports back.
            bitrate = CheetahApi.ch_spi_bitrate(ch_spiPort, ToolStripComboBox3.SelectedItem)
            displayText("    Bitrate set to " & bitrate & "kHz " & vbCrLf)
            displayText("    Master Polarity = " & aaSPICSPol & vbCrLf)

        End If

        displayText("Detecting Aardvark adapters..." & vbCrLf)
        ' hostif and the Aardvark handle are cleared again before this search, so hostif ends as
        ' SPI only when an Aardvark is found.
        If hostif = "SPI" Then
            hostif = ""
            AardvarkApi.aa_close(aa_spiPort)
            aa_spiPort = 0
        End If
        aaNum = detect_aardvark()
        If aaNum > 0 Then
            hostif = "SPI"
            aa_spiPort = AardvarkApi.aa_open(aa_spiPort)

            ' Set the configuration of the device
            AardvarkApi.aa_configure(aa_spiPort, aQueryConfig)
            displayText("    Config = " & aQueryConfig & vbCrLf)

            ' Power the Aardvark 
            AardvarkApi.aa_target_power(aa_spiPort, aardPower)
            displayText("    Power = " & aardPower & vbCrLf)

            ' Configure the device parameters 
            Dim aaSpiMode As String = ToolStripTextBox21.Text
            If aaSpiMode = "0" Then
                spiPol = 0
                spiPhase = 0
            ElseIf aaSpiMode = "1" Then
                spiPol = 0
                spiPhase = 1
            ElseIf aaSpiMode = "2" Then
                spiPol = 1
                spiPhase = 0
            ElseIf aaSpiMode = "3" Then
                spiPol = 1
                spiPhase = 1
            End If

            AardvarkApi.aa_spi_configure(aa_spiPort, spiPol, spiPhase, aaSPIByteOrder)
            displayText("    Pol = " & spiPol & " Phase = " & spiPhase & " Byte Order = " & aaSPIByteOrder & vbCrLf)

            ' Set the bitrate 
            If ToolStripComboBox3.SelectedItem < 8001 Then
                If spiMaster = 1 Then
                    bitrate = AardvarkApi.aa_spi_bitrate(aa_spiPort, 8000)
                End If
            Else
                ' Set the bitrate to 8mhz
                bitrate = AardvarkApi.aa_spi_bitrate(aa_spiPort, 8000)
            End If

            displayText("    Bitrate set to " & bitrate & "kHz " & vbCrLf)

            AardvarkApi.aa_spi_master_ss_polarity(aa_spiPort, aaSPICSPol)
            displayText("    Master Polarity = " & aaSPICSPol & vbCrLf)


            ' Set GPIO direction and pullups on Aardvark
            AardvarkApi.aa_gpio_direction(aa_spiPort, 2)
            AardvarkApi.aa_gpio_pullup(aa_spiPort, 0)
            displayText("    DATARDY on GPIO1(Pin 1)" & vbCrLf)

        End If
        ' Start polling the DRDY pin
        If chNum > 0 Or aaNum > 0 Then
            bwDRDY.WorkerSupportsCancellation = True
            ' Removed first, so a repeated Find Device attaches the handler only once.
            RemoveHandler bwDRDY.DoWork, AddressOf getSdrdyStatus
            AddHandler bwDRDY.DoWork, AddressOf getSdrdyStatus
            bwDRDY.RunWorkerAsync()
        End If

        Unblk()
        ' Focus on Textbox3 then textbox1 to refresh GUI
        Me.ActiveControl = TextBox3
        Me.ActiveControl = TextBox1
    End Sub

    Sub spiReadServer(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' Polls only while rtr is False, holds rtr True for the duration of a read, and runs until
        ' appCancel is set.
        Dim responseString As String = ""
        ' Poll until the application cancels
        While appCancel = False
            If rtr = False Then
                rtr = True
                ' If there is a device attached and the carrier detect flag is set then poll SDRDY.
                ' When sdrdy data is available, call readSPI with number of bytes to read.
                If sdrdy = 1 And cdFlag = 1 Then
                    responseString = readSPI(spiRdBytes, 1)
                    If responseString.Length > 0 Then
                        displayText(responseString)
                    End If
                    Application.DoEvents()
                End If
                rtr = False
            End If
            Application.DoEvents()
        End While
    End Sub

    ' SPI Route Handler
    Public Function writeReadSPI(ByRef writeData() As Byte, wSize As Integer, ByRef ra As Integer, ByRef nack As Integer) As String
        Dim tmp As String = ""
        Dim retString As String = ""
        Dim sizeIn As Integer
        Dim inBuf() As Byte = Nothing
        Dim csStatus As Integer = 0

        Dim paddedLen As Integer
        Dim i As Integer
        Dim temp As Byte
        Dim writeBuffer() As Byte = Nothing

        ' Rounds the write length up to an even count so the pair swap below always has a partner
        ' byte; 3 bytes become 4, and 2 stay 2.
        paddedLen = wSize + (wSize Mod 2)
        sizeIn = paddedLen

        ' Create the in, write out buffers
        Array.Resize(writeBuffer, paddedLen)
        Array.Resize(inBuf, paddedLen)

        ' Setup the out buffer

        Array.Copy(writeData, writeBuffer, wSize)

        ' Check if there is a padding byte
        If (wSize Mod 2) = 1 Then
            ' An odd-length command gets byte 10 (line feed) in the padding slot, so for wSize 3
            ' the buffer is data0, data1, data2, 10.
            writeBuffer(wSize) = 10
        End If

        ' Array manip
        For i = 0 To paddedLen - 1 Step 2
            ' Flip bytes.  Some devices are little endian.  Older STMicro devices.
            temp = writeBuffer(i)
            writeBuffer(i) = writeBuffer(i + 1)
            writeBuffer(i + 1) = temp
        Next

        tmp = System.Text.Encoding.GetEncoding(437).GetChars(writeBuffer)

        ' Send the command
        writeCheetah(ch_spiPort, paddedLen, writeBuffer, sizeIn, inBuf)

        ' Setup the in buffer
        For i = 0 To sizeIn - 1 Step 2
            ' Flip bytes.  Some devices are little endian.
            temp = inBuf(i)
            inBuf(i) = inBuf(i + 1)
            inBuf(i + 1) = temp
        Next

        tmp = System.Text.Encoding.GetEncoding(437).GetChars(inBuf)
        retString = tmp

        ' If ra is set, keep reading while sdrdy is set
        If ra = 1 Then
            ' With ra = 1 this keeps reading spiRdBytes chunks until sdrdy reads 0; nothing in
            ' this function changes sdrdy, so the loop depends on it being updated elsewhere.
            While sdrdy <> 0
                ' Amount to read is variable.  Read until done
                tmp = readSPI(spiRdBytes, 1)
                retString &= tmp
                Application.DoEvents()
            End While
        End If

        ' With nack = 1 every character found in tarray is trimmed from both ends of the reply;
        ' matching characters inside the text are kept.
        If nack = 1 Then
            retString = retString.TrimStart(tarray).TrimEnd(tarray)
        End If

        writeReadSPI = retString
    End Function

    Public Function readSPI(ByRef rbytes As Integer, ByRef nack As Integer) As String
        ' Read rbytes bytes from the SPI device, swap the byte pairs and optionally trim NAK characters
        Dim retString As String = ""
        ' rbytes should be even, because the pair swap below touches index i + 1 of a buffer
        ' resized to rbytes.
        Dim spiReadBuf(32) As Byte
        Array.Resize(spiReadBuf, rbytes)
        Dim temp As Byte
        Dim i As Integer

        ' Send the command
        If spiMaster = 0 Then
            ' The bytes clocked out are nlarray, every one spiReadChar and sized to spiRdBytes by
            ' the Find Device handler; spiMaster is 1 once a Cheetah was found.
            AardvarkApi.aa_spi_write(aa_spiPort, spiRdBytes, nlarray, rbytes, spiRX)
        Else
            writeCheetah(ch_spiPort, spiRdBytes, nlarray, rbytes, spiReadBuf)
        End If

        ' Setup the in buffer
        For i = 0 To rbytes - 1 Step 2
            ' Flip bytes.  Some devices are little endian.  Older STMicro devices.
            temp = spiReadBuf(i)
            spiReadBuf(i) = spiReadBuf(i + 1)
            spiReadBuf(i + 1) = temp
        Next

        retString = System.Text.Encoding.GetEncoding(437).GetChars(spiReadBuf)
        ' With debugNAK on, the reply is shown in hex before and after trimming.
        If nack = 1 Then
            If debugNAK = True Then displayText(vbCrLf & "Before:" & str2hex(retString) & vbCrLf)
            retString = retString.TrimStart(tarray).TrimEnd(tarray)
            If debugNAK = True Then displayText("After: " & str2hex(retString) & vbCrLf)
        End If
        readSPI = retString
    End Function

    Public Function detect_cheetah() As Integer
        ' Initialize cheetah variables
        Dim ports(15) As UShort
        Dim num As Long
        Dim uids(15) As UInteger

        ' Find all the attached devices
        Try
            ' ports and uids hold 16 entries each; if the search throws, num stays 0 and the
            ' no-device message follows the error box.
            num = CheetahApi.ch_find_devices_ext(16, ports, 16, uids)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cheetah SPI Find Device")
        End Try

        ' Print the information on each device
        If (num > 0) Then
            displayText("Found " & num & " device(s)" & vbCrLf)
            For i As Long = 0 To num - 1
                Dim port As Integer = ports(i)

                ' Determine if the device is in-use
                Dim inUseStr As String = "   (avail)  "
                ' Bit &H8000 marks a port in use; it is masked off, and the last free port
                ' becomes ch_spiPort.
                If (port And &H8000) <> 0 Then
                    inUseStr = "   (in-use)  "
                    port = port And &H7FFF
                Else
                    ' Make the last port active
                    ch_spiPort = port
                End If

                ' The unique ID prints in two groups, so 1234567890 shows as 1234-567890.
                displayText("    port = " & port & inUseStr & Format(uids(i) \ 1000000, "0000") & "-" & Format(uids(i) Mod 1000000, "000000") & vbCrLf)
            Next i
        Else
            displayText("No Cheetah devices found." & vbCrLf)
        End If

        detect_cheetah = num
    End Function

    Public Function detect_aardvark() As Integer
        ' Initialize aardvark variables
        Dim ports(15) As UShort
        Dim uids(15) As UInteger
        Dim num As Long

        ' Find all the attached devices
        Try
            ' Errors are swallowed here, and num then stays 0.
            num = AardvarkApi.aa_find_devices_ext(16, ports, 16, uids)
        Catch ex As Exception
        End Try

        ' Print the information on each device
        If (num > 0) Then
            displayText("Found " & num & " device(s)" & vbCrLf)
            Dim i As Long
            Dim inUseStr As String
            Dim port As Integer = 0

            For i = 0 To (num - 1)
                port = ports(i)
                ' Determine if the device is in-use
                inUseStr = "   (avail)"
                ' As with the Cheetah, the last free port becomes aa_spiPort; an in-use port has
                ' its &H8000 bit masked off for display.
                If (port And &H8000) <> 0 Then
                    inUseStr = "   (in-use)"
                    port = port And &H7FFF
                Else
                    aa_spiPort = port
                End If

                ' The "####-######" format gives the same split, so 1234567890 shows as
                ' 1234-567890.
                displayText("    port = " & port & inUseStr & " (" & Format(uids(i), "####-######") & ")" & vbCrLf)
            Next i
        Else
            displayText("No Aardvark devices found." & vbCrLf)
        End If

        detect_aardvark = num
    End Function


End Class
