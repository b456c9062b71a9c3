' Runs the demo web server and groups the smaller menu actions of the main form: ping setup,
' driver installers, Windows hosted-network control, debug toggles and hex/token string helpers.
' Starting the server configures the Wi-Fi module over UART or HID and reads the listen address
' from its reply. It opens and listens on a socket, then waits for a first connection, either by
' scanning for an "Accepted" prompt or by polling "P?". It then loops, accepting connections and
' handing each to a Server. The loop shares DoStop, appCancel and performanceDisplay with the Stop
' and Cancel handlers, which the loop sees through Application.DoEvents.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.ASCIIEncoding
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All work runs on the UI thread; the DoEvents calls inside each wait loop are what let the
    ''' Stop and Cancel menu clicks set DoStop or appCancel while this handler is still running.
    ''' </summary>
    Private Sub StartToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles StartToolStripMenuItem1.Click
        Dim webRoot As String
        Dim webDefaultPage As String
        Dim rtv As Integer
        Dim rtv2 As Integer
        Dim rba(256) As Byte
        Dim localEndPoint As IPEndPoint = Nothing
        Dim listenerSocket As System.Net.Sockets.Socket
        Dim rth As String
        Dim scStr As String

        webRoot = webServerRoot
        webDefaultPage = webServerDefaultPage
        rtv = 0
        rtv2 = 0
        rth = ""
        scStr = Nothing
        appCancel = False

        ' In debugWiFi mode the module is never contacted and webServerAddr keeps its current
        ' value; otherwise the chosen transport must be ready before any command is sent.
        If Not debugWiFi Then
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

            sendCMDBlocking("S2=12000", cmdTimeout)
            sendCMDBlocking("R2=" & wbsRcvTimeout, cmdTimeout)

            If hostif = "HID" Then
                ' Only the HID transport gets E2=1; the Stop handler sends the matching E2=0 for
                ' HID.
                sendCMDBlocking("E2=1", cmdTimeout)
            End If
        End If

        If Not debugWiFi Then
            rtv = rcvDataBlocking("C?", rba)
            ' The reply is decoded with code page 437, so every byte maps to one character; the
            ' whole rba buffer is decoded, not just the rtv bytes received.
            scStr = Encoding.GetEncoding(437).GetString(rba)
            displayText(scStr)
            If cmdmode = 1 Then
                ' The address is the sixth comma-separated token when cmdmode is 1; strToken
                ' returns Nothing if the reply has fewer tokens, which makes the parse below fail.
                webServerAddr = strToken(scStr, ",", 6)
            Else
                displayText(wsAppString & scStr & vbNewLine)
                webServerAddr = strToken(scStr, ":", 7)
                webServerAddr = webServerAddr.Replace(" ", "")
                ' After spaces are removed, the first character and the last five are dropped; for
                ' example, a 12-character token keeps characters 2 through 7.
                webServerAddr = webServerAddr.Substring(1, webServerAddr.Length - 6)
            End If
        End If

        Try
            ' A parse failure shows the message and exits before any setting is saved, so
            ' My.Settings only ever receives an address that parsed.
            localEndPoint = New IPEndPoint(IPAddress.Parse(webServerAddr), webServerPort)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        My.Settings.WEBADDR = webServerAddr
        My.Settings.WEBPORT = webServerPort.ToString
        My.Settings.WEBRP = webServerRoot
        My.Settings.WEBDP = webServerDefaultPage
        DoStop = False
        firstAccept = True
        rcvhdr = webRcvHdr
        rcvbufsize = webRcvBufSize
        rcvend = webRcvEnd
        scmode = 0
        lastRemoteIP = "0.0.0.0"
        lastRemotePort = "0"

        'Open listener socket
        listenerSocket = Nothing
        With localEndPoint
            openSocket(listenerSocket, .Address, SocketType.Stream, ProtocolType.Tcp)
        End With
        receivetimeoutSocket(listenerSocket, wbsRcvTimeout)

        ' Only the Windows socket path binds explicitly; in module mode the socket goes straight
        ' to listen.
        If debugWiFi Then
            Try
                bindSocket(listenerSocket, localEndPoint)
            Catch ex As Exception
                MsgBox(vbNewLine & wsAppString & "Bind error: " & ex.Message & " " & localEndPoint.Address.ToString() & ":" & localEndPoint.Port, MsgBoxStyle.Critical)
                closeSocket(listenerSocket)
                Exit Sub
            End Try

        End If

        'Listen
        Try
            listenSocket(listenerSocket, wsBacklog)
        Catch ex As Exception
            MsgBox(vbNewLine & wsAppString & "Listen error: " & ex.Message, MsgBoxStyle.Critical)
            closeSocket(listenerSocket)
            Exit Sub
        End Try
        ' performanceDisplay is switched off while the start banner prints and then restored, so
        ' the banner is printed with the flag off in both branches.
        If performanceDisplay Then
            performanceDisplay = False

            printText(vbNewLine & wsAppString & "eS-WiFI Demo Webserver Started" & vbNewLine)
            printText(wsAppString & "Root: " & webRoot & vbNewLine)
            printText(wsAppString & "Listening on: " & webServerAddr & " Port: " & webServerPort & vbNewLine)
            performanceDisplay = True
        Else
            printText(vbNewLine & wsAppString & "eS-WiFI Demo Webserver Started" & vbNewLine)
            printText(wsAppString & "Root: " & webRoot & vbNewLine)
            printText(wsAppString & "Listening on: " & webServerAddr & " Port: " & webServerPort & vbNewLine)
        End If
        Application.DoEvents()
        If Not debugWiFi Then
            If wsUseAltAM = False Then
                ' Without the alternate accept mode, the code waits for the module to send this
                ' accept prompt; each pass allows up to 30000 ms and repeats until rcvBlocking
                ' returns 1, or until Stop or Cancel ends the run and closes the listener.
                Dim acceptReceivedStr As String = "Accepted," & vbNewLine & "> "
                If Not debugWiFi Then
                    Do While rtv2 <> 1
                        rtv2 = rcvBlocking(acceptReceivedStr, 2, 30000, rth)
                        If DoStop = True Then
                            closeSocket(listenerSocket)
                            Exit Sub
                        End If
                        If appCancel Then
                            closeSocket(listenerSocket)
                            Exit Sub
                        End If
                        Application.DoEvents()
                    Loop
                End If
            Else
                ' With wsHideP7 set, performanceDisplay is forced on only while polling and forced
                ' off once a peer is found.
                If wsHideP7 = True Then
                    performanceDisplay = True
                End If
                rtv2 = 0
                Do While rtv2 <> 1
                    rtv = rcvDataBlocking("P?", rba)
                    ' Only the rtv bytes actually received are decoded here, unlike the "C?" reply
                    ' above.
                    scStr = Encoding.GetEncoding(437).GetString(rba, 0, rtv)
                    If wsDbgMsg = True Then
                        displayText(scStr + vbNewLine & "> ")
                    End If
                    If scStr.Contains("Accepted") Then
                        ' When the poll reply includes an accept notice, the read continues up to
                        ' the "> " prompt and that text replaces scStr before the tokens are
                        ' taken.
                        rtv = rcvBlocking("> ", 1, 1000, scStr)
                    End If

                    ' Tokens 2 and 5 of the reply are the remote address and port; the wait ends
                    ' as soon as either one differs from the last recorded peer, and otherwise the
                    ' thread sleeps one poll interval.
                    remoteEPaddr = strToken(scStr, ",", 2)
                    remoteEPport = strToken(scStr, ",", 5)
                    If Not (remoteEPaddr = lastRemoteIP) Or Not (remoteEPport = lastRemotePort) Then
                        rtv2 = 1
                    Else
                        Threading.Thread.Sleep(wsUseAltAMPollInt)
                    End If
                    If DoStop = True Then
                        performanceDisplay = False
                        closeSocket(listenerSocket)
                        Exit Sub
                    End If
                    Application.DoEvents()
                Loop
                If wsHideP7 = True Then
                    performanceDisplay = False
                End If
            End If
        End If
        ' Each pass accepts one connection and serves it before the next accept; DoStop is checked
        ' right after acceptSocket returns, so a stop takes effect once the pending accept
        ' returns.
        While DoStop = False
            Application.DoEvents()

            Dim acceptedSocket As Socket = Nothing
            If appCancel Then
                closeSocket(listenerSocket)
                Exit Sub
            End If
            acceptedSocket = acceptSocket(listenerSocket)
            If DoStop = True Then
                Exit While
            End If
            If Not debugWiFi AndAlso (remoteEPaddr = "0.0.0.0" Or remoteEPport = 0) Then
                ' A connection from an unknown peer is not served; it is closed as a served one is.
                closeSocketHandle()
            Else
                If debugWiFi Then
                    printText(vbNewLine & wsAppString + "Servering page to " & acceptedSocket.RemoteEndPoint.ToString & vbNewLine)
                ElseIf performanceDisplay Then
                    performanceDisplay = False
                    printText(wsAppString + "Servering page to " & remoteEPaddr & ":" & remoteEPport & vbNewLine)
                    performanceDisplay = True
                Else
                    printText(wsAppString + "Servering page to " & remoteEPaddr & ":" & remoteEPport & vbNewLine)
                End If

                Dim args = New ServerArgsType
                args.AcceptedSocket = acceptedSocket
                args.WebRoot = webRoot
                args.DefaultPage = webDefaultPage
                ' HandleConnection is called directly, so the loop does not reach the next accept
                ' until it returns.
                Dim webServer As Server = New Server(args.AcceptedSocket, args.WebRoot, args.DefaultPage)
                webServer.HandleConnection()
            End If
            Application.DoEvents()
        End While
        ' Leaving the loop clears performanceDisplay and closes the listener; the early exits
        ' above close the listener but skip the flag reset, except the polling exit, which clears
        ' it.
        performanceDisplay = False
        closeSocket(listenerSocket)
    End Sub

    ''' <summary>
    ''' Stopping only sets DoStop; the running Start handler sees it at its next check, which the
    ''' banner says may take up to 30 seconds.
    ''' </summary>
    Private Sub StopToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles StopToolStripMenuItem1.Click
        If Not debugWiFi Then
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
        End If
        DoStop = True
        ' Sent whenever the transport is HID, even in debugWiFi mode, where the transport check
        ' above is skipped.
        If hostif = "HID" Then
            sendCMDBlocking("E2=0", cmdTimeout)
        End If
        If performanceDisplay Then
            performanceDisplay = False

            printText(vbNewLine & wsAppString & "Webserver stopping (could take up to 30 sec)" & vbNewLine)
            performanceDisplay = True
        Else
            printText(vbNewLine & wsAppString & "Webserver stopping (could take up to 30 sec)" & vbNewLine)
        End If
        Application.DoEvents()
        ' Unblk runs last, after DoStop is already set and the stop message has been printed.
        Unblk()
    End Sub

    ''' <summary>
    ''' Each On/Off pair below sets its flag and then sets both menu checks from that flag, so
    ''' exactly one item of the pair is shown checked.
    ''' </summary>
    Private Sub OnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnToolStripMenuItem.Click
        debugEcho = True
        OnToolStripMenuItem.Checked = debugEcho
        OffToolStripMenuItem.Checked = Not debugEcho
    End Sub

    Private Sub OffToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OffToolStripMenuItem.Click
        debugEcho = False
        OnToolStripMenuItem.Checked = debugEcho
        OffToolStripMenuItem.Checked = Not debugEcho
    End Sub

    Private Sub WindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WindowsToolStripMenuItem.Click
        debugWiFi = True
        WindowsToolStripMenuItem.Checked = debugWiFi
        ESWiFiToolStripMenuItem.Checked = Not debugWiFi
    End Sub

    Private Sub ESWiFiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ESWiFiToolStripMenuItem.Click
        debugWiFi = False
        WindowsToolStripMenuItem.Checked = debugWiFi
        ESWiFiToolStripMenuItem.Checked = Not debugWiFi
    End Sub

    Private Sub OnToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles OnToolStripMenuItem1.Click
        performanceDisplay = True
        OnToolStripMenuItem1.Checked = performanceDisplay
        OffToolStripMenuItem1.Checked = Not performanceDisplay
    End Sub

    Private Sub OffToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles OffToolStripMenuItem1.Click
        performanceDisplay = False
        OnToolStripMenuItem1.Checked = performanceDisplay
        OffToolStripMenuItem1.Checked = Not performanceDisplay
    End Sub

    Private Sub OpenFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenFolderToolStripMenuItem.Click
        ' Explorer is started with the application's startup folder as its argument, minimized
        ' with focus.
        Dim ExePath As String = Application.StartupPath
        Dim cmd As String = "explorer.exe " & ExePath
        printText("Opening: " & ExePath & vbNewLine & vbNewLine)
        Shell(cmd, AppWinStyle.MinimizedFocus)
    End Sub

    ''' <summary>
    ''' The Start handler checks appCancel in its accept-prompt loop and at the top of each accept
    ''' pass; it is cleared again on the next start.
    ''' </summary>
    Private Sub CancelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelToolStripMenuItem.Click
        appCancel = True
    End Sub

    Private Sub JTAGToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles JTAGToolStripMenuItem.Click
        If jtagDebug = False Then
            jtagDebug = True
            JTAGToolStripMenuItem.Checked = True
        Else
            jtagDebug = False
            JTAGToolStripMenuItem.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the tokenCount-th piece (1-based) of input split on delim, for example "a,b,c" with
    ''' "," and 2 gives "b"; if there are fewer pieces, or tokenCount is zero or negative, it
    ''' returns Nothing.
    ''' </summary>
    Public Function strToken(ByRef input As String, ByRef delim As String, ByRef tokenCount As Integer) As String
        Dim tl As Integer = 0
        Dim RtnStr As String = Nothing
        Dim tstrArry() As String = Split(input, delim)
        For Each Item In tstrArry
            tl += 1
            If tl = tokenCount Then
                RtnStr = Item
                Exit For
            End If
        Next
        Return RtnStr
    End Function

    ''' <summary>
    ''' Each character becomes two uppercase hex digits followed by a space, for example "AB"
    ''' becomes "41 42 ".
    ''' </summary>
    Public Function str2hex(ByVal str As String) As String
        Dim a As Byte
        Dim buf As String = ""
        For i = 0 To str.Length - 1
            a = Asc(str.Substring(i, 1))
            buf += System.Convert.ToString(a, 16).PadLeft(2, "0").PadRight(3, " ").ToUpper
        Next i
        str2hex = buf
    End Function

    ''' <summary>
    ''' baLen acts as an exclusive end index, not a count from bastart; bytes {&amp;H0A, &amp;HFF}
    ''' with 0 and 2 give "0a ff ", in lowercase with a trailing space.
    ''' </summary>
    Public Function barray2hex(ByVal barray As Byte(), ByVal bastart As Integer, ByVal baLen As Integer) As String
        Dim a As Byte = 0
        Dim buf As String = ""
        For i = bastart To baLen - 1
            a = (barray(i))
            buf += System.Convert.ToString(a, 16).PadLeft(2, "0").PadRight(3, " ")
        Next i
        barray2hex = buf
    End Function

    ''' <summary>
    ''' The dialog is shown first; the T1, T2 and T3 commands then send the current pingTarget,
    ''' pingRepeat and pingDelay values, but only if the transport is ready.
    ''' </summary>
    Private Sub ConfigureToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ConfigureToolStripMenuItem2.Click
        Form8.TextBox1.Text = pingTarget
        Form8.ComboBox1.SelectedItem = pingRepeat
        Form8.ComboBox2.SelectedItem = pingDelay
        Form8.ShowDialog(Me)

        If hostif = "UART" Then
            If SerialPort1.IsOpen = False Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        sendCMDBlocking("T1=" & pingTarget, cmdTimeout)
        sendCMDBlocking("T2=" & pingRepeat, cmdTimeout)
        sendCMDBlocking("T3=" & pingDelay, cmdTimeout)
    End Sub

    Private Sub ExecuteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExecuteToolStripMenuItem.Click
        rtr = False
        If hostif = "UART" Then
            If SerialPort1.IsOpen = False Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        ' The timeout allows one command timeout plus one delay for each ping plus one extra; for
        ' example, cmdTimeout 1000, pingDelay 500 and pingRepeat 3 give 1500 × 4 = 6000.
        sendCMDBlocking("T0", (cmdTimeout + CInt(pingDelay)) * (CInt(pingRepeat) + 1))
    End Sub

    Private Sub PingToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PingToolStripMenuItem1.Click

        If hostif = "UART" Then
            If SerialPort1.IsOpen = False Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Exit Sub
            End If
        ElseIf hostif = "HID" Then
            If Not myDeviceDetected Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Exit Sub
            End If
        End If
        ' Sends the T? query with the usual command timeout, after the same transport check as the
        ' other ping actions.
        sendCMDBlocking("T?", cmdTimeout)

    End Sub

    Private Sub BCM9WCD1EVAl1LToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BCM9WCD1EVAl1LToolStripMenuItem.Click
        Dim pinfo As String
        Dim dpath As String
        Dim si As New SYSTEM_INFO
        ' GetNativeSystemInfo fills si with the native processor architecture, which is read only
        ' on a 64-bit OS; a 32-bit OS always gets dpinst.exe.
        If System.Environment.Is64BitOperatingSystem = True Then
            GetNativeSystemInfo(si)
            printText(vbNewLine & "Installing 64-bit Serial-to-USB drivers...")
            If si.wProcessorArchitecture = 9 Then
                dpath = Application.StartupPath + "\drivers\BCM9WCD1EVAL1\dpinst_amd64.exe"
            Else
                dpath = Application.StartupPath + "\drivers\BCM9WCD1EVAL1\dpinst_amd64.exe"
            End If
        Else
            printText(vbNewLine & "Installing 32-bit Serial-to-USB drivers...")
            dpath = Application.StartupPath + "\drivers\BCM9WCD1EVAL1\dpinst.exe"
        End If

        pinfo = ""
        ' An OS name containing "Windows XP" adds the /lm argument to the installer.
        If My.Computer.Info.OSFullName.Contains("Windows XP") Then
            printText("Windows XP found, using lagacy mode!" & vbNewLine)
            pinfo = "/lm"
        End If

        Using myProcess As New Process
            myProcess.StartInfo.FileName = dpath
            myProcess.StartInfo.Arguments = pinfo
            myProcess.StartInfo.UseShellExecute = True
            myProcess.StartInfo.CreateNoWindow = False
            ' This relative working directory resolves against the process's current directory,
            ' not Application.StartupPath.
            myProcess.StartInfo.WorkingDirectory = "drivers"
            Try
                myProcess.Start()
                ' WaitForExit blocks the UI thread until the installer ends; an exit code above
                ' zero is reported as Completed, and zero or below as Failed.
                myProcess.WaitForExit()
                If myProcess.ExitCode > 0 Then
                    printText("Completed" & vbNewLine)
                Else
                    printText("Failed" & vbNewLine)
                End If
                If myProcess IsNot Nothing Then
                    myProcess.Close()
                End If
            Catch ex As Exception
                ' A start-up exception whose message contains "canceled" is reported as Canceled
                ' with no message box; any other exception is shown and reported as Failed.
                If ex.Message.Contains("canceled") = True Then
                    printText("Canceled" & vbNewLine)
                Else
                    MsgBox(ex.Message)
                    printText("Failed" & vbNewLine)
                End If
            End Try
        End Using
    End Sub

    Private Sub CYW9WCD1EVAL1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CYW9WCD1EVAL1ToolStripMenuItem.Click
        Dim pinfo As String
        Dim dpath As String

        pinfo = ""
        ' Runs the bundled installer with no arguments and reports the result with the same
        ' exit-code and exception rules as the handler above.
        dpath = Application.StartupPath + "\drivers\CYW9WCD1EVAL1\InstallDriver.exe"
        printText(vbNewLine & "Installing Serial-to-USB drivers(libusbk)...")
        Using myProcess As New Process
            myProcess.StartInfo.FileName = dpath
            myProcess.StartInfo.Arguments = pinfo
            myProcess.StartInfo.UseShellExecute = True
            myProcess.StartInfo.CreateNoWindow = False
            myProcess.StartInfo.WorkingDirectory = "drivers\CYW9WCD1EVAL1"
            Try
                myProcess.Start()
                myProcess.WaitForExit()
                If myProcess.ExitCode > 0 Then
                    printText("Completed" & vbNewLine)
                Else
                    printText("Failed" & vbNewLine)
                End If
                If myProcess IsNot Nothing Then
                    myProcess.Close()
                End If
            Catch ex As Exception
                If ex.Message.Contains("canceled") = True Then
                    printText("Canceled" & vbNewLine)
                Else
                    MsgBox(ex.Message)
                    printText("Failed" & vbNewLine)
                End If
            End Try
        End Using
    End Sub

    Private Sub StartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StartToolStripMenuItem.Click
        Dim cmdStr As String
        Dim ssidStr As String
        Dim KeyStr As String

        cmdStr = vbNewLine
        ssidStr = "wifi-test"
        KeyStr = "pass1234"
        ' Runs only when the OS name contains "Windows 7" or "Windows 10"; the settings are
        ' printed first, then applied with netsh.
        If My.Computer.Info.OSFullName.Contains("Windows 7") = True Or My.Computer.Info.OSFullName.Contains("Windows 10") = True Then
            cmdStr += "=====================================" & vbNewLine
            cmdStr += "SSID:     " & ssidStr & vbNewLine
            cmdStr += "Key:      " & KeyStr & vbNewLine
            cmdStr += "Security: WPA-Mixed" & vbNewLine
            cmdStr += "DHCP:     None" & vbNewLine
            cmdStr += "=====================================" & vbNewLine
            cmdStr += "Starting Windows 7/10 wlan hostednetwork" & vbNewLine & vbNewLine
            printText(cmdStr)
            ' Both Shell calls wait for netsh to finish, so the network settings are in place
            ' before the start command runs.
            Shell("netsh wlan set hostednetwork mode=allow ""ssid=" & ssidStr & """ ""key=" & KeyStr & """ keyUsage=persistent", AppWinStyle.Hide, True)
            Shell("netsh wlan start hostednetwork", AppWinStyle.Hide, True)
            StartToolStripMenuItem.Checked = True
            StopToolStripMenuItem.Checked = False
        Else
            MsgBox("Not available! Only Windows 7/10 versions", MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub StopToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StopToolStripMenuItem.Click
        If My.Computer.Info.OSFullName.Contains("Windows 7") = True Or My.Computer.Info.OSFullName.Contains("Windows 10") = True Then
            printText(vbNewLine & "Stopping Windows 7/10 wlan hostednetwork" & vbNewLine & vbNewLine)
            ' Unlike the start commands, this Shell call does not wait for netsh to finish before
            ' the menu checks are updated.
            Shell("netsh wlan stop hostednetwork", AppWinStyle.Hide)
            StartToolStripMenuItem.Checked = False
            StopToolStripMenuItem.Checked = True
        Else
            MsgBox("Not available! Only Windows 7/10 versions", MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub ShowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowToolStripMenuItem.Click
        printText(vbNewLine & "Showing Windows 7/10 wlan hostednetwork" & vbNewLine & vbNewLine)
        ' The status window is shown in front and the call waits for it to close; the menu is then
        ' marked as started whatever netsh reports.
        Shell("netsh wlan show hostednetwork", AppWinStyle.NormalFocus, True)
        StartToolStripMenuItem.Checked = True
        StopToolStripMenuItem.Checked = False
    End Sub
End Class
