' Sends device commands from toolbar controls over the selected host interface (UART or HID), and
' hands out MAC addresses from a pool kept in CSV files. getNextMAC reads the allowed range from
' mac_range.cvs and the next free address from mac.cvs, and checks it against the last line of
' mac_used.cvs through getlastMAC and cnvtMAC. It then moves mac.cvs one address forward, appends
' the assigned address to mac_used.cvs through updateUsedMAC, and patches an OTP image through
' writeOTPFile. getLastUsedMAC steps mac.cvs back by one to recover the address most recently
' handed out. Both MAC paths need mac.cvs to stay ahead of the last address logged in
' mac_used.cvs, and both share the form fields mac_loc and mtype.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Only the Enter key triggers a send, and marking it handled stops the text box from
    ''' processing it further. If hostif is neither "UART" nor "HID", both checks are skipped and
    ''' the command is still sent.
    ''' </summary>
    Private Sub ToolStripTextBox8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox8.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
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

            ' The box text is appended as typed, with no validation, and the call waits up to
            ' cmdTimeout for the reply.
            sendCMDBlocking("R1=" & ToolStripTextBox8.Text, cmdTimeout)

        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the R1 handler, but sends S1= with this box's text.
    ''' </summary>
    Private Sub ToolStripTextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox4.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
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

            sendCMDBlocking("S1=" & ToolStripTextBox4.Text, cmdTimeout)

        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the R1 handler, but sends S2= with this box's text.
    ''' </summary>
    Private Sub ToolStripTextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox6.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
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

            sendCMDBlocking("S2=" & ToolStripTextBox6.Text, cmdTimeout)

        End If
    End Sub

    ''' <summary>
    ''' The menu handlers below share one guard. On UART, rtr is cleared only when the port is open;
    ''' otherwise an error is shown and nothing is sent. This one sends ZP=0.
    ''' </summary>
    Private Sub ResetToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetToolStripMenuItem1.Click

        If hostif = "UART" Then
            If SerialPort1.IsOpen = True Then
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

        sendCMDBlocking("ZP=0", cmdTimeout)
    End Sub

    ''' <summary>
    ''' Sends ZP=1 with argument 0; the On item further down sends ZP=1,1.
    ''' </summary>
    Private Sub OffToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffToolStripMenuItem3.Click

        If hostif = "UART" Then
            If SerialPort1.IsOpen = True Then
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

        sendCMDBlocking("ZP=1,0", cmdTimeout)
    End Sub

    Private Sub OnToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnToolStripMenuItem3.Click

        If hostif = "UART" Then
            If SerialPort1.IsOpen = True Then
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

        sendCMDBlocking("ZP=1,1", cmdTimeout)

    End Sub

    ''' <summary>
    ''' Sends ZP=2 followed by the selected item's text. The event also fires when the selection is
    ''' changed from code, so a command goes out each time.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        If hostif = "UART" Then
            If SerialPort1.IsOpen = True Then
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

        sendCMDBlocking("ZP=2," & ToolStripComboBox1.ComboBox.SelectedItem.ToString, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Sends ZP=3,0; its On counterpart below sends ZP=3,1.
    ''' </summary>
    Private Sub OffToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffToolStripMenuItem2.Click

        If hostif = "UART" Then
            If SerialPort1.IsOpen = True Then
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

        sendCMDBlocking("ZP=3,0", cmdTimeout)

    End Sub

    Private Sub OnToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnToolStripMenuItem2.Click

        If hostif = "UART" Then
            If SerialPort1.IsOpen = True Then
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

        sendCMDBlocking("ZP=3,1", cmdTimeout)

    End Sub

    ''' <summary>
    ''' Sends ZP=4 after the same interface checks.
    ''' </summary>
    Private Sub ResetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetToolStripMenuItem.Click

        If hostif = "UART" Then
            If SerialPort1.IsOpen = True Then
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

        sendCMDBlocking("ZP=4", cmdTimeout)

    End Sub

    ''' <summary>
    ''' Returns the address most recently handed out. It takes the address held in mac.cvs, which
    ''' getNextMAC always leaves one past the assigned address, and subtracts one. It returns "0"
    ''' when mac.cvs is not ahead of the last mac_used.cvs entry.
    ''' </summary>
    Public Function getLastUsedMAC() As String
        Dim str As String
        Dim j As Integer
        Dim phyAddr(2) As String
        Dim parser As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim rows As String() = Nothing
        Dim value As String
        Dim mac0 As Long
        Dim mac1 As Long
        Dim mac2 As Long
        Dim MACaddr As Long

        Dim mac As String
        Dim lastMac As String
        Dim readMac As String
        Dim lmac As Integer

        'get current highest mac address
        parser = New Microsoft.VisualBasic.FileIO.TextFieldParser("mac.cvs")

        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(",")

        ' Only the last row survives, because each row overwrites phyAddr. A row with more than
        ' three fields overruns the three-slot array and throws.
        Do Until parser.EndOfData
            rows = parser.ReadFields()
            j = 0
            For Each value In rows
                phyAddr(j) = value
                j = j + 1
            Next
        Loop
        parser.Close()

        ' The last three octets are read at fixed offsets from the end, so field 0 must end in
        ' "XX:XX:XX". For example, "C4:7F:51:00:10:05" gives mac2=0, mac1=&H10 and mac0=5.
        mac0 = Convert.ToInt32(phyAddr(0).Substring(phyAddr(0).Length - (2), 2), 16)
        mac1 = Convert.ToInt32(phyAddr(0).Substring(phyAddr(0).Length - (5), 2), 16)
        mac2 = Convert.ToInt32(phyAddr(0).Substring(phyAddr(0).Length - (8), 2), 16)
        ' With those octets the value is 4101, and stepping back gives 4100 (00:10:04). If mac.cvs
        ' holds 00:00:00, the result is -1, and the masks below turn it into FF:FF:FF.
        MACaddr = (mac2 * 65536) + (mac1 * 256) + mac0 - 1
        mac2 = (MACaddr And &HFF0000) >> 16
        mac1 = (MACaddr And &HFF00) >> 8
        mac0 = MACaddr And &HFF

        lastMac = Nothing
        ' If mac_used.cvs stays locked past the timeout, lastMac is still Nothing and cnvtMAC
        ' throws on it.
        Call getlastMAC(lastMac)
        lmac = cnvtMAC(lastMac)

        ' This is the same test as getNextMAC's MACaddr <= lmac, shifted by one. It means the
        ' stored next address has not moved past the logged one.
        If (MACaddr + 1 <= lmac) Then
            printError("[PRGMMAC] MAC Error please contect Pellemex ")
            displayText("[DBGMAC] Current = " & phyAddr(0) & " Last = " & lastMac & vbCrLf)
            displayText("[DBGMAC] Calc = " & MACaddr & " Last = " & lmac & vbCrLf)
            str = "0"
        Else
            readMac = ""
            ' Right("0" & Hex(x), 2) pads each octet to two uppercase hex digits, so 4 becomes
            ' "04".
            mac = "C4:7F:51:" & Strings.Right("0" & Hex(mac2), 2) & ":" & Strings.Right("0" & Hex(mac1), 2) & ":" & Strings.Right("0" & Hex(mac0), 2)
            str = mac

            ' This is a second read of the log. A mismatch is only reported, and the computed
            ' address is still returned.
            getlastMAC(readMac)

            If Not str = readMac Then
                printError("calc = " & str & " read = " & readMac)
            End If
        End If

        Return str
    End Function

    ''' <summary>
    ''' Folds the last three octets of an "XX:XX:XX:XX:XX:XX" string into one number, with mac2 as
    ''' the high byte. For example, "...:00:13:E7" gives 5095. The result is at most &amp;HFFFFFF,
    ''' so it fits the Integer return. Strings shorter than eight characters throw.
    ''' </summary>
    Public Function cnvtMAC(ByRef mac As String) As Integer

        Dim mac0 As Long
        Dim mac1 As Long
        Dim mac2 As Long
        Dim MACaddr As Long


        mac0 = Convert.ToInt32(mac.Substring(mac.Length - (2), 2), 16)
        mac1 = Convert.ToInt32(mac.Substring(mac.Length - (5), 2), 16)
        mac2 = Convert.ToInt32(mac.Substring(mac.Length - (8), 2), 16)
        MACaddr = (mac2 * 65536) + (mac1 * 256) + mac0

        Return MACaddr

    End Function


    ''' <summary>
    ''' Assigns the next pool address and returns it as a colon-separated string. It returns "0" if
    ''' mac.cvs is behind the log, "Failed" if mac.cvs stays locked, and all zeros once the range is
    ''' used up. The type argument does not change the step size, because every branch below adds
    ''' one.
    ''' </summary>
    Public Function getNextMAC(ByRef type As String) As String
        Dim str As String
        Dim phyAddr(2) As String
        Dim value As String
        Dim mac0 As Long
        Dim mac1 As Long
        Dim mac2 As Long
        Dim MACaddr As Long
        Dim SNmac0 As Long
        Dim SNmac1 As Long
        Dim SNmac2 As Long
        Dim SNmac As Long
        Dim rangeEnd As Long
        Dim mac As String
        Dim lastMac As String
        Dim lmac As Integer
        Dim i As Integer
        Dim writeMAC As Integer
        Dim time As Double
        Dim hMAC As String
        Dim z As String
        Dim rangeSize As Long

        Dim parser As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser("mac.cvs")
        Dim rows As String() = Nothing
        Dim phyAddr2(2) As String
        Dim parser2 As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim rows2 As String() = Nothing

        parser2 = New Microsoft.VisualBasic.FileIO.TextFieldParser("mac_range.cvs")
        parser2.TextFieldType = FileIO.FieldType.Delimited
        parser2.SetDelimiters(",")


        ' Only the last row of mac_range.cvs counts. Field 0 is the range start and field 1 is the
        ' range end, both in the same colon format.
        Do Until parser2.EndOfData
            rows2 = parser2.ReadFields()
            i = 0
            For Each z In rows2
                phyAddr2(i) = z
                i = i + 1
            Next
        Loop
        parser2.Close()

        SNmac0 = Convert.ToInt32(phyAddr2(0).Substring(phyAddr2(0).Length - (2), 2), 16)
        SNmac1 = Convert.ToInt32(phyAddr2(0).Substring(phyAddr2(0).Length - (5), 2), 16)
        SNmac2 = Convert.ToInt32(phyAddr2(0).Substring(phyAddr2(0).Length - (8), 2), 16)

        SNmac = (SNmac2 * 65536) + (SNmac1 * 256) + SNmac0

        SNmac0 = Convert.ToInt32(phyAddr2(1).Substring(phyAddr2(1).Length - (2), 2), 16)
        SNmac1 = Convert.ToInt32(phyAddr2(1).Substring(phyAddr2(1).Length - (5), 2), 16)
        SNmac2 = Convert.ToInt32(phyAddr2(1).Substring(phyAddr2(1).Length - (8), 2), 16)

        rangeEnd = (SNmac2 * 65536) + (SNmac1 * 256) + SNmac0

        ' rangeSize is the range end minus the range start. Example: start 00:10:00 (4096) and end
        ' 00:13:E7 (5095) give rangeSize = 999, so the 5% warning starts above Int(5095 - 49.95) = 5045.
        rangeSize = rangeEnd - SNmac

        displayText("[PRGMMAC] started" & vbCrLf & "> ")

        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(",")


        ' In the last mac.cvs row, field 0 is the next address to assign. Field 1 is carried
        ' through unchanged and written back after the update.
        Do Until parser.EndOfData
            rows = parser.ReadFields()
            i = 0
            For Each value In rows
                phyAddr(i) = value
                i = i + 1
            Next
        Loop
        parser.Close()

        hMAC = Nothing
        mac0 = Convert.ToInt32(phyAddr(0).Substring(phyAddr(0).Length - (2), 2), 16)
        mac1 = Convert.ToInt32(phyAddr(0).Substring(phyAddr(0).Length - (5), 2), 16)
        mac2 = Convert.ToInt32(phyAddr(0).Substring(phyAddr(0).Length - (8), 2), 16)
        MACaddr = (mac2 * 65536) + (mac1 * 256) + mac0

        lastMac = Nothing
        Call getlastMAC(lastMac)
        lmac = cnvtMAC(lastMac)

        ' Nothing is written and "0" is returned. This happens when the pool's next address is
        ' equal to or below the last address already logged.
        If MACaddr <= lmac Then
            printError("[PRGMMAC] MAC Error please contect Pellemex ")
            displayText("[DBGMAC] Current = " & phyAddr(0) & " Last = " & lastMac & vbCrLf)
            displayText("[DBGMAC] Calc = " & MACaddr & " Last = " & lmac & vbCrLf)
            str = "0"
        Else
            ' A stored address below the range start is raised to the start. The octets are
            ' recomputed so that the OTP image gets the new value. For example, 00:05:00 with a
            ' start of 00:10:00 becomes 00:10:00.
            If MACaddr < SNmac Then
                MACaddr = SNmac
                mac2 = (MACaddr And &HFF0000) >> 16
                mac1 = (MACaddr And &HFF00) >> 8
                mac0 = MACaddr And &HFF
                ' Right("00000" & Hex(v), 6) pads to six digits. For example, Hex(4096)="1000"
                ' becomes "001000", which is then split into three octets.
                z = Strings.Right("00000" & Hex(MACaddr), 6)
                mac = "C4:7F:51:" & z.Substring(0, 2) & ":" & z.Substring(2, 2) & ":" & z.Substring(4, 2)
                displayText(vbCrLf & "[PRGMMAC] Updating MAC address to in range: " & mac & vbCrLf)
            Else
                mac = "C4:7F:51:" & Strings.Right("0" & Hex(mac2), 2) & ":" & Strings.Right("0" & Hex(mac1), 2) & ":" & Strings.Right("0" & Hex(mac0), 2)
            End If

            displayText(vbCrLf & "[PRGMMAC] Programming MAC address " & mac & " in OTP" & vbCrLf)

            If type = "43362A2" Then
                MACaddr = MACaddr + 1
            ElseIf type = "43341B0" Then
                MACaddr = MACaddr + 1
            ElseIf type = "43340B0" Then
                MACaddr = MACaddr + 1
            Else
                MACaddr = MACaddr + 1
            End If

            ' hMAC is the address after the one being assigned. It becomes the new content of
            ' mac.cvs.
            z = Strings.Right("00000" & Hex(MACaddr), 6)

            hMAC = "C4:7F:51:" & z.Substring(0, 2) & ":" & z.Substring(2, 2) & ":" & z.Substring(4, 2)

            ' GetTickCount counts milliseconds, so this busy-waits for up to 30 seconds. On
            ' timeout, the jump skips every write and returns "Failed", even though "Programming"
            ' has already been shown.
            time = GetTickCount()

            Do While (FileInUse("mac.cvs"))
                If GetTickCount() - time > 30000 Then
                    Form10.printError("mac.cvs locked!")
                    str = "Failed"
                    GoTo getNextMAC_pass
                End If
            Loop

            'Write to mac.cvs
            writeMAC = 1

            ' These tests use the advanced value, so rangeEnd + 1 means the address just assigned
            ' was the range end itself. Past that, mac.cvs and the OTP file are left as they are
            ' and zeros are returned.
            If MACaddr = rangeEnd + 1 Then
                ' At exactly rangeEnd + 1 the range end itself was just assigned, and it is still
                ' written and returned.
                displayText("[PRGMMAC] ***** Last MAC addresses! *****" & vbCrLf & "> ")
            ElseIf MACaddr > Int(rangeEnd - (rangeSize * 0.05)) And MACaddr < rangeEnd + 1 Then
                displayText("[PRGMMAC] ***** Warning less than 5% of MAC addresses left! *****" & vbCrLf & "> ")
            ElseIf MACaddr > rangeEnd + 1 Then
                ' No write happens, so mac.cvs keeps its old value, which is already past the
                ' range. Later calls therefore keep returning zeros.
                writeMAC = 0
                displayText("[PRGMMAC] ***** No MAC addresses left! *****" & vbCrLf & "> ")
                mac = "00:00:00:00:00:00"
            End If

            If writeMAC = 1 Then

                Dim SWmac As System.IO.StreamWriter
                ' Opening without append replaces the whole file. mac.cvs ends up as the single
                ' row "next address, field 1".
                SWmac = My.Computer.FileSystem.OpenTextFileWriter("mac.cvs", False)

                SWmac.WriteLine(hMAC & "," & phyAddr(1))
                SWmac.Close()
                ' The address is logged as used only once mac.cvs has moved past it.
                Call updateUsedMAC(mac, Form10.ComboBox9.SelectedItem)

                ' mac_loc 0 writes slot 0. mac_loc 1 adds the suffix "1", which writeOTPFile
                ' splits back off as the slot index. Any other mac_loc value skips the OTP write
                ' but still returns the address. Because writeOTPFile resets mtype to its first
                ' seven characters, the suffix does not pile up across calls.
                If (mac_loc = 0) Then
                    writeOTPFile(mac0, mac1, mac2, "otp.bin", mtype)
                ElseIf mac_loc = 1 Then
                    writeOTPFile(mac0, mac1, mac2, "otp.bin", mtype & "1")
                End If

            End If

            ' This is the assigned address, or all zeros when the range was exceeded.
            str = mac
        End If

getNextMAC_pass:

        Return str

    End Function

    ''' <summary>
    ''' Sets mac to the first 17 characters of the last line of mac_used.cvs, which is the address
    ''' in "XX:XX:XX:XX:XX:XX" form. An empty file makes Last throw, and so does a last line shorter
    ''' than 17 characters.
    ''' </summary>
    Public Sub getlastMAC(ByRef mac As String)
        Dim line As String
        Dim time As Double

        time = GetTickCount()

        Do While (FileInUse("mac_used.cvs"))
            ' On timeout mac is left as passed in. Callers that pass Nothing then throw in cnvtMAC.
            If GetTickCount() - time > 30000 Then
                Form10.printError("mac_used.cvs locked!")
                Exit Sub
            End If
        Loop

        line = File.ReadLines("mac_used.cvs").Last
        mac = line.Substring(0, 17)

    End Sub

    ''' <summary>
    ''' Appends one line of address, device id and product to mac_used.cvs. devid is always the
    ''' fixed zero-group string.
    ''' </summary>
    Public Sub updateUsedMAC(ByRef mac As String, ByRef product As String)
        Dim devid As String
        Dim SWmac As System.IO.StreamWriter
        Dim time As Double

        devid = "00000000-00000000-00000000"

        time = GetTickCount()

        ' On timeout the line is not logged, and the caller gets no signal. getNextMAC then goes
        ' on to write the OTP image anyway.
        Do While (FileInUse("mac_used.cvs"))
            If GetTickCount() - time > 30000 Then
                Form10.printError("mac_used.cvs locked!")
                Exit Sub
            End If
        Loop

        SWmac = My.Computer.FileSystem.OpenTextFileWriter("mac_used.cvs", True)
        SWmac.WriteLine(mac & "," & devid & "," & product)
        SWmac.Close()

    End Sub

    ''' <summary>
    ''' Loads the OTP image that matches the module type, stores the OUI and three MAC octets in the
    ''' chosen slot, and saves the result to outFile. The starting array is replaced by the file
    ''' contents, so the file must be long enough to reach sn_loc0 + 5.
    ''' </summary>
    Public Sub writeOTPFile(ByRef mac0 As Integer, ByRef mac1 As Integer, ByRef mac2 As Integer, ByRef outFile As String, ByRef type As String)
        Dim bytes() As Byte = New Byte(256) {}
        Dim mnum As Integer
        Dim mloc1 As Integer
        Dim mloc2 As Integer
        Dim sn_loc0 As Integer


        mnum = 0
        mloc1 = 0
        mloc2 = 0
        ' A type longer than seven characters carries the slot index as its last character. CInt
        ' throws if that character is not a digit. This also sets the shared mtype to the bare
        ' seven-character code.
        If (Len(type) > 7) Then
            mtype = Strings.Left(type, 7)
            mnum = CInt(Strings.Right(type, 1))
        Else
            mtype = type
        End If

        displayText("[PRGMMAC] Writing to MAC location: " & mnum & vbCrLf & "> ")

        If mtype = "43362A2" Then   'Data location = 13
            displayText("ISM43362_OTP_C47F51XXXXXX.bin selected" & vbCrLf & "> ")
            bytes = My.Computer.FileSystem.ReadAllBytes("ISM43362_OTP_C47F51XXXXXX.bin")
            sn_loc0 = 13 + (mnum * 9)
        ElseIf mtype = "43341B0" Then   'Data location = 21
            displayText("ISM43341_OTP_C47F51XXXXXX.bin selected" & vbCrLf & "> ")
            bytes = My.Computer.FileSystem.ReadAllBytes("ISM43341_OTP_C47F51XXXXXX.bin")
            ' 43341B0 and 43340B0 both load the ISM43341 image and use the same base offset.
            sn_loc0 = 21 + (mnum * 9)
        ElseIf mtype = "43340B0" Then   'Data location = 21
            displayText("ISM43341_OTP_C47F51XXXXXX.bin selected" & vbCrLf & "> ")
            bytes = My.Computer.FileSystem.ReadAllBytes("ISM43341_OTP_C47F51XXXXXX.bin")
            sn_loc0 = 21 + (mnum * 9)
        ElseIf mtype = "43909B0" And Form10.sType = "43903" Then  'Data location = 24
            displayText("ISM43903_OTP_C47F51XXXXXX.bin selected" & vbCrLf & "> ")
            bytes = My.Computer.FileSystem.ReadAllBytes("ISM43903_OTP_C47F51XXXXXX.bin")
            sn_loc0 = 24 + (mnum * 9)
        ElseIf mtype = "43909B0" And Form10.sType = "43907" Then  'Data location = 24
            displayText("ISM43907_OTP_C47F51XXXXXX.bin selected" & vbCrLf & "> ")
            bytes = My.Computer.FileSystem.ReadAllBytes("ISM43907_OTP_C47F51XXXXXX.bin")
            sn_loc0 = 24 + (mnum * 9)
        Else
            displayText("***** No module type defined [writeOTPFile] *****" & vbCrLf & "> ")
            Exit Sub
        End If

        ' Slot 0 receives the OUI bytes followed by mac2, mac1 and mac0 at the base offset.
        If mnum = 0 Then
            bytes(sn_loc0 + 0) = &HC4   'OUI
            bytes(sn_loc0 + 1) = &H7F
            bytes(sn_loc0 + 2) = &H51
            bytes(sn_loc0 + 3) = mac2
            bytes(sn_loc0 + 4) = mac1
            bytes(sn_loc0 + 5) = mac0


        ElseIf mnum > 0 Then
            ' For a higher slot, the previous slot's six bytes become the OUI followed by FF FF
            ' FF. The three bytes just before the new slot get fixed values. For example, with
            ' 43362A2 and mnum 1, sn_loc0 is 22: bytes 13 to 18 get the OUI and FF, bytes 19 to 21
            ' get 80 07 19, and bytes 22 to 27 get the OUI and MAC.
            mloc1 = sn_loc0 - (9)
            mloc2 = sn_loc0
            bytes(mloc1 + 0) = &HC4   'OUI
            bytes(mloc1 + 1) = &H7F
            bytes(mloc1 + 2) = &H51
            bytes(mloc1 + 3) = &HFF
            bytes(mloc1 + 4) = &HFF
            bytes(mloc1 + 5) = &HFF
            bytes(mloc2 - 3) = &H80
            bytes(mloc2 - 2) = &H7
            bytes(mloc2 - 1) = &H19
            bytes(mloc2 + 0) = &HC4   'OUI
            bytes(mloc2 + 1) = &H7F
            bytes(mloc2 + 2) = &H51
            bytes(mloc2 + 3) = mac2
            bytes(mloc2 + 4) = mac1
            bytes(mloc2 + 5) = mac0
        End If

        ' Overwrites outFile with the whole patched image. The source template file is left
        ' unchanged.
        My.Computer.FileSystem.WriteAllBytes(outFile, bytes, False)

    End Sub

End Class
