' Runs one production pass over up to four boards from a single button click: an optional
' manufacturing-firmware flash, MAC programming, a firmware flash with a reset check, a unit test,
' and then a pass/fail display. The two flash phases start up to four BackgroundWorkers at once
' and pass each one a string array. They then wait on the workers one at a time by spinning on the
' shared bw1_finshed..bw4_finshed flags. MAC programming, reset checks and tests run one unit
' after another on the UI thread, and each unit opens and closes its own serial port. Every phase
' writes the shared arrays mac_results, flash_results and test_results (and scrn_results is read
' too). The final block folds these into one pass flag per unit, and the LED, picture and summary
' output are all driven from that flag.
Imports System.Timers

Partial Public Class Form10
        Inherits System.Windows.Forms.Form

        Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
            Dim strScript, wlMode As String
            Dim foldername As String 'jtag reset script/file name
            Dim my_args_in() As String
            Dim i As Integer
            Dim androidVer As String
            Dim txtFilename As String
            Dim retstr As String
            Dim retval As Integer
            Dim mStartTime As Double
            Dim startTime As Double
            Dim reset_file As String
            Dim errcnt As Integer
            Dim pwrret As Integer
            Dim pf(3) As Integer, expectedMAC(3) As String

            ' A click that arrives while a run waits (yellow) starts no second run inside it.
            If Button9.BackColor = Color.Yellow Then Exit Sub
            foldername = "BCM9WCD1EVAL1_"
            ReDim my_args_in(3)
            androidVer = ""
            retstr = ""
            txtFilename = ""
            pwrret = 0
            retval = 1
            ' Saves the application settings at the start of every run, before any checkbox or
            ' combo value is read for this pass.
            My.Settings.Save()
            If (CheckBox2.Checked = True) Then

                'appends debug to the end of the WL command
                'this will print everything thet the WL.exe program executes during this test

                wlMode = "debug"
            Else
                wlMode = "none"
            End If

            ' This check comes after the debug choice, so when CheckBox7 is checked wlMode becomes
            ' "remac" even if CheckBox2 had chosen "debug". runWL then receives only one of the
            ' three modes.
            If CheckBox7.Checked = True Then
                wlMode = "remac"
            End If

            ' This assigns rather than appends, so each run replaces Form1's log text with a
            ' header made of the version number and the current time.
            Form1.TextBox1.Text = "v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & _
                              "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision & " - " & Now() & prompt

            ' In unit(), 0 means a slot is selected and 1 means it is skipped. Every later phase
            ' tests unit(i) = 0. With all four at 1, the run stops here, before the button turns
            ' yellow and before the power is switched on.
            If unit(0) = 1 And unit(1) = 1 And unit(2) = 1 And unit(3) = 1 Then

                printText(vbCrLf)
                printError("No test unit selected" & vbCrLf)
                Button9.BackColor = Color.Green
                Exit Sub
            End If

            printText("[TEST   ] Started" & prompt)

            ' GetTickCount counts milliseconds, so every "Time:" line divides by 1000. For
            ' example, 12500 ticks prints "12.5sec". mStartTime covers the whole run, while
            ' startTime is reset at the start of each phase.
            mStartTime = GetTickCount()

            ' Yellow marks a run in progress and green marks ready. Every exit path shown sets it
            ' back to green.
            Button9.BackColor = Color.Yellow

            ' The serial port is closed before any phase starts, so the first unit's openSP begins
            ' from a closed port, just as the later units do after each closeSerialPort.
            closeSerialPort()

            androidVer = "stm32f2x"
            foldername = "."
            txtFilename = """" & foldername.ToString & "\download\Tools\OpenOCD\Win32\openocd-all-brcm-libftdi.exe" & """"

            ' flash_results and mac_results start at -1, meaning "no result", and test_results
            ' starts at 1. The verdict paints an LED red only for 0 and green only for 1, so a
            ' stage still at -1 leaves its LED yellow and does not fail the unit.
            For i = 0 To 3
                mac_results(i) = -1
                flash_results(i) = -1
                test_results(i) = 1
            Next

            'clear LED images
            OvalShape1.FillColor = Color.Yellow
            OvalShape2.FillColor = Color.Yellow
            OvalShape3.FillColor = Color.Yellow
            OvalShape4.FillColor = Color.Yellow
            OvalShape5.FillColor = Color.Yellow
            OvalShape6.FillColor = Color.Yellow
            OvalShape7.FillColor = Color.Yellow
            OvalShape8.FillColor = Color.Yellow
            OvalShape9.FillColor = Color.Yellow
            OvalShape10.FillColor = Color.Yellow
            OvalShape11.FillColor = Color.Yellow
            OvalShape12.FillColor = Color.Yellow
            OvalShape13.FillColor = Color.Yellow
            OvalShape14.FillColor = Color.Yellow
            OvalShape15.FillColor = Color.Yellow
            OvalShape16.FillColor = Color.Yellow

            'clear result pictures
            PictureBox1.Visible = False
            PictureBox3.Visible = False
            PictureBox4.Visible = False
            PictureBox5.Visible = False
            PictureBox2.Visible = False
            PictureBox6.Visible = False
            PictureBox7.Visible = False
            PictureBox8.Visible = False

            'start out at 3.3 V
            If pwrMode = 1 Then
                ' The arguments are voltage "03.30", current limit "0.700" and state 1 (output
                ' on). The same limits are passed again at power-down with state 0.
                Call powerControl("03.30", "0.700", 1, pwrret) 'voltage, current, color 0 = red, 1=green
            End If
            ' Each wait loop below spins until its flag becomes nonzero. This method only ever
            ' sets the flags to 0, so clearing them here, before any worker starts, is what makes
            ' a wait end only after this run's worker has reported.
            bw1_finshed = 0 'jtag
            bw2_finshed = 0
            bw3_finshed = 0
            bw4_finshed = 0

            ' These values are already -1 from the loop above. Setting them again here keeps the
            ' MFG phase starting from -1 whatever ran between.
            mac_results(0) = -1
            mac_results(1) = -1
            mac_results(2) = -1
            mac_results(3) = -1

            ' fmfg is set to 1 but never cleared in this method. Once a run has seen macMode = 0
            ' with mac = 0, later clicks also run the MFG flash phase, even if those settings
            ' change.
            If macMode = 0 AndAlso mac = 0 Then 'ATS mode - clean pot
                fmfg = 1
            End If

            ''''''''''' BEGIN PARRALLEL MFG jtag program ''''''''''''
            If fmfg = 1 Then
                ' NO MFG OR MAC SN CHECK IN ATS MODE !!!!!!!!!!!!!!!!!

                Form1.displayText("[MFG FW ] Parallel Flash Mode" & prompt)
                startTime = GetTickCount()
                ' An empty MFG firmware path ends the run before any worker starts, so no wait
                ' loop below can block on a worker that was never launched.
                If TextBox1.Text = "" Then
                    printError("[MFG FW ] Please select a MFG firmware to program." & vbCrLf)
                    printText("[TESTING] Complete" & prompt)
                    Button9.BackColor = Color.Green
                    Exit Sub
                End If
                If (unit(0) = 0) And ComboBox5.SelectedItem <> "" Then
                    ' Each worker receives three strings: the slot's JTAG serial number from
                    ' ComboBox5..8, the MFG firmware path, and sType. The second flash phase uses
                    ' the same layout with TextBox2's firmware.
                    Dim mfg_args1() As String = {ComboBox5.SelectedItem, TextBox1.Text, sType}
                    BackgroundWorker1.RunWorkerAsync(mfg_args1)
                End If

                If (unit(1) = 0) And ComboBox6.SelectedItem <> "" Then
                    Dim mfg_args2() As String = {ComboBox6.SelectedItem, TextBox1.Text, sType}
                    BackgroundWorker2.RunWorkerAsync(mfg_args2)
                End If

                If (unit(2) = 0) And ComboBox7.SelectedItem <> "" Then
                    Dim mfg_args3() As String = {ComboBox7.SelectedItem, TextBox1.Text, sType}
                    BackgroundWorker3.RunWorkerAsync(mfg_args3)
                End If

                If (unit(3) = 0) And ComboBox8.SelectedItem <> "" Then
                    Dim mfg_args4() As String = {ComboBox8.SelectedItem, TextBox1.Text, sType}
                    BackgroundWorker4.RunWorkerAsync(mfg_args4)
                End If

                If (unit(0) = 0) And ComboBox5.SelectedItem <> "" Then 'only required this if someone sticks out of their comfort zone
                    ' Wait only when the launch condition above was true, using the identical
                    ' test. A worker that never started never sets its bw flag, so this loop would
                    ' spin forever. DoEvents keeps the form responsive while spinning, so other UI
                    ' events can run inside this loop; a second click on this button returns at
                    ' once.
                    Do While bw1_finshed = 0
                        Application.DoEvents() 'let others threads process
                    Loop
                    ' After the wait, only a 0 counts as a failure. A flash_results value of 1 or
                    ' -1 takes the Else branch, so this unit's mac_results becomes 1 and its MAC
                    ' LED can turn green even if MAC programming is turned off, because fmfg is 1.
                    If flash_results(0) = 0 Then
                        printError("[MFG FW ] Unit 1 - Failed to flash" & vbCrLf)
                        mac_results(0) = 0
                    Else
                        Form1.displayText("[MFG FW ] Unit 1 finished" & prompt)
                        mac_results(0) = 1
                    End If
                    ' retstrn(0) is printed only when Form1.jtagDebug is set. This phase uses
                    ' printText, while the second flash phase sends the same buffer through
                    ' Form1.displayText.
                    If Form1.jtagDebug Then printText(retstrn(0))
                End If

                If (unit(1) = 0) And ComboBox6.SelectedItem <> "" Then
                    Do While bw2_finshed = 0
                        Application.DoEvents()
                    Loop
                    If flash_results(1) = 0 Then
                        printError("[MFG FW ] Unit 2 - Failed to flash" & vbCrLf)
                        mac_results(1) = 0
                    Else
                        Form1.displayText("[MFG FW ] Unit 2 finished" & prompt)
                        mac_results(1) = 1
                    End If
                    If Form1.jtagDebug Then printText(retstrn(1))
                End If

                If (unit(2) = 0) And ComboBox7.SelectedItem <> "" Then
                    Do While bw3_finshed = 0
                        Application.DoEvents()
                    Loop
                    If flash_results(2) = 0 Then
                        printError("[MFG FW ] Unit 3 - Failed to flash" & vbCrLf)
                        mac_results(2) = 0
                    Else
                        Form1.displayText("[MFG FW ] Unit 3 finished" & prompt)
                        mac_results(2) = 1
                    End If
                    If Form1.jtagDebug Then printText(retstrn(2))
                End If

                If (unit(3) = 0) And ComboBox8.SelectedItem <> "" Then
                    Do While bw4_finshed = 0
                        Application.DoEvents()
                    Loop
                    If flash_results(3) = 0 Then
                        printError("[MFG FW ] Unit 4 - Failed to flash" & vbCrLf)
                        mac_results(3) = 0
                    Else
                        Form1.displayText("[MFG FW ] Unit 4 finished" & prompt)
                        mac_results(3) = 1
                    End If
                    If Form1.jtagDebug Then printText(retstrn(3))
                End If

                ' startTime was taken after the workers' setup began, so this figure covers
                ' launching all workers plus the time until the last selected one reported.
                printText("[MFG FW ] Time: " & ((GetTickCount() - startTime) / 1000) & "sec" & prompt)
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''''''''''''''''''''' MAC Progam '''''''''''''''''''''' 
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If mac = 0 Then
                startTime = GetTickCount()
                printText("[TESTING] Program MAC addresses..." & prompt)

                If (unit(0) = 0) And ComboBox5.SelectedItem <> "" Then
                    printText("[PRGMMAC] Unit 1, JTAG serial number = " & ComboBox5.SelectedItem & prompt)
                    ' The address is shown in TextBox3, and Refresh repaints it at once, because
                    ' the UI thread stays busy in runWL and would not otherwise redraw it before
                    ' the next unit.
                    expectedMAC(0) = Form1.getNextMAC(pType)
                    TextBox3.Text = expectedMAC(0)
                    TextBox3.Refresh()
                    ' The all-zero string is treated as "no address left". The unit is marked
                    ' failed and runWL is not called for it.
                    If expectedMAC(0) <> "00:00:00:00:00:00" Then
                        ' When sType is "43903", the WL port comes from ComboBox14, 13, 12 and 11
                        ' for units 1 to 4. Otherwise it comes from ComboBox1 to 4, the same ports
                        ' the test phase uses.
                        If sType <> "43903" Then 'non-WFC
                            ' Only a return of 0 writes a result, and it writes a failure. A
                            ' successful call leaves mac_results as it was. That is -1 without the
                            ' MFG phase, which leaves the LED yellow and the unit not failed, or 1
                            ' after a good MFG flash, which turns the LED green.
                            If Form1.runWL(ComboBox1.SelectedItem, expectedMAC(0), wlMode, 1, pType) = 0 Then
                                mac_results(0) = 0
                            End If
                        Else 'WFC
                            If Form1.runWL(ComboBox14.SelectedItem, expectedMAC(0), wlMode, 1, pType) = 0 Then
                                mac_results(0) = 0
                            End If
                        End If
                    Else
                        printError("[PRGMMAC] Unit 1 - MAC programmming skipped no MAC address available" & vbCrLf)
                        mac_results(0) = 0
                    End If

                End If

                If (unit(1) = 0) And ComboBox6.SelectedItem <> "" Then
                    printText("[PRGMMAC] Unit 2, JTAG serial number = " & ComboBox6.SelectedItem & prompt)
                    expectedMAC(1) = Form1.getNextMAC(pType)
                    TextBox3.Text = expectedMAC(1)
                    TextBox3.Refresh()
                    If expectedMAC(1) <> "00:00:00:00:00:00" Then
                        If sType <> "43903" Then 'non-WFC
                            If Form1.runWL(ComboBox2.SelectedItem, expectedMAC(1), wlMode, 2, pType) = 0 Then
                                mac_results(1) = 0
                            End If
                        Else 'WFC
                            If Form1.runWL(ComboBox13.SelectedItem, expectedMAC(1), wlMode, 2, pType) = 0 Then
                                mac_results(1) = 0
                            End If
                        End If
                    Else
                        printError("[PRGMMAC] Unit 2 - MAC programmming skipped no MAC address available" & vbCrLf)
                        mac_results(1) = 0
                    End If

                End If

                If (unit(2) = 0) And ComboBox7.SelectedItem <> "" Then
                    printText("[PRGMMAC] Unit 3, JTAG serial number = " & ComboBox7.SelectedItem & prompt)
                    expectedMAC(2) = Form1.getNextMAC(pType)

                    TextBox3.Text = expectedMAC(2)
                    TextBox3.Refresh()
                    If expectedMAC(2) <> "00:00:00:00:00:00" Then
                        If sType <> "43903" Then 'non-WFC
                            If Form1.runWL(ComboBox3.SelectedItem, expectedMAC(2), wlMode, 3, pType) = 0 Then
                                mac_results(2) = 0
                            End If
                        Else 'WFC
                            If Form1.runWL(ComboBox12.SelectedItem, expectedMAC(2), wlMode, 3, pType) = 0 Then
                                mac_results(2) = 0
                            End If
                        End If
                    Else
                        printError("[PRGMMAC] Unit 3 - MAC programmming skipped no MAC address available" & vbCrLf)
                        mac_results(2) = 0
                    End If

                End If

                If (unit(3) = 0) And ComboBox8.SelectedItem <> "" Then
                    printText("[PRGMMAC] Unit 4: JTAG serial number = " & ComboBox8.SelectedItem & prompt)
                    expectedMAC(3) = Form1.getNextMAC(pType)
                    TextBox3.Text = expectedMAC(3)
                    TextBox3.Refresh()
                    If expectedMAC(3) <> "00:00:00:00:00:00" Then
                        If sType <> "43903" Then 'non-WFC
                            If Form1.runWL(ComboBox4.SelectedItem, expectedMAC(3), wlMode, 4, pType) = 0 Then
                                mac_results(3) = 0
                            End If
                        Else 'WFC
                            If Form1.runWL(ComboBox11.SelectedItem, expectedMAC(3), wlMode, 4, pType) = 0 Then
                                mac_results(3) = 0
                            End If
                        End If
                    Else
                        printError("[PRGMMAC] Unit 4 - MAC programmming skipped no MAC address available" & vbCrLf)
                        mac_results(3) = 0
                    End If

                End If
                ' This time covers only the MAC phase, because startTime was taken again when the
                ' phase began.
                printText("[PRGMMAC] Time: " & ((GetTickCount() - startTime) / 1000) & "sec" & prompt)
            End If

            ' The MFG phase left its own values in flash_results. They are cleared to -1 here so
            ' the verdict judges only the second flash and its reset check.
            flash_results(0) = -1
            flash_results(1) = -1
            flash_results(2) = -1
            flash_results(3) = -1

            ' The workers are reused for the second flash, so the finished flags must be 0 again
            ' before those workers start. Otherwise the wait loops below would pass at once on the
            ' MFG phase's values.
            bw1_finshed = 0
            bw2_finshed = 0
            bw3_finshed = 0
            bw4_finshed = 0

            ''''''''''' BEGIN PARRALLEL jtag program ''''''''''''
            If flash = 0 Then

                If TextBox2.Text = "" Then
                    printError("[FLASH  ] Please select a Firmware to program." & vbCrLf)
                    printText("[FLASH  ] Complete" & prompt)
                    Button9.BackColor = Color.Green
                    Exit Sub
                End If
                Form1.displayText("[FLASH  ] Parallel Flash Mode" & prompt)
                startTime = GetTickCount()
                ' The launch and wait conditions both test ComboBox5..8, the JTAG serial numbers.
                ' The test phase instead requires a serial port in ComboBox1..4.
                If (unit(0) = 0) And ComboBox5.SelectedItem <> "" Then
                    Dim fw_args1() As String = {ComboBox5.SelectedItem, TextBox2.Text, sType}
                    BackgroundWorker1.RunWorkerAsync(fw_args1)
                End If

                If (unit(1) = 0) And ComboBox6.SelectedItem <> "" Then
                    Dim fw_args2() As String = {ComboBox6.SelectedItem, TextBox2.Text, sType}
                    BackgroundWorker2.RunWorkerAsync(fw_args2)
                End If

                If (unit(2) = 0) And ComboBox7.SelectedItem <> "" Then
                    Dim fw_args3() As String = {ComboBox7.SelectedItem, TextBox2.Text, sType}
                    BackgroundWorker3.RunWorkerAsync(fw_args3)
                End If

                If (unit(3) = 0) And ComboBox8.SelectedItem <> "" Then
                    Dim fw_args4() As String = {ComboBox8.SelectedItem, TextBox2.Text, sType}
                    BackgroundWorker4.RunWorkerAsync(fw_args4)
                End If


                If (unit(0) = 0) And ComboBox5.SelectedItem <> "" Then 'only required this if someone sticks out of their comfort zone
                    ' This is the same wait as in the MFG phase, but a failure here changes only
                    ' the printed error. "finished" is shown either way, and mac_results is not
                    ' touched.
                    Do While bw1_finshed = 0
                        Application.DoEvents() 'let others threads process
                    Loop
                    If flash_results(0) = 0 Then
                        printError("[FLASH  ] Unit 1 - Failed to flash" & vbCrLf)
                    End If
                    If Form1.jtagDebug Then Form1.displayText(retstrn(0))
                    Form1.displayText("[FLASH  ] Unit 1 finished" & prompt)
                End If

                If (unit(1) = 0) And ComboBox6.SelectedItem <> "" Then
                    Do While bw2_finshed = 0
                        Application.DoEvents() 'let others threads process
                    Loop
                    If flash_results(1) = 0 Then
                        printError("[FLASH  ] Unit 2 - Failed to flash" & vbCrLf)
                    End If
                    If Form1.jtagDebug Then Form1.displayText(retstrn(1))
                    Form1.displayText("[FLASH  ] Unit 2 finished" & prompt)
                End If

                If (unit(2) = 0) And ComboBox7.SelectedItem <> "" Then
                    Do While bw3_finshed = 0
                        Application.DoEvents() 'let others threads process
                    Loop
                    If flash_results(2) = 0 Then
                        printError("[FLASH  ] Unit 3 - Failed to flash" & vbCrLf)
                    End If
                    If Form1.jtagDebug Then Form1.displayText(retstrn(2))
                    Form1.displayText("[FLASH  ] Unit 3 finished" & prompt)
                End If

                If (unit(3) = 0) And ComboBox8.SelectedItem <> "" Then
                    Do While bw4_finshed = 0
                        Application.DoEvents() 'let others threads process
                    Loop
                    If flash_results(3) = 0 Then
                        printError("[FLASH  ] Unit 4 - Failed to flash" & vbCrLf)
                    End If
                    If Form1.jtagDebug Then Form1.displayText(retstrn(3))
                    Form1.displayText("[FLASH  ] Unit 4 finished" & prompt)
                End If

                ' This is the first of two timings in the flash branch. The later one reuses this
                ' startTime, so it reports flashing and verification together.
                printText("[FLASH  ] Time: " & ((GetTickCount() - startTime) / 1000) & "sec" & prompt)
            End If

            ''''''''''' Check the Flash memory ''''''''''''


            If flash = 0 Then
                Dim cnrtl_cnt As Integer = 4000
                Dim t_org As Integer = cnrtl_cnt


                ' The DoEvents loops above let other UI events run in the middle of this method,
                ' so the firmware field is checked again before the verification pass begins.
                If TextBox2.Text = "" Then
                    printError("[TEST   ] Please select a Firmware to program." & vbCrLf)
                    printText("[TEST   ] Complete" & prompt)
                    Button9.BackColor = Color.Green
                    Exit Sub
                End If

                ' A missing serial port prints an error but does not skip the unit. The JTAG
                ' reset, the wait for reset text and verifyUnit still run, with no port opened for
                ' this unit.
                If (unit(0) = 0) And ComboBox5.SelectedItem <> "" Then ' check firmware
                    printText("[FLASH  ] Unit 1, JTAG serial number = " & ComboBox5.SelectedItem & prompt)
                    If ComboBox1.SelectedItem <> "" Then
                        Form1.openSP(ComboBox1.SelectedItem, pBaudRate, 0, 8, 1)
                    Else
                        printError("[FLASH  ] Unit 1 - No port selected!" & vbCrLf)
                    End If
                    retval = 1
                    retstr = ""
                    Form1.displayText("[FLASH  ] Reseting unit via JTAG" & prompt)
                    ' The unit is reset over JTAG using its serial number from ComboBox5. The text
                    ' the board prints after reset is then collected on the port opened above.
                    Form1.resetSTM32(pCore, ComboBox5.SelectedItem)

                    ' retstr is handed in empty and read back afterwards. VB treats Nothing and ""
                    ' as equal when comparing strings, so the unit fails the reset check both when
                    ' retstr stays Nothing and when it comes back as "".
                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        ' The text is shown from its first "C", or whole if it holds none. The
                        ' same holds for every other reset check below.
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        Form1.displayText(retstr)
                    End If

                    retstr = ""
                    ' verifyUnit runs whether or not the reset produced any text. The reset
                    ' outcome is applied afterwards, so a failed reset forces flash_results(0) to
                    ' 0 whatever verifyUnit left there.
                    verifyUnit(0)
                    If retval = 0 Then
                        flash_results(0) = 0
                        printError("[FLASH  ] JTAG Reset Failed" & vbCrLf)
                    End If

                    ' Each unit's block closes the port before the next unit opens its own, so the
                    ' reset and verify steps for different slots never share an open port.
                    closeSerialPort()

                End If

                If (unit(1) = 0) And ComboBox6.SelectedItem <> "" Then ' check firmware
                    printText("[FLASH  ] Unit 2, JTAG serial number = " & ComboBox6.SelectedItem & prompt)
                    If ComboBox2.SelectedItem <> "" Then
                        Form1.openSP(ComboBox2.SelectedItem, pBaudRate, 0, 8, 1)
                    Else
                        printError("[FLASH  ] Unit 2 - No port selected!" & vbCrLf)
                    End If
                    retval = 1
                    retstr = ""
                    Form1.displayText("[FLASH  ] Reseting unit via JTAG" & prompt)
                    Form1.resetSTM32(pCore, ComboBox6.SelectedItem)

                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        Form1.displayText(retstr)
                    End If

                    retstr = ""
                    verifyUnit(1)
                    If retval = 0 Then
                        flash_results(1) = 0
                        printError("[FLASH  ] JTAG Reset Failed" & vbCrLf)
                    End If

                    closeSerialPort()

                End If

                If (unit(2) = 0) And ComboBox7.SelectedItem <> "" Then ' check firmware
                    printText("[FLASH  ] Unit 3, JTAG serial number = " & ComboBox7.SelectedItem & prompt)
                    If ComboBox3.SelectedItem <> "" Then
                        Form1.openSP(ComboBox3.SelectedItem, pBaudRate, 0, 8, 1)
                    Else
                        printError("[FLASH  ] Unit 3 - No port selected!" & vbCrLf)
                    End If
                    retval = 1
                    retstr = ""
                    Form1.displayText("[FLASH  ] Reseting unit via JTAG" & prompt)
                    Form1.resetSTM32(pCore, ComboBox7.SelectedItem)

                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        Form1.displayText(retstr)
                    End If

                    retstr = ""
                    verifyUnit(2)
                    If retval = 0 Then
                        flash_results(2) = 0
                        printError("[FLASH  ] JTAG Reset Failed" & vbCrLf)
                    End If
                    closeSerialPort()

                End If

                If (unit(3) = 0) And ComboBox8.SelectedItem <> "" Then ' check firmware
                    printText("[FLASH  ] Unit 4: JTAG serial number = " & ComboBox8.SelectedItem & prompt)
                    If ComboBox4.SelectedItem <> "" Then
                        Form1.openSP(ComboBox4.SelectedItem, pBaudRate, 0, 8, 1)
                    Else
                        printError("[FLASH  ] Unit 4 - No port selected!" & vbCrLf)
                    End If
                    retval = 1
                    retstr = ""
                    ' Unit 4 follows the same reset, receive and verify sequence as units 1 to 3,
                    ' with its JTAG serial number from ComboBox8 and its port from ComboBox4.
                    Form1.resetSTM32(pCore, ComboBox8.SelectedItem)

                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        Form1.displayText(retstr)
                    End If

                    retstr = ""
                    verifyUnit(3)
                    If retval = 0 Then
                        flash_results(3) = 0
                        printError("[FLASH  ] JTAG Reset Failed" & vbCrLf)
                    End If
                    closeSerialPort()

                End If

                ' startTime here still holds the value set when the flash phase began, so this
                ' figure covers the parallel flash plus every unit's reset and verification.
                printText("[FLASH  ] Time: " & ((GetTickCount() - startTime) / 1000) & "sec" & prompt)
            End If

            'do the tests after programming the units
            If test = 0 Then
                startTime = GetTickCount()
                printText("[TEST   ] Units..." & prompt)
                ' The test phase selects a unit by its serial port in ComboBox1. It still resets
                ' the unit using ComboBox5's JTAG serial number, so both fields must be set for
                ' the reset to reach the unit.
                If (unit(0) = 0) And ComboBox1.SelectedItem <> "" Then
                    retval = 1
                    retstr = ""

                    Form1.displayText("[TEST   ] Unit 1, Port = " & ComboBox1.SelectedItem & "@" & pBaudRate & prompt)

                    Form1.openSP(ComboBox1.SelectedItem, pBaudRate, 0, 8, 1)

                    Form1.displayText("[TEST   ] Reseting unit via JTAG" & prompt)
                    Form1.resetSTM32(pCore, ComboBox5.SelectedItem)

                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        ' Only unit 1's reset text is wrapped in line breaks. Units 2 to 4 show
                        ' theirs as received.
                        Form1.displayText(vbCrLf & retstr & vbCrLf)
                    End If

                    retstr = ""
                    ' testUnit runs after the reset text arrives, and the reset outcome is applied
                    ' after it, so a failed reset marks test_results(0) as 0 however the test
                    ' itself went.
                    testUnit(0)
                    If retval = 0 Then
                        test_results(0) = 0
                        printError("[TEST   ] JTAG Reset Failed" & vbCrLf)
                    End If

                    closeSerialPort()


                Else
                    ' A unit with no port gets a failed test result. This matters only if the unit
                    ' is selected, because the verdict block reads test_results only where unit(i)
                    ' = 0.
                    test_results(0) = 0 'no unit recorded for Unit 1
                End If

                If (unit(1) = 0) And ComboBox2.SelectedItem <> "" Then
                    retval = 1
                    retstr = ""

                    printText("[TEST   ] Unit 2, Port = " & ComboBox2.SelectedItem & prompt)

                    Form1.openSP(ComboBox2.SelectedItem, pBaudRate, 0, 8, 1)

                    Form1.displayText("[TEST   ] Reseting unit via JTAG" & prompt)
                    Form1.resetSTM32(pCore, ComboBox6.SelectedItem)

                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        Form1.displayText(retstr)
                    End If

                    retstr = ""
                    testUnit(1)
                    If retval = 0 Then
                        test_results(1) = 0
                        printError("[TEST   ] JTAG Reset Failed" & vbCrLf)
                    End If
                    closeSerialPort()
                Else
                    test_results(1) = 0 'no unit recorded
                End If

                If (unit(2) = 0) And ComboBox3.SelectedItem <> "" Then
                    retval = 1
                    retstr = ""

                    printText("[TEST   ] Unit 3, Port = " & ComboBox3.SelectedItem & prompt)

                    Form1.openSP(ComboBox3.SelectedItem, pBaudRate, 0, 8, 1)

                    Form1.displayText("[TEST   ] Reseting unit via JTAG" & prompt)
                    Form1.resetSTM32(pCore, ComboBox7.SelectedItem)

                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        Form1.displayText(retstr)
                    End If
                    retstr = ""
                    testUnit(2)
                    If retval = 0 Then
                        test_results(2) = 0
                        printError("[TEST   ] JTAG Reset Failed" & vbCrLf)
                    End If
                    closeSerialPort()
                Else
                    test_results(2) = 0 'no unit recorded
                End If

                If (unit(3) = 0) And ComboBox4.SelectedItem <> "" Then
                    retval = 1
                    retstr = ""

                    printText("[TEST   ] Unit 4, Port = " & ComboBox4.SelectedItem & prompt)

                    Form1.openSP(ComboBox4.SelectedItem, pBaudRate, 0, 8, 1)

                    Form1.displayText("[TEST   ] Reseting unit via JTAG" & prompt)
                    Form1.resetSTM32(pCore, ComboBox8.SelectedItem)

                    Form1.rcvBlocking("2011-20", 1, reset_timeout, retstr)

                    If retstr = Nothing Then
                        retval = 0
                    Else
                        retstr = retstr.Substring(Math.Max(retstr.IndexOf("C"), 0))
                        Form1.displayText(retstr)
                    End If

                    retstr = ""
                    testUnit(3)
                    If retval = 0 Then
                        test_results(3) = 0
                        printError("[TEST   ] JTAG Reset Failed" & vbCrLf)
                    End If
                    closeSerialPort()
                Else
                    test_results(3) = 0 'no unit recorded
                End If
                printText("[TEST   ] Time: " & ((GetTickCount() - startTime) / 1000) & "sec" & prompt)
            End If



            ' pf(0) starts at 1, and every enabled stage whose result is exactly 0 clears it. For
            ' example, flash 1, MAC -1 and test 0 paint the flash LED green, leave the MAC LED
            ' yellow, paint the test LED red, and end with pf(0) = 0.
            If (unit(0) = 0) Then
                pf(0) = 1
                If flash = 0 And flash_results(0) = 0 Then
                    OvalShape12.FillColor = Color.Red 'tests did not pass
                    pf(0) = 0
                ElseIf flash = 0 And flash_results(0) = 1 Then
                    OvalShape12.FillColor = Color.Green
                End If

                ' The MAC LED is judged when MAC programming ran or when the MFG phase ran,
                ' because either phase can write mac_results.
                If (mac = 0 Or fmfg = 1) And mac_results(0) = 0 Then
                    OvalShape1.FillColor = Color.Red 'tests did not pass
                    pf(0) = 0
                ElseIf (mac = 0 Or fmfg = 1) And mac_results(0) = 1 Then
                    OvalShape1.FillColor = Color.Green
                End If

                If test = 0 And test_results(0) = 0 Then
                    OvalShape8.FillColor = Color.Red
                    pf(0) = 0
                ElseIf test = 0 And test_results(0) = 1 Then
                    OvalShape8.FillColor = Color.Green
                End If

                ' The screen LED is judged only when tests ran and CheckBox1 is checked.
                ' scrn_results is never reset in this method, so it is whatever value the array
                ' holds when the verdict runs.
                If (test = 0 And CheckBox1.Checked = True) And scrn_results(0) = 0 Then
                    OvalShape13.FillColor = Color.Red 'tests did not pass
                    pf(0) = 0
                ElseIf (test = 0 And CheckBox1.Checked = True) And scrn_results(0) = 1 Then
                    OvalShape13.FillColor = Color.Green
                End If
            End If

            ' The LED order differs per slot. Unit 2 uses OvalShape11 for flash, 2 for MAC, 7 for
            ' test and 14 for screen. Unit 1 used 12, 1, 8 and 13.
            If (unit(1) = 0) Then
                pf(1) = 1
                If flash = 0 And flash_results(1) = 0 Then
                    OvalShape11.FillColor = Color.Red 'tests did not pass
                    pf(1) = 0
                ElseIf flash = 0 And flash_results(1) = 1 Then
                    OvalShape11.FillColor = Color.Green
                End If

                If (mac = 0 Or fmfg = 1) And mac_results(1) = 0 Then
                    OvalShape2.FillColor = Color.Red 'tests did not pass
                    pf(1) = 0
                ElseIf (mac = 0 Or fmfg = 1) And mac_results(1) = 1 Then
                    OvalShape2.FillColor = Color.Green
                End If

                If test = 0 And test_results(1) = 0 Then
                    OvalShape7.FillColor = Color.Red
                    pf(1) = 0
                ElseIf test = 0 And test_results(1) = 1 Then
                    OvalShape7.FillColor = Color.Green
                End If

                If (test = 0 And CheckBox1.Checked = True) And scrn_results(1) = 0 Then
                    OvalShape14.FillColor = Color.Red 'tests did not pass
                    pf(1) = 0
                ElseIf (test = 0 And CheckBox1.Checked = True) And scrn_results(1) = 1 Then
                    OvalShape14.FillColor = Color.Green
                End If

            End If


            ' Unit 3 uses OvalShape10 for flash, 3 for MAC, 6 for test and 15 for screen.
            If (unit(2) = 0) Then
                pf(2) = 1
                If flash = 0 And flash_results(2) = 0 Then
                    OvalShape10.FillColor = Color.Red 'tests did not pass
                    pf(2) = 0
                ElseIf flash = 0 And flash_results(2) = 1 Then
                    OvalShape10.FillColor = Color.Green
                End If

                If (mac = 0 Or fmfg = 1) And mac_results(2) = 0 Then
                    OvalShape3.FillColor = Color.Red 'tests did not pass
                    pf(2) = 0
                ElseIf (mac = 0 Or fmfg = 1) And mac_results(2) = 1 Then
                    OvalShape3.FillColor = Color.Green
                End If

                If test = 0 And test_results(2) = 0 Then
                    OvalShape6.FillColor = Color.Red
                    pf(2) = 0
                ElseIf test = 0 And test_results(2) = 1 Then
                    OvalShape6.FillColor = Color.Green
                End If

                If (test = 0 And CheckBox1.Checked = True) And scrn_results(2) = 0 Then
                    OvalShape15.FillColor = Color.Red 'tests did not pass
                    pf(2) = 0
                ElseIf (test = 0 And CheckBox1.Checked = True) And scrn_results(2) = 1 Then
                    OvalShape15.FillColor = Color.Green
                End If

            End If

            ' Unit 4 uses OvalShape9 for flash, 4 for MAC, 5 for test and 16 for screen.
            If (unit(3) = 0) Then
                pf(3) = 1
                If flash = 0 And flash_results(3) = 0 Then
                    OvalShape9.FillColor = Color.Red 'tests did not pass
                    pf(3) = 0
                ElseIf flash = 0 And flash_results(3) = 1 Then
                    OvalShape9.FillColor = Color.Green
                End If

                If (mac = 0 Or fmfg = 1) And mac_results(3) = 0 Then
                    OvalShape4.FillColor = Color.Red 'tests did not pass
                    pf(3) = 0
                ElseIf (mac = 0 Or fmfg = 1) And mac_results(3) = 1 Then
                    OvalShape4.FillColor = Color.Green
                End If

                If test = 0 And test_results(3) = 0 Then
                    OvalShape5.FillColor = Color.Red
                    pf(3) = 0
                ElseIf test = 0 And test_results(3) = 1 Then
                    OvalShape5.FillColor = Color.Green
                End If

                If (test = 0 And CheckBox1.Checked = True) And scrn_results(3) = 0 Then
                    OvalShape16.FillColor = Color.Red 'tests did not pass
                    pf(3) = 0
                ElseIf (test = 0 And CheckBox1.Checked = True) And scrn_results(3) = 1 Then
                    OvalShape16.FillColor = Color.Green
                End If
            End If

            printText(prompt)

            printText("[TEST   ] Complete" & prompt)
            printText("[TOTAL  ] Time: " & ((GetTickCount() - mStartTime) / 1000) & "sec" & prompt)

            ' The button turns green before the summary and the optional power-down, so from here
            ' on a new click is no longer ignored by the yellow check at the top.
            Button9.BackColor = Color.Green
            ' errcnt works as a flag rather than a count. It becomes 1 if any selected unit fails,
            ' no matter how many.
            errcnt = 0

            'display summary
            printText(vbCrLf & vbCrLf & "Test Summary:" & vbCrLf)
            ' The summary covers only selected slots. Each one prints Passed or FAILED from pf and
            ' shows exactly one picture of its pair, so an unselected slot keeps both pictures
            ' hidden.
            For i = 0 To 3
                If unit(i) = 0 Then
                    If pf(i) = 1 Then
                        printText("[TEST   ] Unit " & i + 1 & " Passed" & vbCrLf)

                        If i = 0 Then
                            PictureBox1.Visible = True
                            PictureBox2.Visible = False
                        ElseIf i = 1 Then
                            PictureBox3.Visible = True
                            PictureBox6.Visible = False
                        ElseIf i = 2 Then
                            PictureBox4.Visible = True
                            PictureBox7.Visible = False
                        ElseIf i = 3 Then
                            PictureBox5.Visible = True
                            PictureBox8.Visible = False
                        End If

                    Else
                        printText("[TEST   ] Unit " & i + 1 & " FAILED" & vbCrLf)
                        errcnt = 1
                        If i = 0 Then
                            PictureBox1.Visible = False
                            PictureBox2.Visible = True
                        ElseIf i = 1 Then
                            PictureBox3.Visible = False
                            PictureBox6.Visible = True
                        ElseIf i = 2 Then
                            PictureBox4.Visible = False
                            PictureBox7.Visible = True
                        ElseIf i = 3 Then
                            PictureBox5.Visible = False
                            PictureBox8.Visible = True
                        End If

                    End If
                End If
            Next i

            ' If any unit failed and CheckBox6 is checked, PerformClick raises Button13's Click
            ' handler right away, before the power-down below.
            If errcnt = 1 And CheckBox6.Checked Then
                Button13.PerformClick()
            End If

            ' The unit is powered down only when the run reaches the end. The early exits for a
            ' missing firmware return before this point, with the button set back to green.
            If pwrMode = 1 Then
                ' Power-down happens only on the normal path after the summary, with state 0 (output
                ' off). The pwrret check is the last statement, so exiting here changes nothing.
                Call powerControl("03.30", "0.700", 0, pwrret) 'power down the unit
                If pwrret = -1 Then
                    Exit Sub
                End If
            End If


        End Sub

    End Class
