' Configures a flashing run from the device chosen in ComboBox9, stores option controls into
' My.Settings, runs up to four flashing jobs on background workers and switches a serial bench
' power supply. Choosing a device sets pCore, pBrand, pFlash, pType, sType, pBaudRate and
' reset_timeout, which the workers and other code then read. Each worker writes only its own slot
' of flash_results and retstrn, judging success from the tool's output text, and its
' RunWorkerCompleted handler then sets the matching bw*_finshed flag to 1. Double-clicks on labels
' toggle MAC mode, power mode and the visibility of two check boxes. powerControl opens Form1's
' serial port for each call and closes it at the end.
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' stck is a four-slot stack driven by push and pop. stck_size is the cap on stck_index and
    ''' must be no greater than 3, so that stck(stck_size) exists when push keeps writing once the
    ''' stack is full.
    ''' </summary>
    Public stck(3) As Integer, stck_size As Integer, stck_index As Integer
    Public pBrand As String
    Public pFlash As String
    Public pType As String
    Public pBaudRate As String
    ''' <summary>
    ''' Each flag is set to 1 by its worker's RunWorkerCompleted handler, even when that worker
    ''' raised an error, so a 1 means finished and not passed.
    ''' </summary>
    Public bw1_finshed As Integer
    Public bw2_finshed As Integer
    Public bw3_finshed As Integer
    Public bw4_finshed As Integer
    ''' <summary>
    ''' Slot n holds the tool output of worker n+1, as left in tmpstr after flashSTM32.
    ''' </summary>
    Public retstrn(3) As String
    ' The window's Form1, for the workers: a default form instance belongs to the thread that asks
    ' for it, so on a worker thread Form1 is a new hidden form.
    Private ReadOnly main As Form1 = Form1

    ''' <summary>
    ''' psState is 1 after ComboBox10 last sent ON and 0 after it last sent OFF.
    ''' </summary>
    Public psState As Integer


    ''' <summary>
    ''' Reads the item as "-"-separated fields: field 1 minus its first three characters is the
    ''' device type, and field 3 picks the baud rate. For example, a field 1 whose text after three
    ''' characters is "43907" selects the second bcm4390x entry with a 5000 reset timeout.
    ''' </summary>
    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged
        Dim tmp As String
        Dim dtype As String
        Dim dport As String

        tmp = Form1.strToken(ComboBox9.SelectedItem, "-", 1)
        dtype = tmp.Substring(3)

        dport = Form1.strToken(ComboBox9.SelectedItem, "-", 2)
        ' reset_timeout is reset to 1000 on every selection, and only the two bcm4390x cases raise
        ' it to 5000. A type with no Case leaves pCore, pBrand, pFlash, pType and sType as the
        ' previous selection set them.
        reset_timeout = 1000
        Select Case dtype
            Case "4319"
                pCore = "stm32f2x"
                pBrand = "STM"
                pFlash = "1M"
                pType = "4319"
                sType = "4319"
            Case "43340"
                pCore = "stm32f4x"
                pBrand = "STM"
                pFlash = "1M"
                ' 43340 and 43341 share pType "43341B0" and differ only in sType.
                pType = "43341B0"
                sType = "43340"
            Case "43341"
                pCore = "stm32f4x"
                pBrand = "STM"
                pFlash = "1M"
                pType = "43341B0"
                sType = "43341"
            Case "4343W"
                pCore = "stm32f41x"
                pBrand = "STM"
                pFlash = "1M"
                pType = "4343WA1"
                sType = "4343W"
            Case "43362"
                pCore = "stm32f2x"
                pBrand = "STM"
                pFlash = "1M"
                pType = "43362A2"
                sType = "43362"
            Case "4390"
                pCore = "M3"
                pBrand = "CYW"
                pFlash = "2M"
                pType = "4390A1"
                sType = "4390"
            Case "43903"
                pCore = "bcm4390x"
                pBrand = "CYW"
                pFlash = "8M"
                ' 43903 and 43907 share pType "43909B0", so the check below must test sType to
                ' tell them apart.
                pType = "43909B0"
                sType = "43903"
                reset_timeout = 5000
            Case "43907"
                pCore = "bcm4390x"
                pBrand = "CYW"
                pFlash = "8M"
                pType = "43909B0"
                sType = "43907"
                reset_timeout = 5000

        End Select
        Form1.mtype = pType
        pBaudRate = "115200"

        ' Field 3 equal to "USI", with exact case, drops the baud rate from 115200 to 9600.
        tmp = Form1.strToken(ComboBox9.SelectedItem, "-", 3)
        If tmp = "USI" Then
            pBaudRate = "9600"
        End If


        ' Only 43903 enables Label11, the four WLPORT combos and Button16. Button16 is enabled
        ' before PerformClick because PerformClick does nothing on a disabled button.
        If pType = "43909B0" Then
            If sType = "43903" Then
                Label11.Enabled = True
                ComboBox14.Enabled = True
                ComboBox11.Enabled = True
                ComboBox12.Enabled = True
                ComboBox13.Enabled = True
                Button16.Enabled = True
                Button16.PerformClick()

            Else
                Label11.Enabled = False
                ComboBox14.Enabled = False
                ComboBox11.Enabled = False
                ComboBox12.Enabled = False
                ComboBox13.Enabled = False
                Button16.Enabled = False
            End If

        Else
            Label11.Enabled = False
            ComboBox14.Enabled = False
            ComboBox11.Enabled = False
            ComboBox12.Enabled = False
            ComboBox13.Enabled = False
            Button16.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The combos map to settings in reverse order: ComboBox14 to WLPORT0, 13 to WLPORT1, 12 to
    ''' WLPORT2, 11 to WLPORT3.
    ''' </summary>
    Private Sub ComboBox14_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox14.SelectedIndexChanged
        My.Settings.WLPORT0 = ComboBox14.SelectedItem
    End Sub

    Private Sub ComboBox13_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.SelectedIndexChanged
        My.Settings.WLPORT1 = ComboBox13.SelectedItem
    End Sub

    Private Sub ComboBox12_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox12.SelectedIndexChanged
        My.Settings.WLPORT2 = ComboBox12.SelectedItem
    End Sub

    Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
        My.Settings.WLPORT3 = ComboBox11.SelectedItem
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' The NumericUpDown's Decimal value is converted implicitly to the setting's type.
        My.Settings.MFGRSSI = NumericUpDown1.Value
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        My.Settings.MFGSCRN = CheckBox1.Checked
    End Sub


    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        My.Settings.MFGFR = CheckBox3.Checked
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        My.Settings.MFGPING = CheckBox4.Checked
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        My.Settings.MFGVERIFY = CheckBox5.Checked
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        My.Settings.MFGPOF = CheckBox6.Checked
    End Sub

    ''' <summary>
    ''' Unchecking does nothing here, so setting CheckBox7.Checked = False below re-enters this
    ''' handler harmlessly.
    ''' </summary>
    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        Dim defaultLoc As String
        Dim remac As String
        defaultLoc = "0"
        If CheckBox7.Checked Then
            remac = InputBox("MAC Location (0/1)", "Re-MAC", defaultLoc)
            ' InputBox returns "" both for an empty entry and for Cancel, and either one keeps
            ' location 0 without a message.
            If remac = "" Then
                Form1.mac_loc = Int(defaultLoc)
            Else
                ' Int truncates toward minus infinity, so "1.7" is accepted as location 1 while
                ' "-0.5" becomes -1 and is rejected.
                If IsNumeric(remac) AndAlso Int(remac) < 2 AndAlso Int(remac) > -1 Then
                    Form1.mac_loc = Int(remac)
                    Form1.displayText("[REMAC  ] Location set: " & CStr(Form1.mac_loc) & vbCrLf)
                Else
                    Form1.mac_loc = Int(defaultLoc)
                    Form1.displayText("[REMAC  ] Default location set: " & CStr(Form1.mac_loc) & vbCrLf)
                    ' A rejected entry resets the location to 0 and also turns the Re-MAC option
                    ' off.
                    CheckBox7.Checked = False
                    Form1.displayText("[REMAC  ] REMAC disabled" & vbCrLf)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs on a worker thread. It writes only slot 0 of flash_results and retstrn; workers 2 to 4
    ''' write slots 1 to 3. Its lines go to the window through main; flashSTM32 runs on this
    ''' thread's own Form1, whose output comes back in tmpstr.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim args() As String
        Dim tmpstr As String = Nothing
        ' The slot is cleared first, so an exception raised before the check leaves it at 0.
        flash_results(0) = 0
        ' e.Argument must be a String array with at least three elements: args(0) and args(1) are
        ' passed to flashSTM32, and args(2) seeds tmpstr.
        args = e.Argument
        main.displayText("args(0) = " & args(0))
        main.displayText("args(1) = " & args(1))
        main.displayText("args(2) = " & args(2))
        tmpstr = args(2)
        Form1.flashSTM32(args(0), args(1), tmpstr)
        main.displayText(tmpstr)
        ' Success is a case-sensitive substring test on the tool output: "wrote" for every core
        ' except bcm4390x, and "download" for bcm4390x. pCore is read at this point, so changing
        ' the ComboBox9 selection while a worker runs changes which word is tested.
        If pCore <> "bcm4390x" Then
            If tmpstr.Contains("wrote") Then
                flash_results(0) = 1
            Else
                flash_results(0) = 0
            End If
        Else
            If tmpstr.Contains("download") Then
                flash_results(0) = 1
            Else
                flash_results(0) = 0
            End If
        End If
        retstrn(0) = tmpstr
        tmpstr = ""

    End Sub

    ''' <summary>
    ''' e.Error.Message is appended directly after "BW1 failed" with no separator. The flag is set
    ''' in both cases, so flash_results(0) is what tells a pass from a failure.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Form1.displayText("BW1 failed" & e.Error.Message & vbCrLf)
        End If
        bw1_finshed = 1
    End Sub


    ''' <summary>
    ''' Same as worker 1 but for slot 1; it logs only the three arguments, not the tool output.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        Dim args() As String
        Dim tmpstr As String = Nothing
        flash_results(1) = 0
        args = e.Argument
        main.displayText("args(0) = " & args(0))
        main.displayText("args(1) = " & args(1))
        main.displayText("args(2) = " & args(2))
        tmpstr = args(2)
        Form1.flashSTM32(args(0), args(1), tmpstr)

        If pCore <> "bcm4390x" Then
            If tmpstr.Contains("wrote") Then
                flash_results(1) = 1
            Else
                flash_results(1) = 0
            End If
        Else
            If tmpstr.Contains("download") Then
                flash_results(1) = 1
            Else
                flash_results(1) = 0
            End If
        End If
        retstrn(1) = tmpstr
        tmpstr = ""

    End Sub

    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Form1.displayText("BW2 failed" & e.Error.Message & vbCrLf)
        End If
        bw2_finshed = 1
    End Sub

    ''' <summary>
    ''' Same as worker 2 but for slot 2.
    ''' </summary>
    Private Sub BackgroundWorker3_DoWork1(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork
        Dim args() As String
        Dim tmpstr As String = Nothing
        flash_results(2) = 0
        args = e.Argument
        main.displayText("args(0) = " & args(0))
        main.displayText("args(1) = " & args(1))
        main.displayText("args(2) = " & args(2))
        tmpstr = args(2)
        Form1.flashSTM32(args(0), args(1), tmpstr)

        If pCore <> "bcm4390x" Then
            If tmpstr.Contains("wrote") Then
                flash_results(2) = 1
            Else
                flash_results(2) = 0
            End If
        Else
            If tmpstr.Contains("download") Then
                flash_results(2) = 1
            Else
                flash_results(2) = 0
            End If
        End If
        retstrn(2) = tmpstr
        tmpstr = ""

    End Sub

    Private Sub BackgroundWorker3_RunWorkerCompleted1(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker3.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Form1.displayText("BW3 failed" & e.Error.Message & vbCrLf)
        End If
        bw3_finshed = 1
    End Sub


    ''' <summary>
    ''' Same as worker 2 but for slot 3.
    ''' </summary>
    Private Sub BackgroundWorker4_DoWork1(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker4.DoWork
        Dim args() As String
        Dim tmpstr As String = Nothing
        flash_results(3) = 0
        args = e.Argument
        main.displayText("args(0) = " & args(0))
        main.displayText("args(1) = " & args(1))
        main.displayText("args(2) = " & args(2))
        tmpstr = args(2)
        Form1.flashSTM32(args(0), args(1), tmpstr)

        If pCore <> "bcm4390x" Then
            If tmpstr.Contains("wrote") Then
                flash_results(3) = 1
            Else
                flash_results(3) = 0
            End If
        Else
            If tmpstr.Contains("download") Then
                flash_results(3) = 1
            Else
                flash_results(3) = 0
            End If
        End If
        retstrn(3) = tmpstr
        tmpstr = ""
    End Sub

    ''' <summary>
    ''' As with the other workers, bw4_finshed becomes 1 whether or not an error was reported.
    ''' </summary>
    Private Sub BackgroundWorker4_RunWorkerCompleted1(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker4.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Form1.displayText("BW4 failed" & e.Error.Message & vbCrLf)
        End If
        bw4_finshed = 1
    End Sub

    ''' <summary>
    ''' push writes first and then advances, clamping the index at stck_size. With stck_size 3,
    ''' pushes of 1, 2, 3 and 4 leave index 3, and each later push overwrites slot 3. val is ByRef
    ''' but is only read.
    ''' </summary>
    Public Sub push(ByRef val As Integer)
        stck(stck_index) = val
        stck_index = stck_index + 1
        If stck_index >= stck_size Then
            stck_index = stck_size

        End If

    End Sub

    ''' <summary>
    ''' pop decrements first and clamps at 0, so an empty stack returns stck(0) again. For example,
    ''' after one push of 7, pop returns 7, and a second pop also returns 7. The Integer comes back
    ''' boxed as Object.
    ''' </summary>
    Public Function pop() As Object
        stck_index = stck_index - 1
        If stck_index < 0 Then
            stck_index = 0
        End If
        Return stck(stck_index)
    End Function
    ''' <summary>
    ''' Flipping macMode also sets fmfg to its opposite: mode 0 gives fmfg 1, and mode 1 gives fmfg
    ''' 0.
    ''' </summary>
    Private Sub Label5_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.DoubleClick
        If macMode = 0 Then
            macMode = 1
        Else
            macMode = 0
        End If

        If macMode = 0 Then
            fmfg = 1
            Button15.Visible = False
            Button7.Text = "MAC"
        Else
            fmfg = 0
            ' Button15 is made visible before PerformClick, because PerformClick does nothing on a
            ' hidden button.
            Button15.Visible = True
            Button7.Text = "PROG MAC"
            Button15.PerformClick()
        End If

    End Sub


    Private Sub Label2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.DoubleClick
        If pwrMode = 0 Then
            pwrMode = 1
        Else
            pwrMode = 0
        End If
        ' When power mode turns on, the combo is filled with ports matching "CP210x", and "None"
        ' is put first so that powerControl can be told there is no supply.
        If pwrMode = 1 Then
            Label10.Visible = True
            ComboBox10.Visible = True
            Form1.getSerialPortNames(ComboBox10, "CP210x")
            ComboBox10.Items.Insert(0, "None")

        Else
            Label10.Visible = False
            ComboBox10.Visible = False
        End If
    End Sub
    Private Sub Label8_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.DoubleClick
        If Not CheckBox7.Visible Then
            CheckBox7.Visible = True
            ' Showing the box also checks it, which fires CheckBox7_CheckedChanged and prompts for
            ' the MAC location.
            CheckBox7.Checked = True
        Else
            CheckBox7.Visible = False
            CheckBox7.Checked = False
        End If
    End Sub
    Private Sub Label1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.DoubleClick
        If Not CheckBox2.Visible Then
            CheckBox2.Visible = True
            CheckBox2.Checked = True
        Else
            CheckBox2.Visible = False
            CheckBox2.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' state selects the action: 0 sends OUTPUT0, 1 sends OUTPUT1 and then queries STATUS?, 3 sends
    ''' ISET10.000, 4 reads VOUT1?, 5 reads IOUT1?, and any other value runs the setup polling loop.
    ''' rvalue ends at 0, or at -1 if an exception was caught. Everything goes through
    ''' Form1.SerialPort1, so the call belongs on the UI thread.
    ''' </summary>
    Sub powerControl(ByRef voltage As String, ByRef current As String, ByRef state As Integer, ByRef rvalue As Integer)
        Dim cmd As String = ""
        Dim port As String = ""
        Dim pollsLeft As Integer
        Dim l As String()
        Dim rcv As String
        Dim status As Integer
        Dim param As String = ""
        Dim str As String
        Dim timeout As Integer = 1000
        Dim status_s As String = ""
        Dim status_t As Integer
        Dim retVal As String = ""
        Dim retStr As String = Nothing
        Dim cur_str As String = ""
        status = 0
        rvalue = 0
        Try

            ' "NONE" is the entry getSerialPortNames lists when it finds no supply's port.
            If ComboBox10.SelectedItem <> "" And ComboBox10.SelectedItem <> "None" And ComboBox10.SelectedItem <> "NONE" And ComboBox10.SelectedItem <> Nothing Then
                l = IO.Ports.SerialPort.GetPortNames()
                If l.GetUpperBound(0) > -1 Then
                    port = ComboBox10.SelectedItem
                    ' The item must look like "PORT:description"; only the text before the first
                    ' ":" is used as the port name.
                    port = port.Substring(0, port.IndexOf(":"))
                End If
                ' The port is opened at 9600 baud.
                Form1.openSP(port, 9600, 0, 8, 1)
            Else
                ' With no supply selected, the method returns before closeSerialPort, so the port
                ' is neither opened nor closed.
                Exit Sub
            End If
            ' If openSP could not open the port, no command is sent, but closeSerialPort still
            ' runs at the end.
            If Form1.SerialPort1.IsOpen Then
                If state = 0 Then
                    Form1.displayText(vbCrLf & "[POWER  ] OFF" & prompt)
                    cmd = "OUTPUT0" & vbCrLf
                    Form1.SerialPort1.Write(cmd, 0, cmd.Length)
                ElseIf state = 1 Then
                    Form1.displayText(vbCrLf & "[POWER  ] ON" & prompt)
                    cmd = "OUTPUT1" & vbCrLf
                    Form1.SerialPort1.Write(cmd, 0, cmd.Length)
                    retStr = ""
                    cmd = "STATUS?" & vbCrLf
                    ' rcvUartBlocking receives the command, vbLf as the line end and the 1000
                    ' timeout, and returns its reply in retStr and its status as the return value.
                    status = Form1.rcvUartBlocking(cmd, vbLf, retStr, timeout)
                    status_s = retStr

                    ' pollsLeft is 0 here, so this line always logs CMD(10).
                    Form1.displayText("CMD(" & CStr(10 - pollsLeft) & "): " & cmd & " Response: (" & CStr(status) & ") " & status_s & vbCrLf)

                ElseIf state = 3 Then
                    Form1.displayText(vbCrLf & "[POWER  ] Current Off" & prompt)
                    cmd = "ISET10.000" & vbCrLf

                    Form1.SerialPort1.Write(cmd, 0, cmd.Length)
                ElseIf state = 4 Then
                    Form1.displayText(vbCrLf & "[POWER  ] Voltage" & prompt)

                    retStr = ""
                    cmd = "VOUT1?:" & vbCrLf
                    status = Form1.rcvUartBlocking(cmd, vbLf, retStr, timeout)
                    retVal = retStr
                    Form1.displayText("CMD: " & cmd & " Response:(" & CStr(status) & ") " & retVal & vbCrLf)
                ElseIf state = 5 Then
                    Form1.displayText(vbCrLf & "[POWER  ] Current" & prompt)
                    retStr = ""
                    cmd = "IOUT1?:" & vbCrLf
                    status = Form1.rcvUartBlocking(cmd, vbLf, retStr, timeout)
                    cur_str = retStr
                    Form1.displayText("CMD: " & cmd & " Response:(" & CStr(status) & ") " & cur_str & vbCrLf)
                Else
                    Form1.displayText(vbCrLf & "[POWER  ] Setup" & prompt)


                    ' Seeding "00" makes the first loop test false, so at least one STATUS? query
                    ' is sent.
                    status_s = "00"
                    pollsLeft = 10
                    ' Polls STATUS? until the reply contains "01", "10" or "11", for at most 10
                    ' queries. pollsLeft counts 10 down to 0, so the log shows CMD(0) to CMD(9). The
                    ' tenth query exits before the voltage and current reads, so the worst case is
                    ' 10 status and 18 readback calls.
                    Do While status_s.Contains("01") = False And status_s.Contains("10") = False And status_s.Contains("11") = False
                        retStr = ""
                        cmd = "STATUS?" & vbCrLf
                        status = Form1.rcvUartBlocking(cmd, vbLf, retStr, timeout)
                        status_s = retStr
                        Form1.displayText("CMD(" & CStr(10 - pollsLeft) & "): " & cmd & " Response: (" & CStr(status) & ") " & status_s & vbCrLf)
                        pollsLeft = pollsLeft - 1
                        If pollsLeft = 0 Then
                            Exit Do
                        End If

                        retStr = ""
                        cmd = "VOUT1?:" & vbCrLf
                        status = Form1.rcvUartBlocking(cmd, vbLf, retStr, timeout)
                        retVal = retStr
                        Form1.displayText("CMD: " & cmd & " Response:(" & CStr(status) & ") " & retVal & vbCrLf)
                        retStr = ""
                        cmd = "IOUT1?:" & vbCrLf
                        status = Form1.rcvUartBlocking(cmd, vbLf, retStr, timeout)
                        cur_str = retStr
                        Form1.displayText("CMD: " & cmd & " Response:(" & CStr(status) & ") " & cur_str & vbCrLf)
                    Loop


                End If
            End If

        Catch e As Exception
            ' Any exception logs the message, tries to turn the output off with OUTPUT0, and
            ' returns -1 through rvalue.
            printError("[POWER  ] Failed to control power supply" & vbCrLf)
            printError("[POWER  ] " & e.Message & vbCrLf)
            cmd = "OUTPUT0" & vbCrLf
            Form1.SerialPort1.Write(cmd, 0, cmd.Length)
            rvalue = -1
        End Try
        ' Reached after every action and after the Catch, but not after the early Exit Sub.
        closeSerialPort()


    End Sub


    Private Sub ComboBox10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox10.GotFocus
    End Sub
    ''' <summary>
    ''' Drains every queued byte array under rcvQLock, decoding each with code page 437 and joining
    ''' them in queue order. It returns "" when the queue is empty.
    ''' </summary>
    Public Function readSerialPort() As String
        Dim chunk As String = ""
        Dim rcvstr As String = ""

        System.Threading.Monitor.Enter(Form1.rcvQLock)
        While Form1.rcvQ.Count > 0
            chunk = System.Text.Encoding.GetEncoding(437).GetString(Form1.rcvQ.Dequeue())
            rcvstr = rcvstr & chunk
        End While
        System.Threading.Monitor.Exit(Form1.rcvQLock)

        Return rcvstr
    End Function
    ''' <summary>
    ''' Each selection change alternates ON and OFF while power mode is on. For example, the first
    ''' pick sends state 1 and sets psState to 1, and the next pick sends state 0. psState flips
    ''' even when "None" is chosen or powerControl returns -1.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        Dim rvalue As Integer = 0
        If pwrMode = 1 Then
            If psState = 0 Then
                powerControl("03.30", "0.700", 1, rvalue)
                psState = 1
            Else
                powerControl("03.30", "0.700", 0, rvalue)
                psState = 0
            End If
        End If

    End Sub

End Class
