' Programs a MAC address into a module's OTP area through an external mac.bat script and checks
' the result. It reads and writes its own files in the working directory: mac.cvs holds the next
' free address, otp.bin is the patched OTP image, and otp.log, cisdump.log and the CSV logs hold
' results. The click handler takes the next address, advances mac.cvs, writes otp.bin, closes
' SerialPort1 so the script can run, then reopens it and reads the MAC, serial number and product
' back from the module. runWL is a separate pass/fail check that runs the same script and compares
' the cisdump.log output with the expected address. The raw-data, sendData and start handlers
' share the hostif setting and the atcmdset value, which is set by the first query and reused
' afterwards.
Imports System.Text
Imports System.IO
Imports System.Drawing.Drawing2D
Imports cheetah_net
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 1 for a pass and 0 for a failure. It runs mac.bat for one unit, then decides the
    ''' result from otp.log (through displayLog), the script's exit code, and a search of
    ''' cisdump.log for the expected address bytes. It expects otp.log and otp.bin to exist. The
    ''' My.Computer read and delete calls throw when they are missing, and the Catch turns that into
    ''' 0.
    ''' </summary>
    Public Function runWL(ByRef port As String, ByRef m As String, ByRef dbg As String, ByRef unit As Integer, ByRef type As String) As Integer
        Dim exitcode As Integer = 0
        Dim moduleType As Integer = 1

        ' The result defaults to pass, and each failure path below sets it to 0.
        runWL = 1

        Try
            Dim proc As New System.Diagnostics.Process
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            ' A relative path, so mac.bat is looked up from the process working directory.
            proc.StartInfo.FileName = ".\mac.bat"

            ' Run script to program mac
            If type = "43340B0" Or type = "43341B0" Then
                ' Substring(3) removes the "COM" prefix, so "COM7" becomes "7". For these two type
                ' strings the type argument is left off and the line ends with a trailing space.
                proc.StartInfo.Arguments = port.Substring(3) & " " & m _
                    & " " & dbg & " "
            Else
                proc.StartInfo.Arguments = port.Substring(3) & " " & m _
                    & " " & dbg & " " & type
            End If
            proc.Start()

            ' Waits at most 40 seconds. HasExited then separates a finished run from a hung one.
            proc.WaitForExit(40000)

            If proc.HasExited Then
                ' On this path otp.bin is deleted here before returning, because the delete at the
                ' end of the Try is skipped.
                If displayLog(m) = 0 Then
                    printError("[PRGMMAC] Unit " & unit & " - Programming MAC address failed!" & vbCrLf)
                    displayText(vbCrLf)
                    runWL = 0
                    My.Computer.FileSystem.DeleteFile("otp.bin")
                    Exit Function
                Else
                    ' Only exit code 1 is treated as a script failure. Other nonzero codes fall
                    ' through to the cisdump.log check.
                    exitcode = proc.ExitCode
                    If exitcode = 1 Then
                        printError("[PRGMMAC] Unit " & unit & " - Programming MAC address failed!" & vbCrLf)
                        displayText(vbCrLf)
                        runWL = 0
                    End If
                End If

                ' cisdump.log is the script's dump of the device data, and it is searched for the
                ' prefix followed by the MAC bytes.
                If My.Computer.FileSystem.FileExists("cisdump.log") Then
                    Dim s As String = My.Computer.FileSystem.ReadAllText("cisdump.log")
                    Dim testString1 As String = Nothing
                    Dim testString2 As String = Nothing
                    Dim z As Integer = 0

                    If moduleType = 0 Then
                        If mtype = "43362A2" Then
                            testString1 = "0xc4 0x7f 0x51 " & vbCrLf & "Byte  16: 0x" _
                            & m.Substring(9, 2).ToLower _
                            & " 0x" & m.Substring(12, 2).ToLower _
                            & " 0x" & m.Substring(15, 2).ToLower
                        ElseIf mtype = "43341B0" Then
                            testString1 = "0xc4 0x7f 0x51 " & vbCrLf & "Byte  24: 0x" _
                            & m.Substring(9, 2).ToLower _
                            & " 0x" & m.Substring(12, 2).ToLower _
                            & " 0x" & m.Substring(15, 2).ToLower
                        ElseIf mtype = "43340B0" Then
                            testString1 = "0xc4 0x7f 0x51 " & vbCrLf & "Byte  24: 0x" _
                            & m.Substring(9, 2).ToLower _
                            & " 0x" & m.Substring(12, 2).ToLower _
                            & " 0x" & m.Substring(15, 2).ToLower
                        Else
                            displayText("***** No module type defined *****" & vbCrLf & "> ")
                            runWL = 0
                        End If
                    Else
                        ' m uses colon-separated pairs, so for "C4:7F:51:12:34:56" the indexes 9,
                        ' 12 and 15 give "12", "34" and "56". The result is "0xc4 0x7f 0x51 0x12
                        ' 0x34 0x56", which is 29 characters.
                        testString1 = "0xc4 0x7f 0x51 0x" _
                        & m.Substring(9, 2).ToLower _
                        & " 0x" & m.Substring(12, 2).ToLower _
                        & " 0x" & m.Substring(15, 2).ToLower
                    End If

                    'Remove all non address data
                    Do While z >= 0
                        ' Every "0x" token is copied as five characters ("0xNN ") and the text up
                        ' to its end is removed. The result is one continuous token string with
                        ' line breaks and labels stripped out. The loop ends when IndexOf returns
                        ' -1.
                        z = s.IndexOf("0x")
                        If z > -1 Then
                            testString2 = testString2 & s.Substring(z, 5)
                            s = s.Remove(0, z + 5)
                        End If
                    Loop

                    'Copy filtered data into s
                    s = testString2

                    displayText("[PRGMMAC] Test string:   " & testString1 & vbCrLf)

                    ' The match has to fall on six consecutive tokens in the filtered string, even
                    ' if the dump split them across lines.
                    If s.IndexOf(testString1) > -1 Then
                        z = s.IndexOf(testString1)
                        ' Dividing by 5 gives the token position, so z = 40 reports 8.
                        ' Substring(z, 30) shows six whole five-character tokens.
                        displayText("[PRGMMAC] MAC found(" & z / 5 & "): " & s.Substring(z, 30) & vbCrLf)
                        displayText("[PRGMMAC] Unit " & unit & " - Programming MAC address Passed!" & vbCrLf)
                        runWL = 1
                    Else
                        ' If there is no exact match, the last occurrence of the prefix is shown
                        ' so the wrong address can be seen. The result is still a failure.
                        z = s.LastIndexOf("0xc4 0x7f 0x51 ")
                        If z > -1 Then
                            displayText("[PRGMMAC] MAC found(" & z / 5 & "): " & s.Substring(z, 30) & vbCrLf)
                        End If
                        printError("[PRGMMAC] Unit " & unit & " - Programming MAC address failed!" & vbCrLf)
                        runWL = 0
                    End If
                Else
                    printError("[PRGMMAC] Unit " & unit & " - Programming MAC address failed!" & vbCrLf)
                    runWL = 0
                End If
            Else
                printError("[PRGMMAC] Unit " & unit & " - Process didn't exit, possible MAC address failure!" & vbCrLf)
                runWL = 0
                ' The hung script is killed so that it does not hold the COM port or the files.
                proc.Kill()
            End If

            ' Deleting otp.bin means that a stale image is never reused by a later run.
            My.Computer.FileSystem.DeleteFile("otp.bin")

        Catch ex As Exception
            runWL = 0
        End Try

    End Function

    ''' <summary>
    ''' Echoes otp.log to the display and returns 1, or 0 if the log mentions a failure. The mac
    ''' argument is not read.
    ''' </summary>
    Public Function displayLog(ByRef mac As String)
        Dim s As String = My.Computer.FileSystem.ReadAllText("otp.log")
        displayText(vbCrLf & s & vbCrLf)
        displayLog = 1
        ' The test is case-sensitive, so only "fail" and "FAIL" are matched, and "Fail" passes.
        If s.Contains("fail") Or s.Contains("FAIL") Then displayLog = 0
    End Function

    ''' <summary>
    ''' Returns True when the file exists but cannot be opened with an exclusive read/write lock.
    ''' Any exception, including access denied, counts as in use. A missing file returns False.
    ''' </summary>
    Public Function FileInUse(ByVal sfile As String) As Boolean
        Dim inUse As Boolean = False
        If System.IO.File.Exists(sfile) Then
            Dim fileNum As Short
            Try
                fileNum = CShort(FreeFile())
                FileOpen(fileNum, sfile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(fileNum)
            Catch ex As Exception
                inUse = True
            End Try
        End If
        Return inUse
    End Function

    Public Sub updateTestLog(ByRef mac As String, ByRef sn As String, ByRef product As String, ByRef fw As String, ByRef rssi As String, ByRef mac_pf As String, ByRef flash_pf As String, ByRef test_pf As String, ByRef scrn_pf As String)
        Dim txtWriter As System.IO.StreamWriter
        ' One file per day, for example testlog_20240131.csv for that date, so rows are grouped by
        ' the local date.
        Dim logFile As String = "testlog_" & Format(Now, "yyyyMMdd") & ".csv"
        Dim startTime As Double
        Dim newFile As Boolean = False

        ' Existence is checked before waiting. The header is written only when this call creates
        ' the file.
        If Not My.Computer.FileSystem.FileExists(logFile) Then newFile = True

        startTime = GetTickCount()
        ' Polls in a tight loop until the lock clears, and gives up after 30000 ticks of
        ' GetTickCount. In that case the row is not written and an error is shown through Form10.
        While FileInUse(logFile)
            If GetTickCount() - startTime > 30000 Then
                Form10.printError(logFile & " locked!")
                Exit Sub
            End If
        End While

        txtWriter = My.Computer.FileSystem.OpenTextFileWriter(logFile, True)
        If newFile Then
            txtWriter.WriteLine("Serial Number,MAC Address,RSSI,Product,Firmware,Program MAC,Flashing,Test,Reserved")
        End If
        ' The columns follow the header order (serial number first), not the parameter order.
        ' Values are written without quoting.
        txtWriter.WriteLine(sn & "," & mac & "," & rssi & "," & product & "," & fw & "," & mac_pf & "," & flash_pf & "," & test_pf & "," & scrn_pf)
        txtWriter.Close()
    End Sub

    ''' <summary>
    ''' Takes the current address from mac.cvs, saves the next one, optionally flashes a chosen
    ''' file, patches and writes otp.bin, and runs mac.bat. It then reads the MAC back over the
    ''' reopened port and compares it. If it matches, the serial number and product are appended to
    ''' mac_used.cvs, and an optional RSSI test follows.
    ''' </summary>
    Private Sub ProgramMACAddressToolStripMenuItem_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ProgramMACAddressToolStripMenuItem.Click

        Dim macTbl(2) As String
        Dim txtParser As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim txtWriter As System.IO.StreamWriter
        Dim macn As Long
        Dim macb As Long
        Dim macc As Long
        Dim mactmp As Long
        Dim mact As String
        Dim mact_f As String
        Dim exitcode As Integer
        Dim moduleType As String
        Dim nextMac As String
        Dim macField() As String = Nothing

        Dim data(256) As Byte
        Dim s As String = ""

        Dim d As Boolean = False

        ' Each host interface must be ready before starting. A hostif value other than these three
        ' is not checked.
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

        If hostif = "SPI" Then
            If spiMaster = 0 Then
                MsgBox("No SPI Master found!", MsgBoxStyle.Critical, "SPI")
                Exit Sub
            End If
        End If

        displayText("[PRGMMAC] started" & vbCrLf & "> ")

        ' Every row overwrites macTbl from index 0, so after the loop macTbl holds the fields of
        ' the last row. Field 0 is the current address and field 1 is carried over unchanged.
        txtParser = New Microsoft.VisualBasic.FileIO.TextFieldParser("mac.cvs")
        txtParser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
        txtParser.SetDelimiters(",")
        While Not txtParser.EndOfData
            macField = txtParser.ReadFields()
            Dim macStrg As String
            Dim i As Integer = 0
            For Each macStrg In macField
                macTbl(i) = macStrg
                i = i + 1
            Next
        End While

        txtParser.Close()

        ' For "C4:7F:51:12:34:56" (17 characters), offsets 15, 12 and 9 give macn = &H56, macb =
        ' &H34 and macc = &H12.
        macn = Convert.ToInt32(macTbl(0).Substring(macTbl(0).Length - 2, 2), 16)
        macb = Convert.ToInt32(macTbl(0).Substring(macTbl(0).Length - 5, 2), 16)
        macc = Convert.ToInt32(macTbl(0).Substring(macTbl(0).Length - 8, 2), 16)

        ' The low three bytes as one 24-bit number plus one. Here that is &H123457 = 1193047. A
        ' carry crosses bytes, so 12:34:FF becomes 12:35:00.
        mactmp = macc * 65536 + macb * 256 + macn + 1
        mact = "C4:7F:51:" & Microsoft.VisualBasic.Right("0" & Hex(macc), 2) & ":" & Microsoft.VisualBasic.Right("0" & Hex(macb), 2) & ":" & Microsoft.VisualBasic.Right("0" & Hex(macn), 2)

        displayText(vbCrLf & "Programming MAC address " & mact & " in OTP" & vbCrLf)

        ' Pads to six hex digits so that nextMac always has three pairs. For example &H1234
        ' becomes "001234".
        mact_f = Microsoft.VisualBasic.Right("00000" & Hex(mactmp), 6)
        nextMac = "C4:7F:51:" & mact_f.Substring(0, 2) & ":" & mact_f.Substring(2, 2) & ":" & mact_f.Substring(4, 2)

        ' 16777216 is 2^24 addresses, and 15938355 is 95% of that, which matches the warning about
        ' 5% remaining.
        If mactmp > 15938355 And mactmp < 16777216 Then
            displayText("***** Warning less than 5% of MAC addresses left! *****" & vbCrLf & "> ")
        End If

        ' Past FF:FF:FF there is no address to hand out. The handler stops before mac.cvs is
        ' rewritten.
        If mactmp > 16777215 Then
            displayText("***** No MAC addresses left! *****" & vbCrLf & "> ")
            Exit Sub
        End If

        ' mac.cvs is advanced before programming. Cancelling the dialog or a later failure still
        ' uses up the current address.
        txtWriter = My.Computer.FileSystem.OpenTextFileWriter("mac.cvs", False)
        txtWriter.WriteLine(nextMac & "," & macTbl(1))
        txtWriter.Close()

        Using ofdAPK As New OpenFileDialog
            ofdAPK.Filter = "All Files(*.*)|*.*"
            ' Cancel jumps to the end of the Sub. The OTP programming and logging are skipped, but
            ' mac.cvs has already been advanced.
            If ofdAPK.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                GoTo skipreprogram
            End If
            flashSTM32("", ofdAPK.FileName, detectSTM32("", ""))
        End Using

        Dim rdata(256) As Byte
        Dim pt As Integer

        ' The module type is set to "43341", so the 43341 template with the address at byte offset
        ' 21 is always used.
        moduleType = "43341"
        Select Case moduleType
            Case "43362"
                rdata = My.Computer.FileSystem.ReadAllBytes("ISM43362_OTP_C47F51XXXXXX.bin")
                pt = 13
            Case "43341"
                rdata = My.Computer.FileSystem.ReadAllBytes("ISM43341_OTP_C47F51XXXXXX.bin")
                pt = 21
            Case Else
                displayText("***** No module type defined *****" & vbCrLf & "> ")
                Exit Sub
        End Select

        ' Overwrites six bytes of the template with the fixed prefix and the three address bytes.
        ' Each byte is 0 to 255 because it came from two hex digits.
        rdata(pt) = &HC4
        rdata(pt + 1) = &H7F
        rdata(pt + 2) = &H51
        rdata(pt + 3) = macc
        rdata(pt + 4) = macb
        rdata(pt + 5) = macn

        ' The patched image is written to otp.bin, replacing any existing file, for mac.bat to
        ' use.
        My.Computer.FileSystem.WriteAllBytes("otp.bin", rdata, False)

        ' Frees the port before the script, which receives its number, runs. It is reopened
        ' afterwards.
        If SerialPort1.IsOpen Then
            SerialPort1.DiscardInBuffer()
            SerialPort1.Close()
        End If

        exitcode = 0

        Try
            Dim proc As New System.Diagnostics.Process

            ' Run script to program mac
            proc.StartInfo.FileName = ".\mac.bat"
            ' This call passes only the port number and the formatted address, with no debug or
            ' type argument.
            proc.StartInfo.Arguments = comPort.Substring(3) & " " & mact
            proc.Start()
            proc.WaitForExit(30000)

            If proc.HasExited Then
                exitcode = proc.ExitCode
                ' If the script fails, the port is reopened and an empty command is sent before
                ' returning, so the session is usable again.
                If exitcode = 1 Then
                    displayText("Programming MAC address failed!" & vbCrLf)
                    openSP(comPort, CInt(baudrate), Form3.ComboBox3.SelectedIndex,
                        Form3.ComboBox4.SelectedItem, Form3.ComboBox5.SelectedItem)
                    sendCMD("")
                    Exit Sub
                End If
            Else
                displayText("Process did not exit!" & vbCrLf)
                proc.Kill()
            End If
        Catch ex As Exception
        End Try

        ' Also reached after a timeout or a swallowed exception, so the port is reopened in those
        ' cases too.
        openSP(comPort, CInt(baudrate), Form3.ComboBox3.SelectedIndex,
                               Form3.ComboBox4.SelectedItem, Form3.ComboBox5.SelectedItem)

        UpdateToolStripMenuItem.PerformClick()

        If d = True Then displayText("[PRGMMAC] Getting module MAC" & vbCrLf & "> ")
        rcvDataBlocking("Z5", data)
        ' The reply bytes are decoded with code page 437. Substring(2, 17) skips the first two
        ' characters and takes one "XX:XX:XX:XX:XX:XX" address.
        s = System.Text.Encoding.GetEncoding(437).GetChars(data)
        s = s.Substring(2, 17)
        ' Compares with the address read from mac.cvs, so the string case must match what the
        ' module returns.
        If macTbl(0) = s Then
            displayText("[PRGMMAC] MAC = " & s & vbCrLf & "> ")
        Else
            displayText("[PRGMMAC] FAILED, Expected: " & mact & " Got: " & s & vbCrLf & "> ")
            Exit Sub
        End If

        Dim mdtct As String
        Dim sn As String

        displayText("[PRGMMAC] Recording module serial number and product name" & vbCrLf & "> ")

        If d = True Then displayText("[PRGMMAC] Getting module serial number" & vbCrLf & "> ")
        rcvDataBlocking("ZS", data)
        sn = System.Text.Encoding.GetEncoding(437).GetChars(data)
        ' Skips the first two characters of the "ZS" reply and keeps the next 26 as the serial
        ' number.
        sn = sn.Substring(2, 26)
        displayText("[PRGMMAC] Serial Number: " & sn & vbCrLf)

        If d = True Then displayText("[PRGMMAC] Getting module product name" & vbCrLf & "> ")
        rcvDataBlocking("I?", data)
        mdtct = System.Text.Encoding.GetEncoding(437).GetChars(data)
        ' Uses the first strToken field of the "I?" reply with its first two characters removed.
        mdtct = strToken(mdtct, ",", 1).Substring(2)
        displayText("[PRGMMAC] Product: " & mdtct & vbCrLf)

        ' Appends one row per successful verification, so mac_used.cvs records which module
        ' received each address.
        txtWriter = My.Computer.FileSystem.OpenTextFileWriter("mac_used.cvs", True)
        txtWriter.WriteLine(macTbl(0) & "," & sn & "," & mdtct)
        txtWriter.Close()

        displayText("[PRGMMAC] Complete" & vbCrLf & "> ")

        ' The optional test runs Join, reads the revision and RSSI, and then Leave, which is
        ' clicked on both outcomes.
        If MsgBox("Do you wish to test module?", vbYesNo) = MsgBoxResult.Yes Then
            JoinToolStripMenuItem1.PerformClick()
            rcvDataBlocking("I?", data)
            Dim mdtcr As String
            mdtcr = System.Text.Encoding.GetEncoding(437).GetChars(data)
            mdtcr = strToken(mdtcr, ",", 2)
            displayText("[TESTING] Revision = " & mdtcr & vbCrLf)

            Dim r As String
            rcvDataBlocking("CR", data)
            r = System.Text.Encoding.GetEncoding(437).GetChars(data)
            displayText("[TESTING] RSSI = " & r.Substring(2, 3) & vbCrLf)
            ' RSSI is read as a three-character signed number. "-55" passes, and "-72" is below
            ' -60 and fails.
            If Convert.ToInt32(r.Substring(2, 3)) < -60 Then
                LeaveToolStripMenuItem.PerformClick()
                displayText("[TESTING] FAILED" & vbCrLf & "> ")
                Exit Sub
            Else
                LeaveToolStripMenuItem.PerformClick()
                displayText("[TESTING] PASSED" & vbCrLf & "> ")
            End If
        End If

        ' Reached only after a verified address and a passed or skipped test. Failures exit before
        ' this line.
        TimeStampToolStripMenuItem.PerformClick()

skipreprogram:

    End Sub

    ''' <summary>
    ''' Asks the user for hex bytes, removes separators, checks the length, and sends the bytes with
    ''' the write command of the detected AT command set.
    ''' </summary>
    Private Sub SendRawDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendRawDataToolStripMenuItem.Click
        Dim sd As String = ""
        Dim data(256) As Byte
        Dim cmd As String = ""
        Dim d As Boolean = False
        Dim msgtext As String = ""
        rtr = False

        ' -1 means the command set is not yet known. The product string is queried once and the
        ' answer is kept in atcmdset for later calls.
        If atcmdset = -1 Then
            displayText("Checking product AT Command Set..." & vbCrLf)
            Dim retProd As String
            rcvDataBlocking("I?", data)
            displayText(System.Text.Encoding.ASCII.GetString(data) & vbCrLf)
            retProd = strToken(System.Text.Encoding.ASCII.GetString(data), ",", 2)
            If retProd.Contains(".SE") Then
                displayText("Custom AT Command Set found" & vbCrLf)
                atcmdset = 2
            Else
                displayText("Standard AT Command Set found" & vbCrLf)
                atcmdset = 1
            End If
        End If

        ' With any atcmdset value other than 1 or 2, cmd stays empty.
        Select Case atcmdset
            Case 1
                cmd = "PW"
            Case 2
                cmd = "OW"
        End Select

        msgtext = msgtext & "Enter Raw Data Packet" & vbCrLf
        msgtext = msgtext & "Note: Ethernet payload must be 4 byte aligned" & vbCrLf
        msgtext = msgtext & "Examples:" & vbCrLf
        msgtext = msgtext & "00 00 00 00" & vbCrLf
        msgtext = msgtext & "0x00, 0x00 " & vbCrLf
        msgtext = msgtext & "{0x00, 0x00}; No CR or LF, Tabs OK" & vbCrLf

        sd = InputBox(msgtext, "Send Raw Data", "")

        If sd = "" Then Exit Sub

        If d = True Then displayText("Org: " + sd + vbCrLf)
        If d = True Then displayText("Len: " + CStr(sd.Length) + vbCrLf)

        ' Removes the formatting shown in the prompt, so "{0x01, 0x02};" becomes "0102".
        sd = sd.Replace(" ", "")
        sd = sd.Replace("0x", "")
        sd = sd.Replace(",", "")
        sd = sd.Replace("{", "")
        sd = sd.Replace("}", "")
        sd = sd.Replace(";", "")
        sd = sd.Replace(vbTab, "")

        If d = True Then displayText("Rep: " + sd + vbCrLf)
        If d = True Then displayText("Len: " + CStr(sd.Length) + vbCrLf)

        ' The byte count minus a 14-byte Ethernet header must be a multiple of 4. 36 hex digits
        ' (18 bytes) gives 4 and passes, and 17 bytes gives 3 and fails. An odd digit count leaves
        ' a .5 remainder and is rejected, so ab below always gets a whole size.
        If ((sd.Length / 2) - 14) Mod 4 <> 0 Then
            MsgBox("Ethernet payload must be 4 byte aligned", vbCritical, "Send Raw Data Packet")
            Exit Sub
        End If

        Dim ab(sd.Length / 2 - 1) As Byte
        Dim p As Integer = 0

        For i = 1 To sd.Length Step 2
            Try
                ' Two hex digits always fit in a byte. A non-hex pair stops the handler before
                ' anything is sent.
                ab(p) = Convert.ToInt32(Mid(sd, i, 2), 16)
            Catch ex As FormatException
                MsgBox("Raw data must be hex digit pairs", vbCritical, "Send Raw Data Packet")
                Exit Sub
            End Try
            p = p + 1
        Next

        ' Appends the byte count, for example "PW=18".
        cmd = cmd & "=" & ab.Length

        sendDataBytesBlocking(cmd, ab, cmdTimeout)
    End Sub

    ''' <summary>
    ''' Sends a CR-terminated command followed by a binary payload, either over the serial port or
    ''' as HID reports. rtr is set to True before anything is sent.
    ''' </summary>
    Public Sub sendData(ByRef cmd As String, ByRef data() As Byte)

        rtr = True
        cmd = cmd & vbCr
        If hostif = "UART" Then
            ' Counts characters as bytes, which is correct for the one-byte-per-character ASCII
            ' encoding.
            SerialPort1.Write(System.Text.Encoding.ASCII.GetBytes(cmd), 0, cmd.Length)

            SerialPort1.Write(data, 0, data.Length)
        ElseIf hostif = "HID" Then
            Dim cmdbuf As Byte()
            Dim ibuf As Byte() = Nothing
            Dim obuf As Byte() = Nothing
            Dim buf As String
            Dim dl As Integer
            Dim e As Boolean = False
            Dim msgtext As String = ""

            buf = ""
            msgtext = ""

            Array.Resize(ibuf, ATCMDINSZ)
            Array.Resize(obuf, ATCMDOUTSZ)

            If myDeviceDetected Then

                buf = cmd

                If debugEcho Then displayText(buf)

                Array.Clear(ibuf, 0, ATCMDINSZ)
                cmdbuf = System.Text.Encoding.ASCII.GetBytes(buf)
                ' Byte 0 of each report is the report type, so the command has to fit in ATCMDINSZ
                ' - 1 bytes after it.
                ibuf(0) = ATCMDIN
                Array.Copy(cmdbuf, 0, ibuf, 1, buf.Length)
                e = writeData(ibuf, 0, ibuf.Length)

                ' The payload is split into ATDATAINSZ - 1 byte chunks, each sent after an
                ' ATDATAIN byte. If ATDATAINSZ were 64, 100 bytes would go as 63 and then 37.
                For i = 0 To data.Length - 1 Step ATDATAINSZ - 1
                    Array.Clear(ibuf, 0, ATDATAINSZ)
                    ibuf(0) = ATDATAIN
                    dl = ATDATAINSZ - 1
                    ' Shortens the last chunk so that Array.Copy does not read past the end of
                    ' data.
                    If dl > data.Length - i Then dl = data.Length - i
                    Array.Copy(data, i, ibuf, 1, dl)
                    e = writeData(ibuf, 0, ibuf.Length)
                Next

                If debugEcho Then
                    If debugData Then
                        displayText(vbCrLf)
                        ' When echo and data debugging are both on, the payload is shown as
                        ' two-digit hex bytes.
                        For i = 0 To data.Length - 1
                            msgtext = msgtext + Convert.ToString(data(i), 16).PadLeft(2, "0") + " "
                        Next
                        msgtext = msgtext + vbCrLf
                        displayText(msgtext)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the AT command set if it is still unknown, then starts the Rx and Tx workers at the
    ''' same time.
    ''' </summary>
    Private Sub StartToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem2.Click
        Dim tRx As New System.ComponentModel.BackgroundWorker()
        Dim tTx As New System.ComponentModel.BackgroundWorker()
        Dim data(2048) As Byte

        ' The combo index is stored as a one-based string, so index 0 becomes "1".
        mode = CType(ToolStripComboBox2.SelectedIndex + 1, String)

        If atcmdset = -1 Then
            displayText("Checking product AT Command Set..." & vbCrLf)
            Dim retProd As String
            rcvDataBlocking("I?", data)
            displayText(System.Text.Encoding.ASCII.GetString(data) & vbCrLf)
            retProd = strToken(System.Text.Encoding.ASCII.GetString(data), ",", 2)
            If retProd.Contains(".SE") Then
                displayText("Custom AT Command Set found" & vbCrLf)
                atcmdset = 2
            Else
                displayText("Standard AT Command Set found" & vbCrLf)
                atcmdset = 1
            End If
        End If

        ' mode and atcmdset are both set before either worker starts.
        tRx.WorkerSupportsCancellation = True
        AddHandler tRx.DoWork, AddressOf Rx
        tRx.RunWorkerAsync()

        tTx.WorkerSupportsCancellation = True
        AddHandler tTx.DoWork, AddressOf Tx
        tTx.RunWorkerAsync()
    End Sub

End Class
