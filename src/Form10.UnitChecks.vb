' Runs the per-unit checks for a four-unit test station and the form controls that configure them.
' Buttons refill the serial port and JTAG config lists, flip option flags and print the log.
' verifyUnit and testUnit each drive one module through Form1's blocking send and receive helpers,
' then write 0 (fail) or 1 (pass) into the shared per-unit result arrays. testUnit needs join to
' succeed before its other checks run. Both check methods take the expected revision from the
' firmware file name in TextBox2, and several steps raise Form1.rcvTimeout for one exchange and
' then restore it.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading
Partial Public Class Form10
    Inherits System.Windows.Forms.Form


    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

    ''' <summary>
    ''' Added after most console messages so the log ends with a fresh input marker.
    ''' </summary>
    Public prompt As String = vbCrLf & "> "
    ''' <summary>
    ''' Used as the wait time whenever the code waits for the module's reset output after sending
    ''' ZR.
    ''' </summary>
    Public reset_timeout As Integer
    ''' <summary>
    ''' Arrays indexed by zero-based unit number (messages print unit + 1), four units each.
    ''' </summary>
    Public flash_results(3), mac_results(3), test_results(3), scrn_results(3) As Integer
    ''' <summary>
    ''' Holds the text still left to print. PrtDocument_PrintPage shortens it page by page, so
    ''' Button13 must reload it before each print job.
    ''' </summary>
    Public StringToPrint As String

    ''' <summary>
    ''' Rescans the serial ports into ComboBox1-4 and keeps each box's current selection. The
    ''' selections are saved first because clearing the lists drops them.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim names As String()
        Dim lastIndex As Integer
        Dim temp(3) As String
        temp(0) = ComboBox1.SelectedItem
        temp(1) = ComboBox2.SelectedItem
        temp(2) = ComboBox3.SelectedItem
        temp(3) = ComboBox4.SelectedItem
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ' A blank first entry lets the user pick "no port" for a unit.
        ComboBox1.Items.Add("    ")
        ComboBox2.Items.Add("    ")
        ComboBox3.Items.Add("    ")
        ComboBox4.Items.Add("    ")
        names = IO.Ports.SerialPort.GetPortNames()
        ' With no ports, GetPortNames returns an empty array, GetUpperBound(0) is -1, and the loop
        ' adds nothing beyond the blank entry.
        lastIndex = names.GetUpperBound(0)
        For n As Integer = 0 To lastIndex Step 1
            ComboBox1.Items.Add(names(n))
            ComboBox2.Items.Add(names(n))
            ComboBox3.Items.Add(names(n))
            ComboBox4.Items.Add(names(n))
        Next
        ComboBox1.SelectedItem = temp(0)
        ComboBox2.SelectedItem = temp(1)
        ComboBox3.SelectedItem = temp(2)
        ComboBox4.SelectedItem = temp(3)
    End Sub

    ''' <summary>
    ''' Lists every config file matching BC*.cfg anywhere under download\Tools\OpenOCD, showing the
    ''' bare names in ComboBox5-8.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim contents() As String
        Dim parentDir As Integer = 3
        Dim files(7) As String
        Dim temp As String = ""
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox5.Items.Add("    ")
        ComboBox6.Items.Add("    ")
        ComboBox7.Items.Add("    ")
        ComboBox8.Items.Add("    ")
        Dim dir As String = "."

        ' only allow JTAG config files to be viewed
        For Each foundfile As String In My.Computer.FileSystem.GetFiles(dir & "\download\Tools\OpenOCD\", FileIO.SearchOption.SearchAllSubDirectories, "BC*.cfg")
            Dim tempName As String = foundfile
            ' Example: ".\download\Tools\OpenOCD\sub\BCboard.cfg" becomes "BCboard.cfg" here, and
            ' the next line drops the four-character ".cfg" to leave "BCboard".
            tempName = tempName.Substring(tempName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
            tempName = tempName.Substring(0, tempName.Length - 4)
            ComboBox5.Items.Add(tempName)
            ComboBox6.Items.Add(tempName)
            ComboBox7.Items.Add(tempName)
            ComboBox8.Items.Add(tempName)
        Next
    End Sub

    ''' <summary>
    ''' Each click flips flash between 0 and 1. The button turns light gray when flash becomes 1 and
    ''' green when it becomes 0.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        If flash = 0 Then
            Button12.BackColor = Color.LightGray
            flash = 1
        Else
            Button12.BackColor = Color.Green
            flash = 0
        End If
    End Sub

    ''' <summary>
    ''' Flips fmfg with the opposite colour mapping: green when fmfg becomes 1 and light gray when
    ''' it becomes 0.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        If fmfg = 0 Then
            Button15.BackColor = Color.Green
            fmfg = 1
        Else
            Button15.BackColor = Color.LightGray
            fmfg = 0
        End If
    End Sub

    ''' <summary>
    ''' Works like Button10 for ComboBox14 down to ComboBox11, but restores each selection from the
    ''' saved WLPORT0-3 settings (WLPORT0 goes to ComboBox14) instead of from the current choice.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim names As String()
        Dim lastIndex As Integer
        Dim temp(3) As String
        temp(0) = My.Settings.WLPORT0
        temp(1) = My.Settings.WLPORT1
        temp(2) = My.Settings.WLPORT2
        temp(3) = My.Settings.WLPORT3
        ComboBox14.Items.Clear()
        ComboBox13.Items.Clear()
        ComboBox12.Items.Clear()
        ComboBox11.Items.Clear()
        ComboBox14.Items.Add("    ")
        ComboBox13.Items.Add("    ")
        ComboBox12.Items.Add("    ")
        ComboBox11.Items.Add("    ")
        names = IO.Ports.SerialPort.GetPortNames()
        lastIndex = names.GetUpperBound(0)
        For n As Integer = 0 To lastIndex Step 1
            ComboBox14.Items.Add(names(n))
            ComboBox13.Items.Add(names(n))
            ComboBox12.Items.Add(names(n))
            ComboBox11.Items.Add(names(n))
        Next
        ComboBox14.SelectedItem = temp(0)
        ComboBox13.SelectedItem = temp(1)
        ComboBox12.SelectedItem = temp(2)
        ComboBox11.SelectedItem = temp(3)
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click 'Default
        ' Cancel leaves every option as it was; only OK applies the defaults below.
        If MsgBox("Do you wish to reset to defaults?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            CheckBox1.Checked = False
            CheckBox3.Checked = True
            CheckBox4.Checked = True
            CheckBox5.Checked = True
            CheckBox6.Checked = False
            ' This is the minimum RSSI that testUnit accepts. The control's range must include
            ' -60, or setting Value throws.
            NumericUpDown1.Value = -60
            ' The buttons toggle, so each starts from off (1) and its click turns it on, as in
            ' Load.
            mac = 1
            Button7.PerformClick()
            flash = 1
            Button12.PerformClick()
            test = 1
            Button8.PerformClick()

        End If
    End Sub

    ''' <summary>
    ''' Does nothing if Form1's port is already closed. Otherwise it discards unread input, closes
    ''' the port and blocks the calling thread for 200 ms.
    ''' </summary>
    Public Sub closeSerialPort()
        If Form1.SerialPort1.IsOpen Then
            Form1.SerialPort1.DiscardInBuffer()
            Form1.SerialPort1.Close()
            Thread.Sleep(200)
        End If

    End Sub

    ''' <summary>
    ''' Builds the OpenOCD argument string: jtag is used as given, proc gets ".cfg" and
    ''' "-flash-app.cfg" appended, and the write command erases and writes the binary at
    ''' flashAddress. Example: binFile "C:\fw\app.bin", proc "x", address "0x1000" yields ' -f
    ''' ./download/Tools/OpenOCD/&lt;jtag&gt; -f ./download/Tools/OpenOCD/x.cfg -f
    ''' ./download/Tools/OpenOCD/x-flash-app.cfg -c "flash write_image erase {C:/fw/app.bin} 0x1000
    ''' bin" -c shutdown'.
    ''' </summary>
    Public Function makeCommandLine(ByRef binFile As String, ByRef jtag As String, ByRef proc As String, ByRef flashAddress As String) As String
        ' Braces keep a path containing spaces as one word inside the quoted OpenOCD command.
        Dim escapedFilename As String = "{" & binFile & "}"
        Dim commandLine As String = ""
        commandLine = commandLine & " -f ./download/Tools/OpenOCD/" & jtag
        commandLine = commandLine & " -f ./download/Tools/OpenOCD/" & proc & ".cfg"
        commandLine = commandLine & " -f ./download/Tools/OpenOCD/" & proc & "-flash-app.cfg"
        commandLine = commandLine & " -c ""flash write_image erase " & escapedFilename.Replace("\", "/") & " " & flashAddress & " bin"""
        commandLine = commandLine & " -c shutdown"
        Return commandLine
    End Function

    ''' <summary>
    ''' Sends the network settings in order: C1 ssid, C2 password, C3 security, C4 dhcp, C6 address
    ''' only when dhcp is 0, then C0 to connect. Returns 0 only when C1 gets no reply; otherwise it
    ''' returns 1 once the C0 command finishes.
    ''' </summary>
    Public Function join()
        Dim data(500) As Byte, timeout As Integer, results As Object
        Dim resp, timeiwasted As String
        Dim time As Double
        timeout = 1000
        results = 0
        timeout = Form1.rcvTimeout
        ' Limits the C1 exchange to 1000 and then puts back whatever receive timeout Form1 had
        ' before.
        Form1.rcvTimeout = 1000
        Form1.rcvDataBlocking("C1=" & Form1.ssid, data)
        resp = System.Text.Encoding.GetEncoding(437).GetChars(data)
        Form1.rcvTimeout = timeout
        timeout = 1000

        ' Check for success
        If (Form1.hostif <> "SPI" AndAlso data(0) = 0) Then
            results = 0
            printError("[JOIN   ] Failed C1 command" & vbCrLf)
            Return results ' Not on the network
        End If

        Form1.sendCMDBlocking("C2=" & Form1.pass, timeout)
        Form1.sendCMDBlocking("C3=" & Form1.security, timeout)
        Form1.sendCMDBlocking("C4=" & Form1.dhcp, timeout)
        If Form1.dhcp = 0 Then Form1.sendCMDBlocking("C6=" & Form1.ipaddr, timeout)
        time = GetTickCount
        ' The connect command gets 30000 as its timeout, far longer than the 1000 used for each
        ' setting.
        Form1.sendCMDBlocking("C0", 30000)
        results = 1
        ' Elapsed ticks divided by 1000; a start of 5000 and an end of 12500 prints "7.5sec".
        timeiwasted = (GetTickCount - time) / 1000
        printText("[JOIN   ] Time = " & timeiwasted & "sec" & prompt)

        Return results
    End Function

    ''' <summary>
    ''' Runs only when CheckBox5 is checked. With CheckBox3 also checked, it first sends ZC=0, Z3=0,
    ''' Z2 and ZR, then reads the MAC, serial number and product/revision, and compares the revision
    ''' with the selected firmware. Communication failures exit early with flash_results(unit) = 0,
    ''' while a MAC or revision mismatch sets 0 and carries on to the final reset.
    ''' </summary>
    Public Sub verifyUnit(ByRef unit As Integer)
        Dim data(4000) As Byte, timeout As Integer
        Dim resp, response, revision, product, mac, sn, firmware As String
        resp = ""
        timeout = 1000

        If CheckBox5.Checked Then
            If CheckBox3.Checked Then
                ' Reboot curent module incase it is running current firmware
                timeout = Form1.rcvTimeout
                Form1.rcvTimeout = 1000
                Form1.rcvDataBlocking("ZC=0", data)
                Form1.rcvTimeout = timeout
                timeout = 1000
                ' Start bootloader
                If data(0) = 0 Then
                    flash_results(unit) = 0
                    printError("[VERIFY ] Unit " & unit + 1 & " Failed to communicate with module!" & vbNewLine)
                    Exit Sub
                End If
                Form1.sendCMDBlocking("Z3=0", 1000)
                Form1.sendCMDBlocking("Z2", 5000)
                Form1.sendCMD("ZR")
                ' Waits up to reset_timeout for the text "2011-20" in the module's output after
                ' the reset. resp is cleared so the later wait starts empty.
                Form1.rcvBlocking("2011-20", 1, reset_timeout, resp)
                resp = ""
            End If

            ' Display MAC
            timeout = Form1.rcvTimeout
            ' The MAC read alone gets a 3000 timeout, and the earlier value is restored
            ' afterwards.
            Form1.rcvTimeout = 3000
            Form1.rcvDataBlocking("Z5", data)
            Form1.rcvTimeout = timeout
            timeout = 1000
            If data(0) > 0 Then
                mac = System.Text.Encoding.GetEncoding(437).GetChars(data)
                ' Seventeen characters is six two-digit hex pairs plus five colons. The string
                ' decoded from the 4001-byte buffer is 4001 characters long, so this fixed-length
                ' Substring cannot run past the end.
                mac = mac.Substring(0, 17)
                Form1.displayText("[VERIFY ] MAC address: " & mac & prompt)
            Else
                flash_results(unit) = 0
                printError("[VERIFY ] Unit " & unit + 1 & " Failed to communicate with module!" & vbNewLine)
                Exit Sub
            End If

            ' Only this one MAC prefix passes here, while testUnit also accepts a second prefix.
            If mac.Substring(0, 8) = "C4:7F:51" Then
            Else
                flash_results(unit) = 0
                printError("[VERIFY] Unit " & unit + 1 & " MAC FAILED" & vbNewLine)
            End If

            ' Display SN
            Form1.rcvDataBlocking("ZS", data)
            sn = System.Text.Encoding.GetEncoding(437).GetChars(data)
            sn = sn.Substring(0, 26)
            Form1.displayText("[VERIFY ] Serial Number: " & sn & prompt)

            ' Display Product and Revision
            Form1.rcvDataBlocking("I?", data)
            response = System.Text.Encoding.GetEncoding(437).GetChars(data)
            product = Form1.strToken(response, ",", 1)
            Form1.displayText("[VERIFY ] Product: " & product & prompt)
            revision = Form1.strToken(response, ",", 2)
            Form1.displayText("[VERIFY ] Revision = " & revision & prompt)

            ' VERIFY REVISION
            firmware = TextBox2.Text.Substring(TextBox2.Text.IndexOf("_C") + 1)
            firmware = firmware.Substring(0, firmware.Length - 4)
            If revision <> firmware Then
                flash_results(unit) = 0
                printError("[VERIFY ] Revision - Firmware does not match!" & vbNewLine & "                  Selected: " & firmware & " Module: " & _
                           revision & vbNewLine)
            End If
            If CheckBox3.Checked Then
                Form1.sendCMDBlocking("ZC=0", 1000)
                Form1.sendCMDBlocking("Z3=0", 1000)
                Form1.sendCMDBlocking("Z2", 5000)
            End If

            Form1.sendCMD("ZR")
            Form1.rcvBlocking("2011-20", 1, reset_timeout, resp)
        End If
    End Sub

    ''' <summary>
    ''' test_results(unit) starts at -1, any failed check sets it to 0, and a value still at -1
    ''' becomes 1 at the end. An empty firmware box or a failed join ends the test early as a
    ''' failure.
    ''' </summary>
    Public Sub testUnit(ByRef unit As Integer)
        Dim data(200) As Byte, revision, product, mac, sn, firmware As String
        Dim resp_int As Integer
        test_results(unit) = -1
        scrn_results(unit) = 0
        ' Check if Firmware has been selected
        Dim resp As String
        If TextBox2.Text = "" Then
            printError("Please select a Firmware to program." & vbNewLine)
            printText("[FLASH  ] Complete" & prompt)
            test_results(unit) = 0
            Return
        End If

        If join() = 0 Then
            test_results(unit) = 0
            Return
        End If

        ' Check RSSI
        resp = Nothing
        Form1.rcvDataBlocking("CR", data)
        resp = System.Text.Encoding.GetEncoding(437).GetChars(data)
        Try
            ' Parses the text before the first carriage return, so "-55" followed by CR LF gives
            ' -55. If there is no carriage return, IndexOf gives -1 and Substring throws; the
            ' Catch then fails the unit and ends the test.
            resp_int = Convert.ToInt32(resp.Substring(0, resp.IndexOf(vbCr)))
            Form1.displayText("[TEST   ] RSSI = " & resp_int.ToString & prompt)
            ' With the threshold at -60, a reading of -55 passes and -70 fails. A reading of
            ' exactly 0 always fails.
            If resp_int < NumericUpDown1.Value Or resp_int = 0 Then
                test_results(unit) = 0
                printError("[TEST   ] Unit " & unit + 1 & " - RSSI FAILED, " & resp_int & " < " & NumericUpDown1.Value & vbNewLine)
            End If
        Catch expection As Exception
            test_results(unit) = 0
            printError("[TEST   ] Unit " & unit + 1 & " Failed to responsed!" & vbNewLine)
            Exit Sub
        End Try

        If Me.CheckBox4.Checked Then
            ' Check Gateway
            Form1.rcvDataBlocking("C?", data)
            Dim resp2 As String = System.Text.Encoding.GetEncoding(437).GetChars(data)
            ' The eighth comma-separated field of the C? reply is used as the gateway address. T1
            ' sets it as the ping target, and T0 runs the ping under a 2000 timeout.
            Dim ip As String = Form1.strToken(resp2, ",", 8)
            printText("[TEST   ] Gateway:  " & ip & prompt)

            ' Ping Gateway IP
            Form1.sendCMDBlocking("T1=" & ip, 1000)
            ' push and pop save and restore Form1's receive timeout around the ping.
            push(Form1.rcvTimeout)
            Form1.rcvTimeout = 2000
            Form1.rcvDataBlocking("T0", data)
            Form1.rcvTimeout = pop()
            Dim resp3 As String = System.Text.Encoding.GetEncoding(437).GetChars(data)
            If resp3.Contains("Timeout") Then
                test_results(unit) = 0
                printError("[TEST   ] Unit " & unit + 1 & " - PING FAILED" & vbNewLine)
            Else
                printText("[TEST   ] Ping: " & resp3 & prompt)
            End If
        End If

        ' Check MAC
        Form1.sendCMDBlocking("CD", 1000)
        Form1.rcvDataBlocking("Z5", data)
        mac = System.Text.Encoding.GetEncoding(437).GetChars(data)
        ' Leading CR and LF characters are removed before the 17-character MAC is taken. Either of
        ' the two prefixes passes, and anything else fails the unit.
        mac = mac.TrimStart(vbCr, vbLf).Substring(0, 17)
        Form1.displayText("[TEST   ] MAC: " & mac & prompt)
        If mac.Substring(0, 8) = "C4:7F:51" Then
        ElseIf mac.TrimStart(vbLf).Substring(0, 8) = "B0:38:29" Then
        Else
            test_results(unit) = 0
            printError("[TEST   ] Unit " & unit + 1 & " - MAC FAILED" & vbNewLine)
        End If

        ' Check SN
        Form1.rcvDataBlocking("ZS", data)
        sn = System.Text.Encoding.GetEncoding(437).GetChars(data)
        sn = sn.Substring(0, 26)
        Form1.displayText("[TEST   ] Serial Number: " & sn & prompt)

        ' Check Firmware and Hardware
        Form1.rcvDataBlocking("I?", data)
        resp = System.Text.Encoding.GetEncoding(437).GetChars(data)
        product = Form1.strToken(resp, ",", 1)
        revision = Form1.strToken(resp, ",", 2)
        Form1.displayText("[TEST   ] Product:  " & product & prompt)
        Form1.displayText("[TEST   ] Revision: " & revision & prompt)

        ' Same firmware-name derivation as in verifyUnit, so a single "_C" file name must serve
        ' both checks.
        firmware = TextBox2.Text.Substring(TextBox2.Text.IndexOf("_C") + 1)
        firmware = firmware.Substring(0, firmware.Length - 4)
        If revision <> firmware Then
            test_results(unit) = 0
            printError("[TEST   ] Unit " & unit + 1 & " - Firmware does not match!" & vbNewLine & "                  Selected: " & firmware & " Module: " & _
                       revision & vbNewLine)
        End If

        ' Check if user wants to test screen output as well
        If Me.CheckBox1.Checked Then
            scrn_results(unit) = 1
            Form1.rcvDataBlocking("ZZ", data)
            resp = System.Text.Encoding.GetEncoding(437).GetChars(data)
            If resp.Contains("OK") Then
                Form1.displayText(resp)
                resp = resp.Substring(resp.IndexOf(vbCrLf & "OK") - 1, 1)

                If Convert.ToInt32(resp) = 0 Then
                    scrn_results(unit) = 0
                    printError("[TEST   ] Unit " & unit + 1 & " - SCREEN FAILED" & vbNewLine)
                End If
            Else
                scrn_results(unit) = 0
                printError("[TEST   ] Unit " & unit + 1 & " - SCREEN FAILED" & vbNewLine)
            End If

            ' Update the GUI with the Teset Information
            Form1.updateTestLog(mac, sn, product, revision, resp_int, mac_results(unit), flash_results(unit), test_results(unit), -1)
        Else
            Form1.updateTestLog(mac, sn, product, revision, resp_int, mac_results(unit), flash_results(unit), test_results(unit), -1)
        End If
        printText(prompt)

        If test_results(unit) = -1 Then
            test_results(unit) = 1
        End If
    End Sub
    Public Sub printText(ByRef msg As String)
        Form1.displayText(msg)
    End Sub

    ''' <summary>
    ''' Frames the message between two star lines and ends with the prompt. msg should end with a
    ''' newline so the closing star line starts on its own line.
    ''' </summary>
    Public Sub printError(ByRef msg As String)
        Form1.displayText(vbNewLine & "************************************************************" & vbNewLine & _
            "ERROR - " & msg & "************************************************************" & vbNewLine & prompt)
    End Sub

    ''' <summary>
    ''' Copies the whole log from Form1.TextBox1 into StringToPrint and limits the dialog options.
    ''' After OK, Print raises PrtDocument_PrintPage once per page until it reports no more pages.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        'print log data in textbox1
        StringToPrint = Form1.TextBox1.Text

        PrintDialog1.AllowSelection = True
        PrintDialog1.AllowCurrentPage = False
        PrintDialog1.AllowPrintToFile = False
        PrintDialog1.AllowSomePages = False

        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PrtDocument.PrinterSettings = PrintDialog1.PrinterSettings
            PrtDocument.Print()
        End If
    End Sub

    ''' <summary>
    ''' Measures how many characters fit inside the margins, less one line height and broken at word
    ''' boundaries, then draws them and keeps the rest for the next page. Example: with 5000
    ''' characters left and 3200 fitting, this page draws 3200, StringToPrint keeps the last 1800,
    ''' and HasMorePages is set.
    ''' </summary>
    Private Sub PrtDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrtDocument.PrintPage
        Dim charFit, linesFit As Integer
        Dim stringForPage As String
        Dim tabs As New StringFormat()

        Dim printFont As Font = Form1.TextBox1.Font
        Dim RectF As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, e.MarginBounds.Width, e.MarginBounds.Height)
        ' Set the size of the string.
        Dim size As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - printFont.GetHeight(e.Graphics))
        tabs.Trimming = StringTrimming.Word
        e.Graphics.MeasureString(StringToPrint, printFont, size, tabs, charFit, linesFit)
        stringForPage = StringToPrint.Substring(0, charFit)
        e.Graphics.DrawString(stringForPage, printFont, Brushes.Black, RectF, tabs)
        If charFit < StringToPrint.Length Then
            StringToPrint = StringToPrint.Substring(charFit)
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' ComboBox1-4 store their port choices in My.Settings MFGCP1-4.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        My.Settings.MFGCP1 = ComboBox1.SelectedItem
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        My.Settings.MFGCP2 = ComboBox2.SelectedItem
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        My.Settings.MFGCP3 = ComboBox3.SelectedItem
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        My.Settings.MFGCP4 = ComboBox4.SelectedItem
    End Sub

    ''' <summary>
    ''' ComboBox5-8 store their JTAG config choices in My.Settings MFGJP1-4.
    ''' </summary>
    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        My.Settings.MFGJP1 = ComboBox5.SelectedItem
    End Sub

    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        My.Settings.MFGJP2 = ComboBox6.SelectedItem
    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        My.Settings.MFGJP3 = ComboBox7.SelectedItem
    End Sub

    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        My.Settings.MFGJP4 = ComboBox8.SelectedItem
    End Sub
End Class
