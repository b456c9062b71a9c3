' Flashes firmware to a module over a JTAG adapter by building command lines for a bundled OpenOCD
' executable, or for an ST-Link tool at stLinkPath, and running them as a child process. Unless
' the adapter is ST-Link, both flashing paths first call detectSTM32, which runs OpenOCD once with
' init and shutdown and maps a fixed string in its stderr to a family code. That code picks the
' OpenOCD target config, the file filter and, for 4390x parts, the SoC name passed to
' sflash_write.tcl. UpdateToolStripMenuItem_Click asks the user for the file, while flashSTM32
' takes it from its caller and hands the OpenOCD log back through rtn. Once a core is recognised,
' both end by calling resetSTM32 with the chosen target and adapter.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the menu-driven update: detects the core, asks for a .bin file, builds and runs the
    ''' flash command, streams OpenOCD's stderr, then prints the elapsed time and resets the target.
    ''' The reset runs even when the dialog is canceled, but not when detection fails, because that
    ''' path exits early.
    ''' </summary>
    Private Sub UpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToolStripMenuItem.Click
        Dim startTick As Long = 0
        Dim flashCMD_p As String = ""
        Dim flashCMD As String = ""
        Dim endTick As Long
        Dim addr As String
        Dim fileLen As Integer
        Dim fileFilter, u_ver, line, mcu, tempFN As String
        Dim result As DialogResult
        ' Preset to "1x" because detection is skipped for ST-Link; detectSTM32 itself never
        ' returns "1x", so the stm32f1x branch below is reached only with that adapter.
        Dim rtn As String = "1x"
        Dim u_proc As String = ""
        Dim fa, numlines As Integer
        Dim fi As System.IO.FileInfo
        Dim tline, tlines As String
        tempFN = ""
        addr = FlashAddrToolStripTextBox.Text
        fileFilter = ""
        mcu = ""
        fileLen = 0

        printText(vbCrLf & "Updating Firmware:" & vbCrLf & vbCrLf)
        u_ver = ""
        ' An adapter name containing "Olimex" selects that OpenOCD build; u_ver becomes the suffix
        ' of the "./download/Tools/OpenOCD" directory in every path built below.
        If jtag.Contains("Olimex") Then
            u_ver = OPENOCD_OLIMEX_VER
        Else
            u_ver = OPENOCD_BCM_VER
        End If

        If jtag <> "ST-Link" Then
            ' The field jtag is passed ByRef, so detectSTM32 can write to it; an empty jtag comes
            ' back as "BCM9WCD1EVAL1".
            rtn = detectSTM32("", jtag)

            If jtagDebug = True Then
                printText("Detected: STM32F" & rtn.ToUpper() & " Family" & vbCrLf & vbCrLf)
            End If
        End If
        ' Each recognised family code sets the OpenOCD target name (u_proc) and a dialog filter
        ' whose patterns accept both dash and underscore forms of the module tag; "4x" and "41x"
        ' both map to stm32f4x.
        If rtn = "1x" Then
            u_proc = "stm32f1x"
            printText("Detected a ISM4319-M3-L44 module." & vbCrLf & vbCrLf)
            fileFilter = "M3 Bin files|*-M3-*.bin;*_M3_*.bin"
        ElseIf rtn = "2x" Then
            u_proc = "stm32f2x"
            printText("Detected a ISM43362-M3G-L44 module." & vbCrLf & vbCrLf)
            fileFilter = "M3G Bin files|*-M3G-*.bin;*_M3G_*.bin"
        ElseIf rtn = "4x" Then
            u_proc = "stm32f4x"
            printText("Detected a ISM43341-M4G-L44." & vbCrLf & vbCrLf)
            fileFilter = "M4G Bin files|*-M4G-*.bin;*_M4G_*.bin"
        ElseIf rtn = "41x" Then
            u_proc = "stm32f4x"
            printText("Detected a ISM4343-WBM-L151." & vbCrLf & vbCrLf)
            fileFilter = "WBM Bin files|*43-WBM-*.bin;*43_WBM_*.bin"
        ElseIf rtn = "4390x" Then
            u_proc = "bcm4390x"
            displayText("Detected a ISM4390x module, ")
            If MsgBox("Is this a ISM43907-WxM-L170?", MsgBoxStyle.YesNo, "ISM4390x") = MsgBoxResult.Yes Then
                displayText("ISM43907-WxM-L170 module." & vbCrLf & vbCrLf)
                mcu = "ISM43907_WM_L170-SoC.43909"
                fileFilter = "WxM Bin files|*7-W*M-*.bin;*7_W*M_*.bin"
            Else
                displayText("ISM43903-R48-L54 module." & vbCrLf & vbCrLf)
                fileFilter = "R48 Bin files|*-R48-*.bin;*_R48_*.bin"
                mcu = "ISM43903_R48_L54-SoC.43909"
            End If
        Else
            ' Any other code, including "??", ends the update before any dialog, process or reset.
            printText("Unable to detect processor core!" & vbCrLf & vbCrLf)
            Exit Sub
        End If

        Using ofd1 As New OpenFileDialog
            ' The family filter comes first, so the dialog opens on it; "All Files" still lets the
            ' user pick a file whose name doesn't match.
            ofd1.Filter = fileFilter & "|All Files(*.*)|*.*"
            result = ofd1.ShowDialog()

            If result = Windows.Forms.DialogResult.OK And ofd1.FileName <> String.Empty Then
                fi = My.Computer.FileSystem.GetFileInfo(ofd1.FileName)
                ' fileLen only feeds the "x of y" progress lines; CInt throws OverflowException
                ' for a file longer than Integer.MaxValue bytes.
                fileLen = CInt(fi.Length)
                ' Backslashes become forward slashes because Tcl, which parses OpenOCD's -c
                ' commands, treats a backslash as an escape.
                line = ofd1.FileName.Replace("\", "/")

                printText("File: " & line & vbCrLf)
                addr = FlashAddrToolStripTextBox.Text
                ' ST-Link gets the file after -P, then the address, then -V; every other adapter
                ' gets OpenOCD with adapter, target and flash configs loaded in order by -f.
                If jtag = "ST-Link" Then
                    flashCMD = stLinkPath
                    flashCMD_p = (" -P """ & line & """ " & addr & " -V")
                Else
                    tempFN = "."
                    flashCMD = ("""" & tempFN & "\download\Tools\OpenOCD" & u_ver & "\Win32\openocd-all-brcm-libftdi.exe""")
                    ' Only bcm4390x adds the bundled scripts directory to OpenOCD's search path
                    ' with -s.
                    If u_proc = "bcm4390x" Then
                        flashCMD_p = flashCMD_p & " -s ./download/Tools/OpenOCD" & u_ver & "/scripts"
                    End If
                    flashCMD_p = flashCMD_p & " -f "
                    flashCMD_p = (flashCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & jtag & ".cfg")
                    flashCMD_p = (flashCMD_p & " -f ")
                    flashCMD_p = (flashCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & u_proc & ".cfg")
                    flashCMD_p = (flashCMD_p & " -f ")
                    If u_proc <> "bcm4390x" Then
                        flashCMD_p = (flashCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & u_proc & "-flash-app.cfg")
                        flashCMD_p = (flashCMD_p & " -c ")
                        ' Braces make Tcl keep a path containing spaces as one word; write_image
                        ' erase writes the binary at addr after erasing the flash it covers.
                        line = ("{" & line & "}")
                        flashCMD_p = (flashCMD_p & """flash write_image erase " & line.Replace("\", "/") & " " & addr & " bin""")
                    Else
                        flashCMD_p = (flashCMD_p & "./download/sflash_write.tcl")

                        line = ("""" & line & """")

                        flashCMD_p = (flashCMD_p & " -c ""sflash_write_file " & line.Replace("\", "/") & " 0x00000000 " & mcu & " 1 43909""")
                        ' addr is a String, so this stores "0" and the progress line reads
                        ' "Downloading @ 0...", matching the 0x00000000 offset given to
                        ' sflash_write_file.
                        addr = 0
                    End If
                    ' shutdown makes OpenOCD exit after its commands instead of staying up as a
                    ' server, which the wait and exit-code check below rely on.
                    flashCMD_p = (flashCMD_p & " -c shutdown")
                End If

                printText(vbCrLf & "Downloading @ " & addr & "...")

                If jtag = "ST-Link" Then
                    If jtagDebug = True Then
                        printText(vbCrLf & vbCrLf & "CMD: """ & flashCMD & """" & flashCMD_p & vbCrLf & vbCrLf)
                    End If
                Else
                    If jtagDebug = True Then
                        printText(vbCrLf & vbCrLf & "[update] " & "CMD: " & flashCMD & flashCMD_p & vbCrLf & vbCrLf)
                    End If
                End If

                ' DoEvents lets the form repaint the text printed so far before the blocking
                ' process work starts.
                Application.DoEvents()
                tlines = ""
                tline = ""
                fa = 0
                numlines = 0
                Using p As New Process
                    p.StartInfo.FileName = flashCMD
                    p.StartInfo.Arguments = flashCMD_p
                    p.StartInfo.UseShellExecute = False
                    ' OpenOCD's output is captured and its window hidden; the ST-Link tool keeps
                    ' its own console window, and nothing is read from it.
                    If jtag <> "ST-Link" Then
                        p.StartInfo.RedirectStandardOutput = True
                        p.StartInfo.RedirectStandardError = True
                        p.StartInfo.CreateNoWindow = True
                    Else
                        p.StartInfo.CreateNoWindow = False
                    End If

                    ' "." keeps the child in the app's current directory, so the relative
                    ' "./download/..." paths resolve for OpenOCD as they do here.
                    p.StartInfo.WorkingDirectory = "."
                    ' The timer starts just before launch, so the time printed at the end covers
                    ' the run and the output reading.
                    startTick = GetTickCount()
                    p.Start()

                    If jtag <> "ST-Link" Then
                        Using s As System.IO.StreamReader = p.StandardError
                            ' OpenOCD writes its log to stderr, which is read line by line until
                            ' the process closes it; with jtagDebug every line is echoed and the
                            ' bcm4390x progress count is skipped.
                            Do Until s.EndOfStream
                                tline = s.ReadLine()
                                If jtagDebug = True Then
                                    printText(tline & vbCrLf)
                                ElseIf tline.Contains("downloaded") And u_proc = "bcm4390x" Then
                                    If numlines > 0 Then
                                        If fa = 0 Then
                                            printText(vbCrLf)
                                        End If
                                        fa = fa + Convert.ToInt32(tline.Substring(11, 5))
                                        printText(fa & " of " & fileLen & vbCrLf)
                                    End If
                                    numlines = numlines + 1
                                End If
                                tlines = tlines & tline & vbCrLf
                                ' Calling DoEvents on each line keeps the window responsive and
                                ' shows progress between reads.
                                Application.DoEvents()
                            Loop
                        End Using
                    End If

                    If jtagDebug = True Then
                        If jtag <> "ST-Link" Then
                            printText(p.StandardOutput.ReadToEnd() & vbCrLf)
                        End If
                    End If

                    ' Waits up to 60 s after stderr closes; a process still running after that is
                    ' killed.
                    p.WaitForExit(60000)
                    If Not p.HasExited Then
                        printText("killing proccess" & vbCrLf)
                        p.Kill()
                    End If

                    If jtagDebug = True Then
                        printText("Exit code = " & p.ExitCode & vbCrLf)
                    End If

                    ' Only exit code 0 counts as success.
                    If p.ExitCode = 0 Then
                        printText("Complete" & vbCrLf)
                    Else
                        printText("Failed" & vbCrLf)
                    End If
                    p.Close()
                End Using
            Else
                printText(vbCrLf & "Updating Firmware: Canceled" & vbCrLf & vbCrLf)
            End If
        End Using
        rtr = True
        endTick = GetTickCount()
        ' Elapsed milliseconds from GetTickCount, padded to at least three digits, e.g. 7 prints
        ' as "007".
        printText("Time(ms): " & Format(CDbl(endTick - startTick), "000") & vbCrLf & vbCrLf)
        If rtn = "41x" Then
            printText(vbCrLf & "Please note that the ISM4343-WBM-L151 EVB must be power cyclyed for the RESET button (SW1) to work." & vbCrLf & vbCrLf)
        End If
        printText("Resetting..." & vbCrLf)
        ' Runs with the resolved target and adapter whether or not a file was flashed.
        resetSTM32(u_proc, jtag)
    End Sub

    ''' <summary>
    ''' Flashes a file chosen by the caller without showing a dialog. rtn is in-out: "43903" or
    ''' "43907" on entry chooses the 4390x variant. On return it holds "None" if the core isn't
    ''' recognised, the OpenOCD stderr log after a run, or the detection code if filename is empty.
    ''' </summary>
    Public Sub flashSTM32(ByRef jtag_sn As String, ByRef filename As String, ByRef rtn As String)
        Dim flashCMD As String = ""
        Dim flashCMD_p As String = ""
        Dim addr As String = "" 'to hold the address to flash!
        Dim tempFN As String = ""
        Dim dd As String
        Dim tline As String = ""
        Dim line As String = ""
        Dim fileLen, numlines As Integer
        Dim u_proc As String = ""
        Dim fileFilter As String
        Dim result As DialogResult
        Dim ncp_gen As Integer = 0
        Dim rev As String = ""
        Dim mcu As String = ""
        Dim tlines As String = ""
        Dim u_ver As String
        addr = FlashAddrToolStripTextBox.Text
        tempFN = ""
        fileFilter = ""
        fileLen = 0
        ' nob is a field; the progress count starts again for each flash.
        nob = 0
        dd = ""

        printText(vbCrLf & "Updating Firmware:" & vbCrLf & vbCrLf)
        ' rev keeps the caller's value before rtn is reused for the detection result. ncp_gen = 1
        ' picks the 4390x variant, 43903 or 43907, without asking the user.
        If rtn = "43903" Or rtn = "43907" Then
            ncp_gen = 1
            rev = rtn
        End If
        ' Cleared so the caller's value can't pass for a detection result; when detection is
        ' skipped it stays empty and ends in "None".
        rtn = ""
        u_ver = ""
        If jtag = "Olimex" Then
            u_ver = OPENOCD_OLIMEX_VER
        Else
            u_ver = OPENOCD_BCM_VER
        End If

        If jtag <> "ST-Link" Then
            ' Detection and the reset use jtag_sn, while the ST-Link and OpenOCD-build choices in
            ' this method use the field jtag.
            rtn = detectSTM32("", jtag_sn)

            If jtagDebug = True Then
                displayText("Detected: STM32F" & rtn.ToUpper() & " Family" & vbCrLf & vbCrLf)
            End If
        End If
        If rtn = "1x" Then
            u_proc = "stm32f1x"
            displayText("Detected a ISM4319-M3-L44 module." & vbCrLf & vbCrLf)
        ElseIf rtn = "2x" Then
            u_proc = "stm32f2x"
            displayText("Detected a ISM4319-M3G-L44 or ISM43362-M3G-L44 module." & vbCrLf & vbCrLf)
        ElseIf rtn = "4x" Then
            u_proc = "stm32f4x"
            displayText("Detected a ISM43341-M4G-L44 module." & vbCrLf & vbCrLf)
        ElseIf rtn = "41x" Then
            u_proc = "stm32f4x"
            displayText("Detected a ISM4343-WBM-L151 module." & vbCrLf & vbCrLf)
            fileFilter = "WBM Bin files|*43-WBM-*.bin;*43_WBM_*.bin"
        ElseIf rtn = "41x" Then
            u_proc = "stm32f4x"
            displayText("Detected a ISM4343-WBM-L151." & vbCrLf & vbCrLf)

            fileFilter = "WBM Bin files|*43-WBM-*.bin;*43_WBM_*.bin"

        ElseIf rtn = "4390x" Then
            u_proc = "bcm4390x"

            printText("Item: " & Form10.ComboBox9.SelectedValue)

            ' With ncp_gen 0 the user is asked, as in the menu update; otherwise rev decides, and
            ' any value but "43907" selects the 43903 module.
            If ncp_gen = 0 Then
                displayText("Detected a ISM4390x module, ")
                If MsgBox("Is this a ISM43907-WxM-L170?", MsgBoxStyle.YesNo, "ISM4390x") = MsgBoxResult.Yes Then
                    displayText("ISM43907-WxM-L170 module." & vbCrLf & vbCrLf)
                    mcu = "ISM43907_WM_L170-SoC.43909"
                    fileFilter = "WxM Bin files|*7-W*M-*.bin;*7_W*M_*.bin"
                Else
                    displayText("ISM43903-R48-L54 module." & vbCrLf & vbCrLf)
                    fileFilter = "R48 Bin files|*-R48-*.bin;*_R48_*.bin"
                    mcu = "ISM43903_R48_L54-SoC.43909"
                End If
            Else
                If rev = "43907" Then
                    displayText("ISM43907-WxM-L170 module." & vbCrLf & vbCrLf)
                    mcu = "ISM43907_WM_L170-SoC.43909"
                    fileFilter = "WxM Bin files|*7-W*M-*.bin;*7_W*M_*.bin"
                Else
                    displayText("ISM43903-R48-L54 module." & vbCrLf & vbCrLf)
                    fileFilter = "R48 Bin files|*-R48-*.bin;*_R48_*.bin"
                    mcu = "ISM43903_R48_L54-SoC.43909"
                End If
            End If
        Else
            displayText("Unable to detect processor core!" & vbCrLf & vbCrLf)
            ' "None" tells the caller no flash was attempted; the reset is skipped too.
            rtn = "None"
            Exit Sub
        End If

        ' The dialog is never shown: result is forced to OK and the name comes from the parameter,
        ' so only an empty filename skips flashing.
        Using ofd1 As New OpenFileDialog
            result = DialogResult.OK
            ofd1.FileName = filename

            If result = Windows.Forms.DialogResult.OK And ofd1.FileName <> String.Empty Then
                line = ofd1.FileName
                fileLen = CInt(My.Computer.FileSystem.GetFileInfo(line).Length)
                line = line.Replace("\", "/")

                printText("File: " & line & vbCrLf)
                If jtag = "ST-Link" Then

                    flashCMD = stLinkPath
                    flashCMD_p = (" -P """ & line & """ " & addr & " -V")
                Else
                    ' Braces are added before the branch, so the 4390x path below wraps the braced
                    ' path in quotes as well.
                    line = ("{" & line & "}")
                    tempFN = "."
                    flashCMD = ("""" & tempFN & "\download\Tools\OpenOCD" & u_ver & "\Win32\openocd-all-brcm-libftdi.exe""")
                    If u_proc = "bcm4390x" Then
                        flashCMD_p = flashCMD_p & " -s ./download/Tools/OpenOCD" & u_ver & "/scripts"
                    End If
                    flashCMD_p = flashCMD_p & " -f "
                    ' With an empty jtag_sn, the field jtag is used as the config name as written,
                    ' with no ".cfg" appended.
                    If jtag_sn = "" Then
                        flashCMD_p = (flashCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & jtag)
                    Else
                        flashCMD_p = (flashCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & jtag_sn & ".cfg")
                    End If
                    flashCMD_p = (flashCMD_p & " -f ")
                    flashCMD_p = (flashCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & u_proc & ".cfg")
                    flashCMD_p = (flashCMD_p & " -f ")
                    If u_proc <> "bcm4390x" Then
                        flashCMD_p = (flashCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & u_proc & "-flash-app.cfg")
                        flashCMD_p = (flashCMD_p & " -c ")
                        flashCMD_p = (flashCMD_p & """flash write_image erase " & line.Replace("\", "/") & " " & addr & " bin""")
                        ' After writing, init and "reset run" start the new firmware before
                        ' OpenOCD exits.
                        flashCMD_p = (flashCMD_p & " -c init -c ""reset run"" -c shutdown")
                    Else

                        flashCMD_p = (flashCMD_p & "./download/sflash_write.tcl")

                        line = ("""" & line & """")

                        ' Passes offset 0x0 and 0 as the fourth argument, where the menu update
                        ' passes 1; the Tcl procedure receives these values as given.
                        flashCMD_p = (flashCMD_p & " -c ""sflash_write_file " & line.Replace("\", "/") & " 0x0 " & mcu & " 0 43909""")
                        addr = 0
                    End If
                    flashCMD_p = (flashCMD_p & " -c shutdown")
                End If

                printText(vbCrLf & "Downloading @ " & addr & "...")

                If jtag = "ST-Link" Then
                    If jtagDebug = True Then
                        printText(vbCrLf & vbCrLf & "[st-link ]" & "CMD: """ & flashCMD & """" & flashCMD_p & vbCrLf & vbCrLf)
                    End If
                Else
                    If jtagDebug = True Then
                        displayText(vbCrLf & vbCrLf & "[flash] " & "CMD: " & flashCMD & flashCMD_p & vbCrLf & vbCrLf)
                    End If

                End If

                Application.DoEvents()
                tlines = ""
                tline = ""
                numlines = 0
                Using p As New Process
                    p.StartInfo.FileName = flashCMD
                    p.StartInfo.Arguments = flashCMD_p
                    p.StartInfo.UseShellExecute = False
                    If jtag <> "ST-Link" Then
                        p.StartInfo.RedirectStandardOutput = True
                        p.StartInfo.RedirectStandardError = True
                        p.StartInfo.CreateNoWindow = True
                    Else
                        p.StartInfo.CreateNoWindow = False
                    End If

                    p.StartInfo.WorkingDirectory = "."
                    p.Start()

                    If jtag <> "ST-Link" Then
                        ' stdout is drained as it comes, so OpenOCD cannot block on a full stdout
                        ' pipe.
                        p.BeginOutputReadLine()
                        Using s As System.IO.StreamReader = p.StandardError
                            Do Until s.EndOfStream
                                tline = s.ReadLine()
                                If jtagDebug = True Then
                                    printText(tline & vbCrLf)
                                ElseIf tline.Contains("downloaded") And u_proc = "bcm4390x" Then
                                    If numlines > 0 Then
                                        ' nob is reset at entry, so the blank line comes only
                                        ' before the first counted block; the count works as in
                                        ' UpdateToolStripMenuItem_Click.
                                        If nob = 0 Then
                                            printText(vbCrLf)
                                        End If
                                        ' The running total is printed against fileLen, the file's
                                        ' length.
                                        nob = nob + Convert.ToInt32(tline.Substring(11, 5))
                                        printText(nob & " of " & fileLen & vbCrLf)
                                    End If
                                    numlines = numlines + 1
                                End If
                                tlines = tlines & tline & vbCrLf
                                Application.DoEvents()
                            Loop
                        End Using
                    End If

                    ' Waits at most 60 s for OpenOCD to exit after stderr closes.
                    p.WaitForExit(60000)

                    ' The full stderr log goes back to the caller through rtn, replacing the
                    ' detection code.
                    rtn = tlines
                    If jtagDebug = True Then
                        If jtag <> "ST-Link" Then
                            printText(vbCrLf & tlines & vbCrLf)
                        End If
                        printText("Exit code = " & p.ExitCode & vbCrLf)
                    End If

                    If p.ExitCode = 0 Then
                        printText("Complete" & vbCrLf)
                    Else
                        printText("Failed" & vbCrLf)
                    End If
                    p.Close()
                End Using
            End If
            ' Runs whether or not a file name was given, with jtag_sn as the adapter.
            resetSTM32(u_proc, jtag_sn)
        End Using
        rtr = True

    End Sub
    ''' <summary>
    ''' Runs OpenOCD with adapter and core configs plus init and shutdown, reads all of stderr, and
    ''' returns the code for the first fixed string found, or "??". core and jtag are ByRef, so
    ''' their defaults ("stm32f2x" for an empty core, "BCM9WCD1EVAL1" for an empty jtag) are written
    ''' back to the caller's variables; here the parameter jtag hides the form field.
    ''' </summary>
    Public Function detectSTM32(ByRef core As String, ByRef jtag As String) As String
        Dim ar As String = ""
        Dim tlines As String = ""
        Dim line As String = ""
        Dim detectCMD_p As String = ""
        Dim u_ver As String
        Dim detectCMD As String = ""
        Dim tempFN As String = ""
        u_ver = ""
        If jtag.Contains("Olimex") Then
            u_ver = OPENOCD_OLIMEX_VER
        Else
            u_ver = OPENOCD_BCM_VER
        End If


        ' An empty core probes with the stm32f2x config; any other value is used as given and
        ' prints "Initialized".
        If core = "" Then
            core = "stm32f2x"
        Else
            displayText("Initialized" & vbCrLf)
        End If
        If jtag = "" Then
            jtag = "BCM9WCD1EVAL1"
        End If
        If jtag <> "ST-Link" Then
            tempFN = "."
            detectCMD = ("""" & tempFN & "\download\Tools\OpenOCD" & u_ver & "\Win32\openocd-all-brcm-libftdi.exe""")


            detectCMD_p = detectCMD_p & " -f "

            ' Appends ".cfg" only when the name doesn't already contain it, so callers can pass
            ' either form.
            If jtag <> "" And Not jtag.Contains(".cfg") Then
                detectCMD_p = (detectCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & jtag & ".cfg")
            Else
                detectCMD_p = (detectCMD_p & "./download/Tools/OpenOCD" & u_ver & "/" & jtag)
            End If
            detectCMD_p = ((detectCMD_p & " -f ") _
                        + ("./download/Tools/OpenOCD" & u_ver & "/" & core & ".cfg"))
            ' bcm4390x has no -flash-app.cfg, so only two -f files are loaded for it.
            If core <> "bcm4390x" Then
                detectCMD_p = (detectCMD_p & " -f ")
                detectCMD_p = (detectCMD_p _
                            + ("./download/Tools/OpenOCD" & u_ver & "/" & core & "-flash-app.cfg"))
            End If
            ' init connects to the target and shutdown then exits, so no image is written during
            ' detection; the matched string comes from this init log.
            detectCMD_p = (detectCMD_p & " -c init -c shutdown")
        End If

        If jtag = "ST-Link" Then
            If jtagDebug = True Then
                printText(vbCrLf & vbCrLf & "CMD: """ & detectCMD & """" & detectCMD_p & vbCrLf & vbCrLf)
            End If
        Else
            If jtagDebug = True Then
                printText(vbCrLf & vbCrLf & "[detectMicro] " & "CMD: " & detectCMD & detectCMD_p & vbCrLf & vbCrLf)
            End If

        End If
        Application.DoEvents()
        ar = ""
        Using p As New Process
            p.StartInfo.FileName = detectCMD
            p.StartInfo.Arguments = detectCMD_p
            p.StartInfo.UseShellExecute = False
            If jtag <> "ST-Link" Then
                p.StartInfo.RedirectStandardOutput = True
                p.StartInfo.RedirectStandardError = True
                p.StartInfo.CreateNoWindow = True
            Else
                p.StartInfo.CreateNoWindow = False
            End If
            p.StartInfo.WorkingDirectory = "."
            p.Start()
            If jtag <> "ST-Link" Then
                ' stdout is drained as it comes, so OpenOCD cannot block on a full stdout pipe.
                p.BeginOutputReadLine()
                ' ReadToEnd returns only once OpenOCD closes stderr, so the whole log is in ar
                ' before matching.
                Using s As System.IO.StreamReader = p.StandardError
                    ar = s.ReadToEnd()
                End Using
            End If
            ' With no timeout, this blocks until OpenOCD ends.
            p.WaitForExit()
            If jtagDebug = True Then
                printText(vbCrLf & ar & vbCrLf)
            End If
            ' The checks run in this order and the first match wins; no match, or an empty log,
            ' gives "??", which both callers treat as an unknown core.
            If ar.IndexOf("found: 0x06411041") > -1 Then
                '2x
                line = "2x"
            ElseIf ar.IndexOf("found: 0x06413041") > -1 Then
                '4x
                line = "4x"
            ElseIf ar.IndexOf("found: 0x4ba00477") > -1 Then
                '41x
                line = "41x"
            ElseIf ar.IndexOf("found: 0x5ba00477") > -1 Then
                line = "4390x"
                '4390x
            Else
                '??
                line = "??"
            End If
            If jtagDebug = True Then
                If jtag <> "ST-Link" Then
                    printText(ar & vbCrLf)
                End If
                printText("uP = " & line & vbCrLf)

                printText("Exit code = " & p.ExitCode & vbCrLf)
            End If
            p.Close()
        End Using
        rtr = True
        Return line

    End Function
End Class
