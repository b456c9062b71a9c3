' Runs the main window's startup, layout, text log and serial-port handling. Load copies saved
' settings into shared fields and menu check states, then fills the baud-rate menu. Resize places
' the log box, input box and two buttons from the current window size. The configure dialog lists
' Plug and Play COM devices through getSerialPortNames, opens the chosen port with openSP and sets
' hostif to "UART"; the baud-rate menu sends the new rate to the module and reopens the port.
' printText appends output to the log box, and Exit closes whichever interface hostif names before
' saving settings and ending the process.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.IO
Imports System.Object
Imports System.Text
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grows the window, lays out its controls, then loads settings. The outer Catch is empty, so
    ''' if any step after the inner Try throws, the rest is skipped, including the reset of startUp
    ''' at the end.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Text = "Pellemex Systems eS-WiFI Demo"
        Width = 800
        ' Width is fixed at 800, while height grows by 156 over the designer value; Form1_Resize
        ' is called directly because these assignments alone are not relied on to lay out the
        ' controls.
        Height = Height + 156

        ' this will thrash all components on the form
        Form1_Resize(vbNull, Nothing)

        Try
            ' The assembly file's last-write time is shown as yyyyMMdd beside the four-part
            ' version. openSP and the Close menu build the same title again.
            Dim fi As FileInfo = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
            Dim dateModified As DateTime = fi.LastWriteTime

            Text = "Pellemex Systems eS-WiFI Demo - " &
                    "v" & My.Application.Info.Version.Major & "." &
                    My.Application.Info.Version.Minor & "." &
                    My.Application.Info.Version.Build & "." &
                    My.Application.Info.Version.Revision & " - " &
                    Format(dateModified, "yyyyMMdd")

            ProgramMACAddressToolStripMenuItem.Visible = False
            R0ToolStripMenuItem.Visible = False

            HIDToolStripMenuItem.Enabled = False
            HIDToolStripMenuItem.Visible = False

            CloudToolStripMenuItem.Enabled = False
            CloudToolStripMenuItem.Visible = False

            SPIToolStripMenuItem.Enabled = False
            SPIToolStripMenuItem.Visible = False

            ContinuousSendToolStripMenuItem.Enabled = True
            ContinuousSendToolStripMenuItem.Visible = True

            DriveToolStripMenuItem.Enabled = False
            DriveToolStripMenuItem.Visible = False

            Form4.ComboBox1.Items.Add("WS")
            Form4.ComboBox1.Items.Add("WSS")

            ' Failures here, such as Convert.ToInt32 on a non-numeric setting, show a message box.
            ' Loading then goes on with the packet, continuous-send and baud-rate settings below,
            ' but fields after the failing line keep their earlier values.
            Try

                OnToolStripMenuItem.Checked = debugEcho
                OffToolStripMenuItem.Checked = Not (debugEcho)

                WindowsToolStripMenuItem.Checked = debugWiFi
                ESWiFiToolStripMenuItem.Checked = Not (debugWiFi)

                OnToolStripMenuItem1.Checked = performanceDisplay
                OffToolStripMenuItem1.Checked = Not (performanceDisplay)

                jtag = "BCM9WCD1EVAL1"
                EVBToolStripMenuItem.Checked = True
                JLinkToolStripMenuItem.Checked = False
                STLinkToolStripMenuItem.Checked = False

                RepeatToolStripComboBox.ComboBox.SelectedIndex = 0
                DelayToolStripComboBox.ComboBox.SelectedIndex = 1

                Windows7SoftAPToolStripMenuItem.Visible = True

                If My.Computer.Info.OSFullName.Contains("Windows 7") Then
                    Windows7SoftAPToolStripMenuItem.Visible = True
                    StartToolStripMenuItem.Checked = False
                    StopToolStripMenuItem.Checked = True
                End If

                serverAddr = My.Settings.TFTPSERVERADDR
                serverPort = Convert.ToInt32(My.Settings.TFTPSERVERPORT)

                ' An empty saved path falls back to a "files" folder under Program Files; on a
                ' 64-bit OS the x86 Program Files folder is used.
                If (My.Settings.TFTPLFP = "") Then
                    If Environment.Is64BitOperatingSystem Then
                        localPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Pellemex Systems\eS-WiFi\files"
                    Else
                        localPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Pellemex Systems\eS-WiFi\files"
                    End If
                Else
                    localPath = My.Settings.TFTPLFP
                End If

                localFile = My.Settings.TFTPLFN
                remoteFile = My.Settings.TFTPRFN

                ' The web server address is loaded only when debugWiFi is set; the port, root and
                ' default page are always loaded.
                If debugWiFi Then
                    webServerAddr = My.Settings.WEBADDR
                End If

                webServerPort = Convert.ToInt32(My.Settings.WEBPORT)

                ' Same fallback rule as localPath, with a "web_server" folder in place of "files".
                If (My.Settings.WEBRP = "") Then
                    If Environment.Is64BitOperatingSystem Then
                        webServerRoot = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Pellemex Systems\eS-WiFi\web_server"
                    Else
                        webServerRoot = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Pellemex Systems\eS-WiFi\web_server"
                    End If
                Else
                    webServerRoot = My.Settings.WEBRP
                End If

                webServerDefaultPage = My.Settings.WEBDP

                ssid = My.Settings.SSID
                pass = My.Settings.PASS
                security = Convert.ToInt32(My.Settings.SECURITY)
                dhcp = Convert.ToInt32(My.Settings.DHCP)
                ipaddr = My.Settings.IPADDR

                ' cloud settings
                socketP0 = My.Settings.SOCKETP0
                proto = My.Settings.PROTO
                pbtopic = My.Settings.PBTOPIC
                sbtopic = My.Settings.SBTOPIC
                mqttmode = My.Settings.MQTTMODE
                mqttun = My.Settings.MQTTUN
                mqttpswd = My.Settings.MQTTPSWD

                locport = My.Settings.LOCPORT
                remip = My.Settings.REMIP
                dns = My.Settings.DNS
                remport = My.Settings.REMPORT
                scmode = My.Settings.SCMODE

                ToolStripComboBox3.SelectedItem() = My.Settings.SPICLOCK

                ' Setup TX Packet Sequencing options
                TXPacketSequencingToolStripMenuItem.Checked = True

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' RPMODE is used directly as an index, so it must lie within ToolStripComboBox2's item
            ' range or this line throws into the silent outer Catch.
            ToolStripComboBox2.SelectedIndex = My.Settings.RPMODE
            ToolStripTextBox16.Text = My.Settings.RPDESTADDR
            ToolStripTextBox19.Text = My.Settings.RPDESTMAC
            ToolStripTextBox18.Text = My.Settings.RPSRCADDR
            ToolStripTextBox17.Text = My.Settings.RPSRCMAC
            ToolStripTextBox10.Text = My.Settings.PACKETFILTER

            ToolStripTextBox23.Text = My.Settings.CSSIZE
            ToolStripTextBox24.Text = My.Settings.CSDELAY
            ToolStripTextBox22.Text = My.Settings.CSPCNT

            ' Setup UART baud rate options
            BaudRateToolStripComboBox.Items.Clear()
            BaudRateToolStripComboBox.Items.Add(1200)
            BaudRateToolStripComboBox.Items.Add(2400)
            BaudRateToolStripComboBox.Items.Add(4800)
            BaudRateToolStripComboBox.Items.Add(9600)
            BaudRateToolStripComboBox.Items.Add(19200)
            BaudRateToolStripComboBox.Items.Add(38400)
            BaudRateToolStripComboBox.Items.Add(57600)
            BaudRateToolStripComboBox.Items.Add(115200)
            BaudRateToolStripComboBox.Items.Add(230400)
            BaudRateToolStripComboBox.Items.Add(460800)
            BaudRateToolStripComboBox.Items.Add(921600)
            BaudRateToolStripComboBox.Items.Add(1152000)
            BaudRateToolStripComboBox.Items.Add(1382400)
            BaudRateToolStripComboBox.Items.Add(1612800)
            BaudRateToolStripComboBox.Items.Add(1843200)
            BaudRateToolStripComboBox.Items.Add(2073600)

            ' baudrate is set from settings here but no item in the combo box is selected, so
            ' SelectedIndexChanged does not fire during load.
            baudrate = My.Settings.UARTBAUDRATE

            ' The second SPI clock combo box mirrors the selection that was just restored into the
            ' first.
            ToolStripComboBox4.SelectedItem() = ToolStripComboBox3.SelectedItem()

            startUp = False

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Repaints at once and handles pending window messages, so the form is drawn right away when
    ''' it gains focus.
    ''' </summary>
    Private Sub Form1_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Refresh()
        Application.DoEvents()
    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' All positions are measured from the bottom edge minus this margin. Only the constant is
        ' divided by AutoScaleFactor, not the whole expression. At scale 1 and Height 600,
        ' TextBox1 is 400 high, TextBox3 sits at y 450, and the buttons sit at y 466 and 504, 100
        ' pixels in from the right edge.
        Dim y_margin As Integer = 200

        ' rsize_count starts at 1 and is never set to 0, so layout is applied on every call.
        If (rsize_count > 0) Then

            ' resize text box to match window
            TextBox1.Location = New Drawing.Point(18 / AutoScaleFactor.Width, 40 / AutoScaleFactor.Height)
            TextBox1.Width = Width - 55 / AutoScaleFactor.Width
            TextBox1.Height = Height - y_margin / AutoScaleFactor.Height

            TextBox3.Location = New Drawing.Point(18 / AutoScaleFactor.Width, Height - (y_margin - 50) / AutoScaleFactor.Height)
            TextBox3.Width = Width - 120 / AutoScaleFactor.Width

            Button1.Location = New Drawing.Point(Width - 100 / AutoScaleFactor.Width, Height - (y_margin - 66) / AutoScaleFactor.Height)
            Button2.Location = New Drawing.Point(Width - 100 / AutoScaleFactor.Width, Height - (y_margin - 104) / AutoScaleFactor.Height)

        Else
            rsize_count = 1
        End If

    End Sub

    Private Sub AboutToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem1.Click
        AboutBox1.Show()
    End Sub

    ''' <summary>
    ''' Does nothing while performanceDisplay is on. Every exception is swallowed, so a failed
    ''' append leaves the log unchanged.
    ''' </summary>
    Public Sub printText(ByRef msg As String)
        If Not performanceDisplay Then

            Try
                TextBox1.Focus()
                ' Text that already holds a carriage return is appended as is. Bare line feeds
                ' become CRLF, because a multiline TextBox breaks lines only on CRLF.
                If msg.Contains(vbCr) Then
                    TextBox1.AppendText(msg)
                Else
                    TextBox1.AppendText(msg.Replace(vbLf, vbCrLf))
                End If

                ' After 2,000,000 characters, the first 4096 are dropped. The log then grows again
                ' until it passes the cap, so each trim is small.
                If TextBox1.Text.Length > 2000000 Then
                    TextBox1.Text = TextBox1.Text.Substring(4096)
                End If

                ' Moves the caret to the end and scrolls, so the newest text stays in view after
                ' every append.
                TextBox1.SelectionStart = TextBox1.Text.Length
                TextBox1.ScrollToCaret()

            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' The parity and stopbits integers are cast to the Parity and StopBits enums, so parity 0 is
    ''' None, 1 is Odd and 2 is Even, and stopbits 1 is One. An open failure, such as a busy or
    ''' unknown port name, shows a message box and leaves the title unchanged.
    ''' </summary>
    Sub openSP(ByRef commport As String, ByRef baud_rate As Integer, ByRef parity As Integer, ByRef datawidth As Integer, ByRef stopbits As Integer)

        SerialPort1.PortName = commport
        SerialPort1.BaudRate = baud_rate
        SerialPort1.DataBits = datawidth
        SerialPort1.Parity = parity
        SerialPort1.StopBits = stopbits
        SerialPort1.WriteTimeout = 1000
        SerialPort1.ReadTimeout = spTimeout

        SerialPort1.Handshake = IO.Ports.Handshake.None
        ' Code page 437 is a single-byte encoding, so each received byte becomes exactly one
        ' character and back again.
        SerialPort1.Encoding = System.Text.Encoding.GetEncoding(437)
        ' A threshold of 1 raises DataReceived for every byte that arrives.
        SerialPort1.ReceivedBytesThreshold = 1

        Try
            SerialPort1.Open()

            ' The title shows only "n" for no parity or "p" for any other parity, for example
            ' "COM3:115200,8,n,1".
            Dim p As String = "n"
            If parity > 0 Then
                p = "p"
            End If
            Dim fi As FileInfo = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
            Dim dateModified As DateTime = fi.LastWriteTime

            Text = "Pellemex Systems eS-WiFI Demo - " &
                    "v" & My.Application.Info.Version.Major & "." &
                    My.Application.Info.Version.Minor & "." &
                    My.Application.Info.Version.Build & "." &
                    My.Application.Info.Version.Revision & " - " &
                    Format(dateModified, "yyyyMMdd") & " " &
                    SerialPort1.PortName & ":" &
                    baud_rate & "," &
                    datawidth & "," &
                    p & "," &
                    stopbits

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Changes the read timeout of the current port. The next openSP resets it to spTimeout.
    ''' </summary>
    Sub setSPTimeout(ByRef ms As Integer)
        SerialPort1.ReadTimeout = ms
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click

        ' Each shutdown step runs inside one Try, so an exception skips the remaining close steps.
        ' Settings are still saved, because Save sits outside the Try.
        Try
            ' close background workers.
            bw.CancelAsync()
            bwDRDY.CancelAsync()

            If My.Computer.Info.OSFullName.Contains("Windows 7") Then
                Shell("netsh wlan stop hostednetwork", AppWinStyle.Hide)
            End If

            If hostif = "UART" Then
                If SerialPort1.IsOpen Then
                    SerialPort1.DiscardInBuffer()
                    SerialPort1.Close()
                    SerialPort1.Dispose()
                End If
            End If

            If hostif = "HID" Then
                CloseCommunications()
            End If

            ' For SPI, the 250 ms pause gives code that polls appCancel time to see the flag
            ' before End stops the process.
            If hostif = "SPI" Then
                appCancel = True
                Thread.Sleep(250)
            End If

        Catch ex As Exception

        End Try

        My.Settings.Save()

        End

    End Sub

    Private Sub ClearScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearScreenToolStripMenuItem.Click
        TextBox1.Text = ""

        ' After clearing the log, an empty command is sent only when the link is usable: an open
        ' port for UART, or a detected device for HID.
        If hostif = "UART" Then
            If SerialPort1.IsOpen Then
                sendCMD("")
            End If
        ElseIf hostif = "HID" Then
            If myDeviceDetected Then
                sendCMD("")
            End If
        End If

    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' Copies the whole log through the selection, then collapses the selection to the start.
        TextBox1.SelectAll()
        Clipboard.SetDataObject(TextBox1.SelectedText)
        TextBox1.Select(0, 0)
    End Sub

    ''' <summary>
    ''' Lists Plug and Play devices with no error code whose caption contains "(COM". It then fills
    ''' cb with the entries that contain type. A failed query or an unexpected device name is
    ''' reported in a message box.
    ''' </summary>
    Sub getSerialPortNames(ByRef cb As ComboBox, ByRef type As String)
        Try

            Dim numbers As Integer = 0
            Dim idx As Integer = 0
            Dim longest_str As Integer = 0

            'create a query to find the available Serial Ports
            Dim searcher As New ManagementObjectSearcher("root\cimv2",
              "SELECT * FROM Win32_PnPEntity WHERE ConfigManagerErrorCode = 0")

            ' Get the data
            Dim Coms As New List(Of String)
            Dim output As New List(Of String)

            Dim name As String = ""
            Dim caption As String = ""
            For Each item As ManagementObject In searcher.Get()
                If item IsNot Nothing Then

                    ' Devices with an empty caption are skipped. Only captions containing "(COM"
                    ' add the device Name to the list.
                    caption = item("Caption")

                    If caption <> "" Then
                        If (caption.Contains("(COM")) Then
                            Coms.Add(item("Name"))
                        End If
                    End If

                End If
            Next

            For Each comName As String In Coms

                ' Starts 7 characters from the end of Name, which fits a two-digit port. For "USB
                ' Serial Port (COM12)" the index lands on "(", is moved past it, and "COM12" is
                ' collected up to ")". For "Port (COM3)" it lands one character earlier and
                ' collects " COM3", and Trim removes the space when the entry is added to cb.
                idx = comName.Length - 7

                ' find longest string
                If comName.Length > longest_str Then
                    longest_str = comName.Length
                End If

                ' skip open parenthesis
                While comName.Substring(idx, 1) = "("
                    idx = idx + 1
                End While

                ' get port name
                While comName.Substring(idx, 1) <> ")"
                    If comName.Substring(idx, 1) <> "(" Then
                        name = name + comName.Substring(idx, 1)
                    Else
                        name = name + ""
                    End If
                    idx = idx + 1
                End While

                ' Entries take the form "COM12: USB Serial Port (COM12)". The configure handler
                ' later cuts this at the colon to get the port name.
                output.Add(name & ": " & comName)
                name = ""
                numbers = numbers + 1

            Next

            output.Sort()

            cb.Items.Clear()
            If debugComPort Then
                printText("[Configure/Open] Type: " & type & vbCrLf)
            End If

            ' extract out only those of the right type.
            For Each entry As String In output
                If debugComPort Then
                    printText("[Configure/Open] Elements: " & entry & vbCrLf)
                End If
                ' A substring match on the whole entry. Each entry contains "(COM", so a type of
                ' "COM" keeps them all.
                If entry.Contains(type) Then
                    cb.Items.Add(Trim(entry))
                End If
            Next

            cb.Sorted = True

            ' "NONE" keeps the list non-empty, so setting SelectedIndex to 0 below cannot fail.
            If cb.Items.Count = 0 Then
                cb.Items.Add("NONE")
            End If

            cb.SelectedIndex = 0

        Catch err As Exception
            MessageBox.Show("An error occurred while querying for Serial Ports: " & err.Message)
        End Try

    End Sub

    Private Sub ConfigureToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ConfigureToolStripMenuItem3.Click

        getSerialPortNames(Form3.ComboBox1, "COM")


        If debugComPort Then
            printText("[Configure/Open] comPort = " & comPort & vbCrLf)
        End If

        ' The port is closed only after the user confirms with OK. Cancel leaves the current
        ' connection and hostif unchanged.
        If Form3.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            If (SerialPort1.IsOpen) Then
                SerialPort1.DiscardInBuffer()
                SerialPort1.Close()
            End If

            Dim ListOfSerialPorts() As String = IO.Ports.SerialPort.GetPortNames()

            ' The port is reopened only if the OS reports at least one serial port. The upper
            ' bound is -1 for an empty array.
            If (ListOfSerialPorts.GetUpperBound(0) > -1) Then

                comPort = CStr(Form3.ComboBox1.SelectedItem)

                ' Cuts the "name: caption" entry at the first colon, so "COM12: USB Serial Port
                ' (COM12)" becomes "COM12"; "NONE" stays whole and fails to open below.
                comPort = comPort.Split(":"c)(0)

                ' The chosen rate is saved to settings before the open is tried, so it is kept
                ' even if openSP fails.
                baudrate = Form3.ComboBox2.SelectedItem.ToString

                My.Settings.UARTBAUDRATE = baudrate

                If debugComPort Then
                    printText("[Configure/Open] comPort = " & comPort & vbCrLf)
                End If

                openSP(comPort, CInt(baudrate), Form3.ComboBox3.SelectedIndex, CInt(Form3.ComboBox4.SelectedItem), CInt(Form3.ComboBox5.SelectedItem))
                Form3.ComboBox1.SelectedItem() = comPort

                If debugComPort Then
                    printText("[Configure/Open] Form3.ComboBox1.SelectedItem = " & Form3.ComboBox1.SelectedItem & vbCrLf)
                End If

            End If

            ' hostif and rtr are set whenever the dialog returns OK, whether or not a port opened.
            hostif = "UART"

            rtr = True

        End If

    End Sub

    Private Sub BaudRateToolStripComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles BaudRateToolStripComboBox.SelectedIndexChanged

        ' The rate change is sent to the module at the old rate. The port is then closed and
        ' reopened at the new rate, with the parity, data bits and stop bits still chosen in the
        ' configure dialog. "U?" is sent last, so it travels at the new rate.
        Dim sb As String = BaudRateToolStripComboBox.ComboBox.SelectedItem.ToString
        Dim buffer(256) As Byte
        Dim msgBuff As String = ""

        If SerialPort1.IsOpen Then

            Try

                sendCMDBlocking("U2=" & sb, cmdTimeout)

                sendCMD("U0")

                If SerialPort1.IsOpen Then
                    SerialPort1.Close()
                End If

                baudrate = sb
                openSP(comPort, CInt(baudrate), Form3.ComboBox3.SelectedIndex, CInt(Form3.ComboBox4.SelectedItem), CInt(Form3.ComboBox5.SelectedItem))

                sendCMDBlocking("U?", cmdTimeout)

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Else
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
        End If

    End Sub

    ''' <summary>
    ''' Closes and disposes the port, then resets the title to version and date, which drops the
    ''' port details that openSP added.
    ''' </summary>
    Private Sub CloseToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem1.Click

        If (SerialPort1.IsOpen) Then
            SerialPort1.DiscardInBuffer()
            SerialPort1.Close()
            SerialPort1.Dispose()
        End If

        Dim fi As FileInfo = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim dateModified As DateTime = fi.LastWriteTime

        Text = "Pellemex Systems eS-WiFI Demo - " &
                "v" & My.Application.Info.Version.Major & "." &
                My.Application.Info.Version.Minor & "." &
                My.Application.Info.Version.Build & "." &
                My.Application.Info.Version.Revision & " - " &
                Format(dateModified, "yyyyMMdd")

    End Sub

    ''' <summary>
    ''' Saves the current My.Settings values, which the Exit handler also does before ending.
    ''' </summary>
    Private Sub SaveSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveSettingsToolStripMenuItem.Click
        My.Settings.Save()
    End Sub
End Class
