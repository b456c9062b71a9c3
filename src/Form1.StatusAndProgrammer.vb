' Runs the form's device menus: the status items send a short query command to the module over the
' chosen host interface, and the JTAG items record which adapter later OpenOCD runs will use. The
' query handlers all share one guard. UART needs SerialPort1 open and HID needs myDeviceDetected;
' then the command goes to sendCMDBlocking with cmdTimeout. The adapter handlers write the shared
' jtag field and tick only their own item, so the menu acts as a radio group. Verify reads jtag,
' detects the MCU family through detectSTM32, and builds an OpenOCD command line from jtag, the
' family config and the flash address. So an adapter should be chosen before verifying.
Imports System.Management
Imports Aardvark
Imports Cheetah
Imports System.Threading.Thread

Imports System.IO
Imports Microsoft.Win32
Imports System
Imports System.Configuration
Imports System.Windows.Forms
Imports System.IO.Ports
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class Form1
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Sends the "C?" query. The same guard appears in every query handler: if hostif is neither
    ''' "UART" nor "HID", neither check applies and the command is sent anyway.
    ''' </summary>
    Private Sub ConnectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectionToolStripMenuItem.Click
        Dim cmd As String = "C?"

        ' UART needs an open port and HID needs a detected device. Each failure shows its own
        ' message and returns before anything is sent.
        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        ' Blocks until sendCMDBlocking returns or cmdTimeout runs out; any reply is handled inside
        ' that call, not here.
        sendCMDBlocking(cmd, cmdTimeout)

    End Sub


    ''' <summary>
    ''' Same guard and blocking send as the other queries, with "P?" as the command.
    ''' </summary>
    Private Sub ProtocolToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProtocolToolStripMenuItem1.Click
        Dim cmd As String = "P?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Same pattern, sending "U?".
    ''' </summary>
    Private Sub PortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortToolStripMenuItem.Click
        Dim cmd As String = "U?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Same pattern, sending "R?".
    ''' </summary>
    Private Sub ReceiveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiveToolStripMenuItem.Click
        Dim cmd As String = "R?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Same pattern, sending "S?".
    ''' </summary>
    Private Sub SendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripMenuItem.Click
        Dim cmd As String = "S?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Sends a bare "?" with no letter prefix, unlike the other queries, through the same guard.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim cmd As String = "?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Same pattern, sending "B?".
    ''' </summary>
    Private Sub CommInterfaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommInterfaceToolStripMenuItem.Click
        Dim cmd As String = "B?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Same pattern, sending "A?".
    ''' </summary>
    Private Sub AccessPointToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccessPointToolStripMenuItem1.Click
        Dim cmd As String = "A?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Same pattern, sending "Z?".
    ''' </summary>
    Private Sub SystemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemToolStripMenuItem.Click
        Dim cmd As String = "Z?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub

    ''' <summary>
    ''' Same pattern, sending "G?".
    ''' </summary>
    Private Sub GPIOGToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPIOGToolStripMenuItem.Click
        Dim cmd As String = "G?"

        If (hostif = "UART" AndAlso SerialPort1.IsOpen = False) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Exit Sub
        ElseIf (hostif = "HID") AndAlso (myDeviceDetected = False) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Exit Sub
        End If


        sendCMDBlocking(cmd, cmdTimeout)

    End Sub


    ''' <summary>
    ''' Each adapter handler sets jtag and then writes all six Checked flags, so only the clicked
    ''' item stays ticked. Verify turns this value into an OpenOCD config path and appends ".cfg"
    ''' because it lacks one, giving "BCM9WCD1EVAL1.cfg".
    ''' </summary>
    Private Sub EVBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EVBToolStripMenuItem.Click
        jtag = "BCM9WCD1EVAL1"
        EVBToolStripMenuItem.Checked = True
        JLinkToolStripMenuItem.Checked = False
        STLinkToolStripMenuItem.Checked = False
        OlimexARMUSBOCDToolStripMenuItem.Checked = False
        OLimexARNUSBTINYToolStripMenuItem.Checked = False
        OlimexARMUSBTINYHToolStripMenuItem.Checked = False
    End Sub

    Private Sub JLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JLinkToolStripMenuItem.Click
        ' Already ends in ".cfg", so verify uses it as is:
        ' "./download/Tools/OpenOCD<ver>/jlink.cfg".
        jtag = "jlink.cfg"
        EVBToolStripMenuItem.Checked = False
        JLinkToolStripMenuItem.Checked = True
        STLinkToolStripMenuItem.Checked = False
        OlimexARMUSBOCDToolStripMenuItem.Checked = False
        OLimexARNUSBTINYToolStripMenuItem.Checked = False
        OlimexARMUSBTINYHToolStripMenuItem.Checked = False
    End Sub

    Private Sub OlimexARMUSBOCDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OlimexARMUSBOCDToolStripMenuItem.Click
        ' A jtag value containing "Olimex" makes verify take OpenOCD from the OPENOCD_OLIMEX_VER
        ' directory instead of OPENOCD_BCM_VER.
        jtag = "Olimex_ARM-USB-OCD"
        EVBToolStripMenuItem.Checked = False
        JLinkToolStripMenuItem.Checked = False
        STLinkToolStripMenuItem.Checked = False
        OlimexARMUSBOCDToolStripMenuItem.Checked = True
        OLimexARNUSBTINYToolStripMenuItem.Checked = False
        OlimexARMUSBTINYHToolStripMenuItem.Checked = False
    End Sub

    Private Sub OLimexARNUSBTINYToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OLimexARNUSBTINYToolStripMenuItem.Click
        jtag = "Olimex_ARM-USB-OCD"
        EVBToolStripMenuItem.Checked = False
        JLinkToolStripMenuItem.Checked = False
        STLinkToolStripMenuItem.Checked = False
        OlimexARMUSBOCDToolStripMenuItem.Checked = False
        OLimexARNUSBTINYToolStripMenuItem.Checked = True
        OlimexARMUSBTINYHToolStripMenuItem.Checked = False
    End Sub

    Private Sub OlimexARMUSBTINYHToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OlimexARMUSBTINYHToolStripMenuItem.Click
        ' Also contains "Olimex", so it uses the Olimex OpenOCD version directory too.
        jtag = "Olimex_ARM-USB-OCD-H"
        EVBToolStripMenuItem.Checked = False
        JLinkToolStripMenuItem.Checked = False
        STLinkToolStripMenuItem.Checked = False
        OlimexARMUSBOCDToolStripMenuItem.Checked = False
        OLimexARNUSBTINYToolStripMenuItem.Checked = False
        OlimexARMUSBTINYHToolStripMenuItem.Checked = True
    End Sub

    ''' <summary>
    ''' Asks the user to pick an ST-Link Utility file first. jtag, stLinkPath and the check marks
    ''' change only when that pick succeeds; on cancel the earlier adapter stays selected and only a
    ''' notice is printed.
    ''' </summary>
    Private Sub STLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STLinkToolStripMenuItem.Click
        Dim myInfo As String = ""
        Dim tmp As String
        Dim dlgResult As DialogResult = System.Windows.Forms.DialogResult.None


        myInfo = myInfo & "You must have installed the ST-Link Utility prior to "
        myInfo = myInfo & "using this configuration."

        tmp = myInfo & CrLf & CrLf
        printText(tmp)

        Using fd = New OpenFileDialog
            ' On a 64-bit OS the dialog opens under the 32-bit Program Files folder, otherwise
            ' under the normal one; the user can still browse elsewhere.
            If (System.Environment.Is64BitOperatingSystem = True) Then
                fd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\STMicroelectronics\STM32 ST-LINK Utility\ST-LINK Utility"
            Else
                fd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\STMicroelectronics\STM32 ST-LINK Utility\ST-LINK Utility"
            End If

            dlgResult = fd.ShowDialog

            ' Both OK and a non-empty file name are needed before the selection is accepted.
            If ((dlgResult = DialogResult.OK) And (Not fd.FileName = String.Empty)) Then

                stLinkPath = fd.FileName
                jtag = "ST-Link"

                EVBToolStripMenuItem.Checked = False
                JLinkToolStripMenuItem.Checked = False
                STLinkToolStripMenuItem.Checked = True
                OlimexARMUSBOCDToolStripMenuItem.Checked = False
                OLimexARNUSBTINYToolStripMenuItem.Checked = False
                OlimexARMUSBTINYHToolStripMenuItem.Checked = False
                ' Returns here so that a successful pick never reaches the "not selected" message
                ' below.
                Exit Sub
            Else
                tmp = "***** ST-Link JTAG not selected! *****" & CrLf
                printText(tmp)
            End If
        End Using


    End Sub


    ''' <summary>
    ''' Verify checks the flash against a local binary. It picks the OpenOCD version, detects the
    ''' MCU to choose a config prefix and file filter, asks for a .bin file, then runs OpenOCD with
    ''' verify_image_checksum and reports OK or Failed from the exit code.
    ''' </summary>
    Private Sub VerifyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerifyToolStripMenuItem.Click
        Dim ocdArgs As String = ""
        Dim ocdExec As String = ""
        Dim fpath As String
        Dim OPENOCD_SW_VER As String
        Dim manual_crc As String
        Dim fileFilter As String
        Dim toolDir As String = ""
        Dim tmp As String
        Dim dlgResult As DialogResult
        Dim my_app_addr As String
        Dim mcu As String = ""
        Dim cfg_prefix As String = ""

        dlgResult = DialogResult.None

        'get the address from the drop down menu
        my_app_addr = FlashAddrToolStripTextBox.Text


        fileFilter = ""
        manual_crc = ""
        OPENOCD_SW_VER = ""

        ' A case-sensitive substring test: every Olimex adapter value selects the Olimex OpenOCD
        ' build, and all others, EVB and J-Link included, select the BCM build.
        If (jtag.Contains("Olimex")) Then
            OPENOCD_SW_VER = OPENOCD_OLIMEX_VER
        Else
            OPENOCD_SW_VER = OPENOCD_BCM_VER
        End If

        tmp = CrLf & "Verifying Firmware:" & CrLf & CrLf

        printText(tmp)

        'detect M3/M3G/M3GA/M4G module
        If (Not jtag = "ST-Link") Then
            tmp = ""
            ' detectSTM32 receives the current adapter and returns a family code string compared
            ' below. With ST-Link it is not called, so mcu stays "".
            mcu = detectSTM32(tmp, jtag)
        End If

        ' Each family code sets cfg_prefix, which names two config files later ("<prefix>.cfg" and
        ' "<prefix>-flash-app.cfg"), and a dialog filter. The filter matches both hyphen and
        ' underscore forms, e.g. "x-M3-y.bin" and "x_M3_y.bin".
        If (mcu = "1x") Then
            cfg_prefix = "stm32f1x"
            tmp = "Detected a ISM4319-M3-L44 module." & CrLf & CrLf
            printText(tmp)
            fileFilter = "M3 Bin files|*-M3-*.bin;*_M3_*.bin"
        ElseIf (mcu = "2x") Then
            cfg_prefix = "stm32f2x"
            tmp = "Detected a ISM4319-M3G-L44 or ISM43362-M3G-L44 module." & CrLf & CrLf
            printText(tmp)
            fileFilter = "M3G Bin files|*-M3G-*.bin;*_M3G_*.bin"
        ElseIf (mcu = "4x") Then
            cfg_prefix = "stm32f4x"
            tmp = "Detected a ISM43341-M4G-L44 module." & CrLf & CrLf
            printText(tmp)
            fileFilter = "M4G Bin files|*-M4G-*.bin;*_M4G_*.bin"

        ElseIf (mcu = "41x") Then
            ' "41x" shares the stm32f4x configs with "4x" and differs only in the module text and
            ' file filter.
            cfg_prefix = "stm32f4x"
            tmp = "Detected a ISM4343-WBM-L151." & CrLf & CrLf
            printText(tmp)
            fileFilter = "WBM Bin files|*43-WBM-*.bin;*43_WBM_*.bin"

        ElseIf (mcu = "4390x") Then
            ' Detection cannot tell the two 4390x modules apart, so the Yes/No answer picks the
            ' filter and manual_crc.
            cfg_prefix = "bcm4390x"
            displayText("Detected a ISM4390x module, ")
            If (MsgBox("Is this a ISM43907-WxM-L170?", MsgBoxStyle.YesNo, "ISM4390x") = MsgBoxResult.Yes) Then
                displayText("ISM43907-WxM-L170 module." & CrLf & CrLf)
                manual_crc = "ISM43907_WM_L170-SoC.43909"
                fileFilter = "WxM Bin files|*7-W*M-*.bin;*7_W*M_*.bin"
            Else
                displayText("ISM43903-R48-L54 module." & CrLf & CrLf)
                fileFilter = "R48 Bin files|*-R48-*.bin;*_R48_*.bin"
                manual_crc = "ISM43903_R48_L54-SoC.43909"
            End If
           
        Else
            ' Any other code, including an empty one, stops before the file dialog and before
            ' OpenOCD runs.
            tmp = "Unable to detect processor core!" & CrLf & CrLf
            printText(tmp)
            Exit Sub
        End If

        ' In debug mode the family is echoed in upper case, e.g. "Detected: STM32F2X Family".
        If (jtagDebug = True) Then
            tmp = "Detected: " & cfg_prefix.ToUpper & " Family" & CrLf & CrLf
            printText(tmp)
        End If

        'stlink
        If jtag = "ST-Link" Then
            tmp = "Verification only not support with the ST-Link JTAG device!" & CrLf
            printText(tmp)
            Exit Sub
        End If


        Using openFD = New OpenFileDialog
            ' Combined filter example: "M3 Bin files|*-M3-*.bin;*_M3_*.bin|All Files(*.*)|*.*",
            ' which gives the family filter plus an all-files choice.
            openFD.Filter = fileFilter & "|All Files(*.*)|*.*"
            dlgResult = openFD.ShowDialog


            If ((dlgResult = DialogResult.OK) And (Not openFD.FileName = String.Empty)) Then
                ' Forward slashes are used because OpenOCD parses its commands as Tcl, where a
                ' backslash is an escape character.
                fpath = openFD.FileName.Replace("\", "/")

                tmp = "File: " & fpath & CrLf
                printText(tmp)


                ' Braces make the path one Tcl word, so a path with spaces like {C:/fw/my app.bin}
                ' stays a single argument.
                fpath = "{" & fpath & "}"

                'set the path to openocd
                toolDir = "."
                ' The executable path is relative and starts with ".", so it resolves against the
                ' process's current directory, the same "." used as the working directory below.
                ocdExec = """" & toolDir & "\download\Tools\OpenOCD" & OPENOCD_SW_VER & "\Win32\openocd-all-brcm-libftdi.exe" & """"


                ' The three -f files are read in order: the adapter config, then the target family
                ' config, then the flash-app config. For J-Link on an F2 part they are jlink.cfg,
                ' stm32f2x.cfg and stm32f2x-flash-app.cfg under the same version directory.
                ocdArgs += " -f "
                ' ".cfg" is appended only when the jtag value doesn't already hold it, as detection
                ' does, so both forms name a config file in that directory.
                ocdArgs += "./download/Tools/OpenOCD" + OPENOCD_SW_VER + "/" + jtag + If(jtag.Contains(".cfg"), "", ".cfg")

                ocdArgs += " -f "
                ocdArgs += "./download/Tools/OpenOCD" + OPENOCD_SW_VER + "/" + cfg_prefix + ".cfg"

                ocdArgs += " -f "
                ocdArgs += "./download/Tools/OpenOCD" + OPENOCD_SW_VER + "/" + cfg_prefix + "-flash-app.cfg"

                ' OpenOCD runs -c commands in the order given: init first, so the target is ready
                ' for the verify, and shutdown last so the process exits and WaitForExit returns.
                ocdArgs += " -c init"

                ocdArgs += " -c "
                ' The doubled quotes make the whole verify command, with its path, address and
                ' "bin" type, a single -c argument, as they do for "reset run".
                ocdArgs += """verify_image_checksum " + fpath.Replace("\", "/") + " " + my_app_addr + " bin"""

                ocdArgs += " -c ""reset run"" -c shutdown"

                tmp = CrLf & "Verifying..."
                printText(tmp)

                'display cmds that'll be executed
                If (jtagDebug = True) Then
                    ' Prints the exact executable and argument string, so a failing run can be
                    ' repeated by hand.
                    tmp = CrLf & CrLf & "CMD: " & ocdExec & ocdArgs & CrLf & CrLf
                    printText(tmp)
                End If

                'process the data
                Application.DoEvents()

                Dim p As New System.Diagnostics.Process()

                Try
                    p.StartInfo.FileName = ocdExec
                    p.StartInfo.Arguments = ocdArgs
                    ' Redirecting the streams requires UseShellExecute to be False, and
                    ' CreateNoWindow hides the console window.
                    p.StartInfo.UseShellExecute = False
                    p.StartInfo.RedirectStandardOutput = True
                    p.StartInfo.RedirectStandardError = True
                    p.StartInfo.CreateNoWindow = True
                    p.StartInfo.WorkingDirectory = "."

                    p.Start()
                    ' stdout is drained as it comes, so OpenOCD cannot block on a full stdout pipe.
                    p.BeginOutputReadLine()
                    ' ReadToEnd blocks the UI thread until OpenOCD closes stderr, in practice when
                    ' it exits. All diagnostic text is gathered here but shown only in debug mode.
                    Dim sr As StreamReader = p.StandardError
                    Dim info As String
                    Using sr
                        'read standard error
                        info = sr.ReadToEnd()
                    End Using

                    ' Waits for the process to finish fully, so ExitCode can be read afterwards.
                    p.WaitForExit()

                    If (jtagDebug = True) Then
                        tmp = info & CrLf
                        printText(tmp)
                        tmp = "Exit code = " & p.ExitCode & CrLf
                        printText(tmp)
                    End If

                    ' Only the exit code decides the result; a zero exit prints OK whatever stderr
                    ' says.
                    If (p.ExitCode = 0) Then
                        tmp = "OK" & CrLf
                        printText(tmp)
                    Else
                        tmp = "Failed" & CrLf
                        printText(tmp)
                    End If

                    p.Close()


                Finally
                    ' Dispose in Finally releases the process handle even when Start or a stream
                    ' read throws, for example if the OpenOCD executable is missing.
                    If (p IsNot Nothing) Then
                        p.Dispose()
                    End If
                End Try


            Else
                ' A cancelled dialog or an empty file name ends here without starting OpenOCD.
                tmp = CrLf & "Verifying Firmware: Canceled" & CrLf & CrLf
                printText(tmp)
            End If

        End Using

    End Sub


End Class
