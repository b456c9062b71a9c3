' Menu handlers on the main form that configure and drive a Wi-Fi device through short text
' commands, plus the routine that shows received text. Nearly every handler first checks the
' active host interface: "UART" requires SerialPort1 to be open, "HID" requires myDeviceDetected.
' It then sends commands with sendCMDBlocking and a timeout, or with sendCMD where no wait is
' wanted. Join, socket and file-send parameters are kept in form fields, edited through the Form2,
' Form4 and Form5 dialogs, and copied into My.Settings. Received data reaches the screen through
' displayText, which moves onto the UI thread and drains rcvQ under rcvQLock.
Imports System.Threading
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'integer indicator of cmd/data mode
    'CMDMODE = 0 : data
    'CMDMODE = 1 : cmd mode - single command
    'CMDMODE = 2 : cmd mode - multiple commands


    Public Sub displayText(ByVal text As String)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.TextBox1.InvokeRequired Then
            ' When called from a non-UI thread, the method re-invokes itself on the form's thread
            ' with the same text. Any exception from Invoke is swallowed, so that text is simply
            ' dropped.
            Dim MyDelegate As New SetTextCallback(AddressOf displayText)
            Try
                Me.Invoke(MyDelegate, New Object() {text})
            Catch err As Exception
                'Do nothing
            End Try

        ElseIf text = "rcvQ" Then

            ' The literal "rcvQ" is a signal, not text to print: each queued byte array is decoded
            ' with code page 437 and printed, until the queue is empty. Count is read outside the
            ' lock, while Dequeue happens inside it.
            While rcvQ.Count > 0
                SyncLock rcvQLock
                    ' Code page 437 maps each of the 256 byte values to a character, so raw bytes
                    ' are shown one character per byte.
                    printText(System.Text.Encoding.GetEncoding(437).GetString(rcvQ.Dequeue))
                End SyncLock
            End While

        Else
            ' Any other string is printed unchanged, so the exact text "rcvQ" can never be printed
            ' through this method.
            printText(text)

        End If

    End Sub

    Private Sub ConfigureToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureToolStripMenuItem7.Click

        ' Form2 is pre-filled from the current fields. The fields are read back only after the
        ' modal dialog closes, so whatever values they hold then are what gets saved.
        Form2.TextBox1.Text = ssid
        Form2.TextBox2.Text = pass
        Form2.ComboBox1.SelectedIndex = security
        Form2.ComboBox2.SelectedIndex = dhcp
        Form2.TextBox3.Text = ipaddr
        Form2.TextBox4.Text = netmsk
        Form2.TextBox5.Text = gateway

        Form2.ShowDialog(Me)

        'write wifi parameters to settings
        My.Settings.SSID = ssid
        My.Settings.PASS = pass
        My.Settings.SECURITY = security.ToString
        My.Settings.DHCP = dhcp.ToString
        My.Settings.IPADDR = ipaddr

    End Sub

    ''' <summary>
    ''' Saves the join parameters, checks the link, and pushes them to the device one command at a
    ''' time before sending C0.
    ''' </summary>
    Private Sub JoinToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JoinToolStripMenuItem1.Click

        'write wifi parameters to settings
        My.Settings.SSID = ssid
        My.Settings.PASS = pass
        My.Settings.SECURITY = security.ToString
        My.Settings.DHCP = dhcp.ToString
        My.Settings.IPADDR = ipaddr

        ' Any hostif value other than "UART" or "HID" skips both checks and goes straight to
        ' sending.
        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Numeric fields are concatenated as digits; for example, security 2 gives "C3=2".
        Me.sendCMDBlocking("C1=" & ssid, cmdTimeout)
        Me.sendCMDBlocking("C2=" & pass, cmdTimeout)
        Me.sendCMDBlocking("C3=" & security, cmdTimeout)
        Me.sendCMDBlocking("C4=" & dhcp, cmdTimeout)
        ' The static address, netmask and gateway are sent only when dhcp is 0. With any other
        ' dhcp value the device gets only C1 through C4.
        If dhcp = 0 Then
            Me.sendCMDBlocking("C6=" & ipaddr, cmdTimeout)
            Me.sendCMDBlocking("C7=" & netmsk, cmdTimeout)
            Me.sendCMDBlocking("C8=" & gateway, cmdTimeout)
        End If

        ' C0 waits a fixed 60000 ms rather than cmdTimeout, and both branches send the same thing.
        If hostif = "HID" Then
            Me.sendCMDBlocking("C0", 60000)

        Else
            Me.sendCMDBlocking("C0", 60000)

        End If

    End Sub

    Private Sub LeaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeaveToolStripMenuItem.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Sends the single command CD after the usual link check.
        Me.sendCMDBlocking("CD", cmdTimeout)

    End Sub

    Private Sub DelayToolStripComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelayToolStripComboBox.SelectedIndexChanged

        ' Selection changes made while startUp is set are ignored, so filling the combo box at
        ' startup sends nothing to the device.
        If startUp Then Exit Sub

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' The selected item text is sent verbatim; for example, item "100" gives "F2=100".
        Me.sendCMDBlocking("F2=" & DelayToolStripComboBox.ComboBox.SelectedItem.ToString, cmdTimeout)

    End Sub

    Private Sub RepeatToolStripComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepeatToolStripComboBox.SelectedIndexChanged

        If startUp Then Exit Sub

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Same pattern as the delay box, but the repeat count goes out as F1.
        Me.sendCMDBlocking("F1=" & RepeatToolStripComboBox.ComboBox.SelectedItem.ToString, cmdTimeout)

    End Sub

    Private Sub ScanToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanToolStripMenuItem1.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        Me.sendCMDBlocking("F?", cmdTimeout)

    End Sub

    Private Sub ExecuteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecuteToolStripMenuItem1.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' The wait is stretched to cover the requested repeats: cmdTimeout + repeat × delay ×
        ' 1.25. For repeat 3 and delay 200, that adds 750. CInt of an empty selection (Nothing)
        ' gives 0, which leaves just cmdTimeout.
        Me.sendCMDBlocking("F0", cmdTimeout + CInt(RepeatToolStripComboBox.ComboBox.SelectedItem) * CInt(DelayToolStripComboBox.ComboBox.SelectedItem) * 1.25)

    End Sub

    Private Sub AccessPointToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccessPointToolStripMenuItem.Click

        Dim rcvstr As String = ""
        Dim fullstr As String = ""

        ' Clears any earlier cancel so that only a cancel made during this run stops the loops
        ' below.
        appCancel = False

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
            ' Only the HID path sends E2=1 before starting the access point.
            Me.sendCMDBlocking("E2=1", cmdTimeout)

        End If

        'start AP
        Me.sendCMD("A0")

' Reads pieces with rcvBlocking until a piece contains "> ", collecting them in fullstr.
' Application.DoEvents keeps the UI responsive, so a cancel action can set appCancel while this
' loop runs.
WaitPrompt:
        While (Not rcvstr.Contains("> "))
            Application.DoEvents()

            If appCancel Then
                GoTo Done
            End If

            ' The loop condition tests rcvstr, so the loop can only end on a prompt if rcvBlocking
            ' writes its result back into rcvstr; otherwise only appCancel ends it.
            Me.rcvBlocking(vbCr & ",> ", 3, 500, rcvstr)
            fullstr = fullstr & rcvstr

        End While

Done:
        If Not appCancel Then

            ' This While acts as an If, because its body always jumps away. If the text gathered
            ' before the prompt contains neither marker, both buffers are cleared and the code
            ' waits for the next prompt. The markers are matched exactly as written, including the
            ' spaces.
            While (Not (fullstr.Contains("[JOIN   ]") Or fullstr.Contains("Shutdowm")))
                If appCancel Then GoTo Done1
                rcvstr = ""
                fullstr = ""
                GoTo WaitPrompt

            End While
        End If
Done1:
        ' Leaves appCancel cleared on every exit path from the loops.
        appCancel = False


    End Sub

    Private Sub OnCC1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnCC1ToolStripMenuItem.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' CC=1 and CC=0 are sent from separate menu items under the same link check.
        Me.sendCMDBlocking("CC=1", cmdTimeout)

    End Sub

    Private Sub OffCC0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffCC0ToolStripMenuItem.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        Me.sendCMDBlocking("CC=0", cmdTimeout)

    End Sub

    Private Sub RSSICRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RSSICRToolStripMenuItem.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Sends CR under the usual link check.
        Me.sendCMDBlocking("CR", cmdTimeout)

    End Sub

    Private Sub TCPToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TCPToolStripMenuItem1.Click

        ' Form4 is pre-filled from the fields. Only P9 is read from and written to My.Settings
        ' directly, as a string parsed with CInt, rather than through a field.
        Form4.ComboBox3.SelectedIndex = Me.socketP0
        Form4.ComboBox1.SelectedIndex = Me.proto
        Form4.TextBox4.Text = Me.pbtopic
        Form4.TextBox5.Text = Me.sbtopic
        Form4.TextBox6.Text = Me.mqttmode
        Form4.TextBox7.Text = Me.mqttun
        Form4.TextBox8.Text = Me.mqttpswd

        Form4.TextBox1.Text = Me.locport.ToString
        ' dns is compared with 0 elsewhere in this file; here any non-zero value checks the box.
        Form4.CheckBox1.Checked = Me.dns
        Form4.TextBox2.Text = Me.remip
        Form4.TextBox3.Text = Me.remport.ToString

        Form4.ComboBox2.SelectedIndex = Me.scmode

        Form4.ComboBox4.SelectedIndex = CInt(My.Settings.P9)
        Form4.ShowDialog()

        ' Values are saved after the modal dialog closes. Most are stored as strings via CStr,
        ' while socketP0 is assigned directly.
        My.Settings.SOCKETP0 = Me.socketP0
        My.Settings.PROTO = CStr(Me.proto)
        My.Settings.PBTOPIC = Me.pbtopic
        My.Settings.SBTOPIC = Me.sbtopic
        My.Settings.MQTTMODE = Me.mqttmode
        My.Settings.MQTTUN = Me.mqttun
        My.Settings.MQTTPSWD = Me.mqttpswd

        'write tcp parameters to settings
        My.Settings.LOCPORT = CStr(Me.locport)
        My.Settings.REMIP = Me.remip
        My.Settings.DNS = CStr(Me.dns)
        My.Settings.REMPORT = CStr(Me.remport)
        My.Settings.SCMODE = CStr(Me.scmode)

        My.Settings.P9 = CStr(Form4.ComboBox4.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Returns the MD5 of the UTF-8 bytes of the input as 32 uppercase hex characters. "X2" pads
    ''' each byte, so byte 10 becomes "0A". The Using block disposes the hash object even on return.
    ''' </summary>
    Public Shared Function GetHash(ByVal theInput As String) As String

        Using hash As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Dim dbytes As Byte() = hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(theInput))

            Dim sBuilder As New System.Text.StringBuilder()

            Dim n As Integer
            For n = 0 To dbytes.Length - 1
                sBuilder.Append(dbytes(n).ToString("X2"))
            Next n

            Return sBuilder.ToString()
        End Using
    End Function

    Private Sub ConnectToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripMenuItem1.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' The socket number always goes first, then a protocol-specific sequence. A proto value
        ' outside both Case lists sends only P0, P? and the final P6=1.
        Me.sendCMDBlocking("P0=" & Me.socketP0.ToString, cmdTimeout)

        Select Case proto

            Case 0, 3, 4, 5, 6

                Me.sendCMDBlocking("P1=" & Me.proto.ToString, cmdTimeout)

                If Me.proto = 4 Then

                    ' For proto 4, the two topics and the mode are sent as PM entries 0 to 2. The
                    ' credentials (PM=3 and PM=4) follow only when mqttmode is exactly "1".
                    Me.sendCMDBlocking("PM=0," & Me.pbtopic, cmdTimeout)
                    Me.sendCMDBlocking("PM=1," & Me.sbtopic, cmdTimeout)
                    Me.sendCMDBlocking("PM=2," & Me.mqttmode, cmdTimeout)

                    If Me.mqttmode = "1" Then

                        Me.sendCMDBlocking("PM=3," & Me.mqttun, cmdTimeout)
                        Me.sendCMDBlocking("PM=4," & Me.mqttpswd, cmdTimeout)

                    End If


                End If

                ' For scmode 1 or 2, the local port and remote host are set. For any other scmode,
                ' the remote host and port are set instead. dns 0 selects P3 with an address; any
                ' other value sends the same text as a name via D0.
                If scmode = 1 Or scmode = 2 Then

                    Me.sendCMDBlocking("P2=" & Me.locport.ToString, cmdTimeout)
                    If Me.dns = 0 Then
                        Me.sendCMDBlocking("P3=" & Me.remip, cmdTimeout)
                    Else
                        Me.sendCMDBlocking("D0=" & Me.remip, cmdTimeout)
                    End If

                Else

                    If Me.dns = 0 Then
                        Me.sendCMDBlocking("P3=" & Me.remip, cmdTimeout)
                    Else
                        Me.sendCMDBlocking("D0=" & Me.remip, cmdTimeout)
                    End If
                    Me.sendCMDBlocking("P4=" & Me.remport.ToString, cmdTimeout)
                    If Me.proto = 3 Then
                        ' Str gives a non-negative number a leading space, which TrimStart
                        ' removes. For example, setting "1" gives "P9=1". A non-numeric setting
                        ' makes Str throw.
                        Me.sendCMDBlocking("P9=" & Str(My.Settings.P9).TrimStart(" "c), cmdTimeout)
                    End If

                End If

            ' Protocols 1 and 2 send no PM or P9 entries. Their remote endpoint is set only when
            ' scmode is exactly 0; any other scmode sends just P1.
            Case 1, 2

                Me.sendCMDBlocking("P1=" & Me.proto.ToString, cmdTimeout)

                If scmode = 1 Or scmode = 2 Then

                    Me.sendCMDBlocking("P2=" & Me.locport.ToString, cmdTimeout)
                    If dns = 0 Then
                        Me.sendCMDBlocking("P3=" & Me.remip, cmdTimeout)
                    Else
                        Me.sendCMDBlocking("D0=" & Me.remip, cmdTimeout)
                    End If

                ElseIf scmode = 0 Then

                    If Me.dns = 0 Then
                        Me.sendCMDBlocking("P3=" & Me.remip, cmdTimeout)
                    Else
                        Me.sendCMDBlocking("D0=" & Me.remip, cmdTimeout)
                    End If
                    Me.sendCMDBlocking("P4=" & Me.remport.ToString, cmdTimeout)

                End If

        End Select

        ' P? is sent after all parameters and before the start command.
        Me.sendCMDBlocking("P?", cmdTimeout)
        'start connection in different mode: 1) tcp server/client 2) tcpserver os 3) other
        If scmode = 1 Then
            ' scmode is checked before proto, so a proto 5 or 6 socket with scmode 1 or 2 still
            ' starts with P5. Only the P6 paths use non-blocking sendCMD. Protocols 5 and 6 append
            ' mqttmode when it is non-empty, for example "P6=1,2".
            Me.sendCMDBlocking("P5=" & "1", cmdTimeout)
        ElseIf scmode = 2 Then
            Me.sendCMDBlocking("P5=" & "11", cmdTimeout)
        ElseIf proto = 5 Then
            If Me.mqttmode = "" Then
                Me.sendCMD("P6=1")
            Else
                Me.sendCMD("P6=1," & Me.mqttmode)
            End If
        ElseIf proto = 6 Then
            If Me.mqttmode = "" Then
                Me.sendCMD("P6=1")
            Else
                Me.sendCMD("P6=1," & Me.mqttmode)
            End If
        Else
            Me.sendCMD("P6=1")
        End If

    End Sub

    Private Sub DisconnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisconnectToolStripMenuItem.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        'start or terminate socket connection based on the current socket mode
        If scmode > 0 Then
            ' Mirrors the start logic: any positive scmode is stopped with P5=0, and otherwise
            ' P6=0 is sent.
            Me.sendCMDBlocking("P5=" & "0", cmdTimeout)
        Else
            Me.sendCMDBlocking("P6=0", cmdTimeout)

        End If

    End Sub

    Private Sub TextFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFileToolStripMenuItem.Click

        Dim fileReader As String
        Dim milliseconds_after, milliseconds_before As Long
        Dim throughput, milliseconds_total As Double
        Dim chunkbytesize, totalbytesize As Integer
        Dim dialogResult As System.Windows.Forms.DialogResult
        Dim fileDialog As New System.Windows.Forms.OpenFileDialog

        Try

            fileDialog.InitialDirectory = Application.StartupPath & "\files"
            dialogResult = fileDialog.ShowDialog

            ' With a non-short-circuit And, both conditions are always evaluated. The whole file
            ' is sent sfrepeat times, each pass reopening it as file number 1 and printing its own
            ' throughput.
            If dialogResult = Windows.Forms.DialogResult.OK And fileDialog.FileName <> String.Empty Then
                For i As Integer = 1 To sfrepeat
                    printText("Sending text file: " & fileDialog.FileName & vbCrLf)
                    FileOpen(1, fileDialog.FileName, OpenMode.Input)

                    totalbytesize = 0
                    milliseconds_total = 0

                    While Not EOF(1)
                        fileReader = LineInput(1)
                        fileReader += vbCrLf
                        ' Each line gets CRLF appended. Length counts characters, and ASCII
                        ' encoding yields one byte per character, so the size announced with S1
                        ' matches the byte count sent with S0.
                        chunkbytesize = fileReader.Length
                        ' A chunk grows line by line until its length passes sfchunkmin, reaches
                        ' sfchunkmax, or the file ends. The line that passes sfchunkmin can take
                        ' it over sfchunkmax.
                        While Not (chunkbytesize > sfchunkmin Or chunkbytesize >= sfchunkmax Or EOF(1))
                            fileReader += LineInput(1)
                            fileReader += vbCrLf
                            chunkbytesize = fileReader.Length
                        End While

                        ' S1 announces the chunk size before S0 sends the data. Only the S0
                        ' transfer is timed; the S1 exchange and the 2 ms pause are excluded.
                        Me.sendCMDBlocking("S1=" & chunkbytesize.ToString, cmdTimeout)
                        milliseconds_before = GetTickCount()
                        Me.sendDataBytesBlocking("S0", System.Text.Encoding.ASCII.GetBytes(fileReader), sndTimeout)
                        milliseconds_after = GetTickCount()

                        Thread.Sleep(2)

                        totalbytesize = totalbytesize + chunkbytesize
                        milliseconds_total = milliseconds_total + (milliseconds_after - milliseconds_before)

                    End While

                    ' Converts to kilobits per second using 1024. For example, 10240 bytes in 800
                    ' ms gives 80 / 0.8 = 100 Kbps. An empty file gives 0/0, and Format prints the
                    ' NaN text for it.
                    throughput = (totalbytesize * 8) / 1024 / (milliseconds_total / 1000)
                    printText(Format(throughput, "###,##0.00") & " Kbps" & vbCrLf)
                    FileClose(1)
                Next
            End If

        Finally

            If fileDialog IsNot Nothing Then fileDialog.Dispose()

        End Try

    End Sub

    Private Sub ConfigureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureToolStripMenuItem.Click

        ' The repeat combo is selected by string match, so a value not in its list leaves no
        ' selection. Nothing is saved after the dialog closes.
        Form5.ComboBox1.SelectedItem = sfrepeat.ToString
        Form5.TextBox1.Text = sfchunkmin.ToString
        Form5.TextBox2.Text = sfchunkmax.ToString

        Form5.ShowDialog()

    End Sub

    Private Sub EnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterToolStripMenuItem.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' cmdmode is set to 2 and the Off item is clicked before "$$$" is sent.
        cmdmode = 2
        OffToolStripMenuItem.PerformClick()
        Me.sendCMDBlocking("$$$", cmdTimeout)

    End Sub

    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' The exit path is the reverse order: cmdmode is set to 1, "---" is sent, and only then is
        ' the On item clicked.
        cmdmode = 1
        Me.sendCMDBlocking("---", cmdTimeout)
        OnToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ApplicationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplicationToolStripMenuItem.Click

        If hostif = "UART" Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If

        ' Sends I? under the usual link check.
        Me.sendCMDBlocking("I?", cmdTimeout)
    End Sub

End Class
