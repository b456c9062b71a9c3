Imports System.Threading
Imports Microsoft.Win32.SafeHandles
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports CalleTec.Hid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Function FindTheHid() As Boolean

        ' ***************************************************************************
        ' FindTheHid searches for the device using Windows HID API functions and
        ' returns True if the device is attached, False if not found.
        '
        ' If a device is found, the routine requests to register from device removal
        ' notifications.
        '
        ' When an attached device is found, FindTheHid saves the HIDHandle for use in
        ' other routines.
        ' ***************************************************************************


        Try

            Dim deviceInterfaceId As System.Guid
            ' FindDeviceFromGuid replaces the array with one path per attached device, so each is
            ' tried at most once.
            Dim devicePathName() As String = New String(127) {}
            Dim myProductId As Int32
            Dim myVendorId As Int32
            Dim returnedBoolean As Boolean
            Dim success As Boolean

            ' Open a handle to the device.

            ' Before searching for the device, set myDeviceDetected to False.

            myDeviceDetected = False

            ' Open a handle to the device.

            ' The vendor and product IDs looked for are read, as hex, from the HID menu's VID
            ' and PID boxes.

            myVendorId = Int32.Parse(ToolStripTextBox1.Text, System.Globalization.NumberStyles.AllowHexSpecifier)
            ' AllowHexSpecifier accepts bare hex digits only, with no "0x" or "&H" prefix; for
            ' example "04D8" parses to 1240. Empty or invalid text throws FormatException, which
            ' is shown at the Catch below and rethrown.
            myProductId = Int32.Parse(ToolStripTextBox2.Text, System.Globalization.NumberStyles.AllowHexSpecifier)

            ' Get the device's GUID.

            Hid.HidD_GetHidGuid(deviceInterfaceId)

            ' Display the result of the API call and the GUID.

            If (debugHID) Then
                printText(MyDebugging.ResultOfAPICall("GetHidGuid"))
                printText("  GUID for system HIDs: " + deviceInterfaceId.ToString)

            Else
                MyDebugging.ResultOfAPICall("GetHidGuid")
            End If

            ' ***
            ' get an array of device path names for all attached devices with this GUID
            ' ***

            ' Look for a device that matches the VID and PID.

            success = MyDeviceManagement.FindDeviceFromGuid(deviceInterfaceId, devicePathName)

            ' FindDeviceFromGuid returns with success = True or False.
            ' If a device is found, the device path name is returned in DevicePathName(0).

            If (success) Then
                ' Open a handle to each device and trying to read the VendorID and ProductID.

                Dim count As Integer
                count = 0

                Do

                    ' *** 
                    ' API function: CreateFile

                    ' Purpose: retrieves a handle to a device.

                    ' Accepts: 
                    ' A device path name returned by SetupDiGetDeviceInterfaceDetail
                    ' the requested access (read/write or read-only)
                    ' and share mode.

                    ' Returns: a handle 
                    ' ***

                    ' On XP and earlier systems, attempts to open an enumerated device succeed
                    ' whether or not the device is accessed in exclusive mode.
                    ' In exclusive mode, the device can't be accessed by other applications or, 
                    ' on Windows 2000 and XP, by a second instance of the current application.
                    ' For XP and 2000, open the device in exclusive access to prevent
                    ' multiple instances of an application from communicating with
                    ' the device simultaneously.

                    ' Set dwDesiredAccess to 0
                    ' to get a handle that can be used to get feature report.
                    hidHandle = FileIO.CreateFile(devicePathName(count), 0, 3, _
                      IntPtr.Zero, 3, 0, 0)

                    ' Display the result of the API call and the returned handle.

                    If (debugHID) Then
                        printText(MyDebugging.ResultOfAPICall("CreateFile"))
                        printText("  Returned handle: " + hidHandle.ToString + vbCrLf)

                    Else
                        MyDebugging.ResultOfAPICall("CreateFile")
                    End If

                    If (Not (hidHandle.IsInvalid)) Then

                        ' ***
                        ' API function: HidD_GetAttributes

                        ' Purpose: Retrieves a HIDD_ATTRIBUTES structure containing the Vendor ID, 
                        ' Product ID, and Product Version Number for a device.

                        ' Accepts: A handle to the device.

                        ' Returns: the structure filled with information about the device. 
                        ' Function returns true if successful, false if not.
                        ' ***

                        ' Set the Size property to the number of bytes in the structure.

                        MyHid.DeviceAttributes.Size = Marshal.SizeOf(MyHid.DeviceAttributes)

                        returnedBoolean = Hid.HidD_GetAttributes(hidHandle, MyHid.DeviceAttributes)

                        If (returnedBoolean) Then
                            If (debugHID) Then
                                printText("  HIDD_ATTRIBUTES structure filled without error." + vbCrLf)
                                printText("  Structure size: " & MyHid.DeviceAttributes.Size & vbCrLf)
                                printText("  Vendor ID: " & Hex(MyHid.DeviceAttributes.VendorID) & vbCrLf)
                                printText("  Product ID: " & Hex(MyHid.DeviceAttributes.ProductID) & vbCrLf)
                                printText("  Version Number: " & Hex(MyHid.DeviceAttributes.VersionNumber) & vbCrLf)
                            Else
                                printText("Found:  VID: " & _
                                    Hex(MyHid.DeviceAttributes.VendorID) & _
                                    "  PID: " & _
                                    Hex(MyHid.DeviceAttributes.ProductID) & _
                                    vbCrLf)
                            End If

                            ' Find out if the device matches the one we're looking for.

                            If (MyHid.DeviceAttributes.VendorID = myVendorId And _
                                MyHid.DeviceAttributes.ProductID = myProductId) Then

                                printText("Device detected:")
                                ' Only one "0" is prefixed before taking four characters. &H4D8
                                ' gives "04D8", &HFFFF stays "FFFF", and &H1F gives "01F".
                                printText("  VID = " + Strings.Right("0" & Hex(MyHid.DeviceAttributes.VendorID), 4))
                                printText("  PID = " & Strings.Right("0" & Hex(MyHid.DeviceAttributes.ProductID), 4) + vbCrLf)
                                displayText("> ")
                                hostif = "HID"
                                ' Setting this ends the Do loop with hidHandle still open on the
                                ' matching device, so that handle must not be closed here.
                                myDeviceDetected = True

                                ' Save the DevicePathName for OnDeviceChange().

                                myDevicePathName = devicePathName(count)

                            Else
                                myDeviceDetected = False
                                ' Non-matching handles are closed so that only the match's handle
                                ' survives the loop.
                                hidHandle.Close()
                            End If  ' (DeviceAttributes.VendorID = MyVendorID.etc...
                        Else
                            ' There was a problem in retrieving the information.

                            printText("  Error in filling HIDD_ATTRIBUTES structure." + vbCrLf)
                            myDeviceDetected = False
                            hidHandle.Close()
                        End If ' If returnedBoolean

                    End If  ' (Not (hidHandle.IsInvalid)

                    ' Keep looking until we find the device or there are no devices left to examine.

                    Try
                        count += 1
                    Catch ex As Exception
                        Hid.DisplayException(Name, ex)
                    End Try

                    ' Each examined path costs 200 ms on the UI thread; ten paths block the form
                    ' for about 2 s.
                    Thread.Sleep(200)

                Loop Until (myDeviceDetected = True Or count = devicePathName.Length)

            End If 'If success

            ' Request to receive a notification when a device is attached or removed.

            If (myDeviceDetected) Then

                ' Registering against the form's Handle is what routes WM_DEVICECHANGE for this
                ' device path to WndProc and OnDeviceChange.
                returnedBoolean = MyDeviceManagement.RegisterForDeviceNotifications(myDevicePathName, Handle, deviceInterfaceId, deviceNotificationHandle)

                ' Make sure the registration was successful.

                If (debugHID) Then
                    printText("RegisterForDeviceNotifications = " + returnedBoolean.ToString + vbCrLf)
                End If

                ' Learn the capabilities of the device.

                MyHid.Capabilities = MyHid.GetDeviceCapabilities(hidHandle)

                ' The read/write handle and FileStream are created only when notification
                ' registration succeeds. If it fails, devFound is left as it was and the
                ' zero-access handle stays open, yet the function still returns True.
                If (returnedBoolean) Then

                    ' Find out if the device is a system mouse or keyboard.

                    hidUsage = MyHid.GetHidUsage(MyHid.Capabilities)

                    ' Get the Input report buffer size.

                    GetInputReportBufferSize()

                    ' ***
                    ' Get handles to use in requesting Input and Output reports.
                    ' ***

                    hidHandle.Close()
                    ' The zero-access handle is released before being replaced with a read/write
                    ' handle to the same path.
                    hidHandle.Dispose()

                    ' &HC0000000UI is GENERIC_READ Or GENERIC_WRITE, share mode 3 is
                    ' FILE_SHARE_READ Or FILE_SHARE_WRITE, and creation 3 is OPEN_EXISTING. This
                    ' is the first handle that can carry Input and Output reports.
                    hidHandle = FileIO.CreateFile(myDevicePathName, &HC0000000UI, 3, _
                      IntPtr.Zero, 3, 0, 0)

                    ' An invalid handle here is taken to mean the device is a system mouse or
                    ' keyboard. exclusiveAccess is set, devFound is not set, and no FileStream
                    ' exists afterwards.
                    If (hidHandle.IsInvalid) Then

                        exclusiveAccess = True
                        printText("The device is a system " & hidUsage & "." + vbCrLf)
                        printText("Windows 2000 and Windows XP obtain exclusive access to Input and Output reports for this devices." + vbCrLf)
                        printText("Applications can access Feature reports only." + vbCrLf)
                    Else

                        ' ***
                        ' Get a handle for accessing the device's buffers.
                        ' Windows provides separate read and write buffers.
                        ' ***

                        Dim inputReportBuffer As Byte() = Nothing
                        Dim outputReportBuffer As Byte() = Nothing

                        ' The stream is created only when the device declares Input reports.
                        ' writeData and readData both go through this single stream.
                        If MyHid.Capabilities.InputReportByteLength > 0 Then

                            ' Allocate memory for the report.
                            Array.Resize(inputReportBuffer, MyHid.Capabilities.InputReportByteLength)

                            ' Create a FileStream object for Input reports.
                            Try
                                ' The stream buffer size equals the Input report length, and
                                ' isAsync is False, so Read runs synchronously on the UI thread.
                                ' The same ReadWrite stream also serves writeData.
                                fileStreamdevicedata = New FileStream(hidHandle, FileAccess.ReadWrite, _
                                  inputReportBuffer.Length, False)
                            Catch ex As Exception
                                MsgBox(ex.Message + vbCrLf + ex.StackTrace)
                            End Try
                        End If

                        If MyHid.Capabilities.OutputReportByteLength > 0 Then

                            ' Allocate memory for the report.                    

                            Array.Resize(outputReportBuffer, MyHid.Capabilities.OutputReportByteLength)

                        End If

                        ' Reports queued before the stream was set up are discarded, so the first
                        ' readData sees only new data.
                        MyHid.FlushQueue(hidHandle)

                        ' devFound is set only on this path; the arrival handler skips re-finding
                        ' while it is True.
                        devFound = True
                    End If

                End If

            Else
                ' Could not id any device.

                printText("Device not found." + vbCrLf)
                devFound = False
            End If

            Return myDeviceDetected

        Catch ex As Exception
            Hid.DisplayException(Name, ex)
            ' The exception is rethrown after display. The menu handler catches it and shows a
            ' message box, but from OnDeviceChange it travels back out through WndProc.
            Throw
        End Try

    End Function
    Private Sub GetInputReportBufferSize()

        ' ***************************************************************************
        ' Retrieve and display the Input report buffer size.
        ' ***************************************************************************

        Dim numberOfInputBuffers As Integer
        Try
            ' Get the number of input buffers.

            MyHid.GetNumberOfInputBuffers(hidHandle, numberOfInputBuffers)

            If (debugHID) Then
                printText("Number of Input buffers = " + numberOfInputBuffers.ToString + vbCrLf + "> ")
            End If
        Catch ex As Exception
            Hid.DisplayException(Name, ex)
            Throw
        End Try

    End Sub

    Public Function writeData(ByVal outputBuffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As Boolean
        Dim success As Boolean
        ' Write a report to the device.
        success = False

        ' writeData never throws. It returns False when the handle is invalid, when the stream
        ' cannot write, or when Write fails.
        If (Not hidHandle.IsInvalid) Then
            If (fileStreamdevicedata IsNot Nothing AndAlso fileStreamdevicedata.CanWrite) Then
                Try
                    fileStreamdevicedata.Write(outputBuffer, offset, length)
                    success = True
                Catch ex As Exception
                    Hid.DisplayException(Name, ex)
                End Try
            Else
                printText("File stream can not write!" + vbCrLf)
            End If
        Else
            printText("Handle not valid!" + vbCrLf)
        End If

        Return success
    End Function

    Public Function readData(ByRef inputBuffer() As Byte, ByRef length As Integer) As Boolean
        Dim offset As Int32
        offset = 0
        Dim remaining As Int32
        remaining = length

        Dim bytesRead As Integer
        bytesRead = 0

        Dim success As Boolean
        success = False

        Array.Resize(inputBuffer, length)
        'read data is timer controlled

        tmrReadTimeout.Start()        ''initialize timer
        Try
            ' Messages are pumped before the blocking read, so other menu and device-change
            ' handlers can run here.
            Application.DoEvents()
            If (fileStreamdevicedata.CanRead) Then
                ' Reading stops once length bytes have arrived or at the first zero-byte Read. In
                ' both cases success becomes True, and length is not reassigned.
                While (remaining > 0)
                    ' Each Read is waited for no longer than the timer's interval. A device that
                    ' stops answering is then closed, as when the stream cannot read, and the
                    ' form goes on.
                    Dim pending As IAsyncResult = fileStreamdevicedata.BeginRead(inputBuffer, offset, remaining, Nothing, Nothing)
                    If Not pending.AsyncWaitHandle.WaitOne(CInt(tmrReadTimeout.Interval)) Then
                        tmrReadTimeout.Stop()
                        CloseCommunications()
                        printText("The attempt to read an Input report has timed out." + vbCrLf)
                        Return False
                    End If
                    bytesRead = fileStreamdevicedata.EndRead(pending)
                    If bytesRead = 0 Then
                        Exit While
                    End If
                    offset += bytesRead
                    remaining -= bytesRead
                End While

                ' The timer is stopped on the normal and timed-out paths. After an exception it
                ' keeps running until OnReadTimeout stops it.
                tmrReadTimeout.Stop() ''turn off timer

                success = True
            Else
                ' When the stream cannot read, the handles are closed and myDeviceDetected becomes
                ' False, so the HID command handlers refuse until the device is found again.
                CloseCommunications()
                printText("The attempt to read an Input report has failed." + vbCrLf)
            End If

        Catch ex As Exception
            Hid.DisplayException(Name, ex)
        End Try

        Return success
    End Function

    Private Sub CloseCommunications()

        ' ***************************************************************************
        ' Close open handles to the device.
        ' ***************************************************************************

        If (myDeviceDetected) Then
            ' The stream wraps hidHandle, so it is closed before the handle. Nothing is closed
            ' unless myDeviceDetected is True.
            If (fileStreamdevicedata IsNot Nothing) Then
                fileStreamdevicedata.Close()
            End If

            If (hidHandle IsNot Nothing And Not (hidHandle.IsInvalid)) Then
                hidHandle.Close()
            End If
        End If

        myDeviceDetected = False

    End Sub

    ''' <summary>
    ''' SynchronizingObject is the form, so Elapsed is raised on the UI thread and runs only when
    ''' that thread processes messages. It only stops the timer and does not interrupt a Read that
    ''' is in progress.
    ''' </summary>
    Private Sub OnReadTimeout(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)

        tmrReadTimeout.Stop()
        Application.DoEvents()

    End Sub

    Private Sub FindDeviceToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FindDeviceToolStripMenuItem.Click
        Try
            ' The 5000 ms read timer is started only inside readData. Each find replaces the
            ' Shared timer and attaches a new handler.
            tmrReadTimeout = New System.Timers.Timer(5000)
            AddHandler tmrReadTimeout.Elapsed, AddressOf Me.OnReadTimeout
            ' This marshals Elapsed onto the UI thread, as OnReadTimeout relies on.
            tmrReadTimeout.SynchronizingObject = Me
            Me.tmrReadTimeout.Stop()

            ' A device already open is closed first, so its handle and stream are not left open.
            CloseCommunications()
            ' The Boolean result is ignored; later code relies on myDeviceDetected and devFound
            ' instead.
            FindTheHid()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Me.Name)
        End Try
        ActiveControl = TextBox3
        ActiveControl = TextBox1
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' ***************************************************************************
        ' WndProc receives messages.
        ' ***************************************************************************

        Try

            ' The OnDeviceChange routine processes WM_DEVICECHANGE messages.

            If m.Msg = &H219 Then
                OnDeviceChange(m)
            End If

            ' Let the base form process the message.

            MyBase.WndProc(m)

        Catch ex As Exception
            Hid.DisplayException(Name, ex)
            Throw
        End Try

    End Sub

    Friend Sub OnDeviceChange(ByVal m As Message)

        ' **************************************************************************
        ' OnDeviceChange processes WM_DEVICECHANGE messages.
        ' **************************************************************************

        Try

            ' WParam contains the device status. 

            If m.WParam.ToInt32 = &H8000 Then
                ' If WParam contains DBT_DEVICEARRIVAL, a device has been attached.

                If MyDeviceManagement.DeviceNameMatch(m, myDevicePathName) Then
                    ' If the message is for your device, refresh the device.

                    If Not devFound Then
                        ' A matching arrival is acted on only after a removal has cleared
                        ' devFound; otherwise the open device is left alone.
                        printText("My device attached." + vbCrLf)
                        CloseCommunications()

                        ' The UI thread sleeps 2000 ms before the timer is rebuilt and the search
                        ' rerun.
                        Thread.Sleep(2000)
                        tmrReadTimeout = New System.Timers.Timer(5000)
                        AddHandler tmrReadTimeout.Elapsed, AddressOf Me.OnReadTimeout
                        tmrReadTimeout.SynchronizingObject = Me
                        Me.tmrReadTimeout.Stop()

                        FindTheHid()
                        ' hostif is set to "HID" even when the search fails, so the HID guards
                        ' then apply through myDeviceDetected.
                        hostif = "HID"
                    End If
                End If

            ElseIf m.WParam.ToInt32 = &H8004 Then
                ' If WParam contains DBT_DEVICEREMOVECOMPLETE, a device has been removed.

                If MyDeviceManagement.DeviceNameMatch(m, myDevicePathName) Then
                    printText("Device removed." + vbCrLf + "> ")
                    CloseCommunications()

                    appCancel = True
                    Me.myDeviceDetected = False
                    ' Clearing devFound lets the next matching arrival reopen the device.
                    devFound = False
                End If
            End If

        Catch ex As Exception
            Hid.DisplayException(Name, ex)
            Throw
        End Try
        Return
    End Sub
    Private Sub FactoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FactoryToolStripMenuItem.Click
        ' These guards run only when hostif is exactly "UART" or "HID". With any other value,
        ' including Nothing before a connection, neither check applies and the command is sent.
        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("Z3=0", cmdTimeout)

    End Sub
    Private Sub UserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserToolStripMenuItem.Click
        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("Z3=1", cmdTimeout)

    End Sub
    Private Sub DisplaySettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplaySettingsToolStripMenuItem.Click
        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("ZD", cmdTimeout)

    End Sub
    Private Sub SaveZ1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveZ1ToolStripMenuItem.Click
        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("Z1", cmdTimeout)

    End Sub
    Private Sub ClearZ2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearZ2ToolStripMenuItem.Click
        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("Z2", cmdTimeout)
    End Sub
    Private Sub ResetToFactoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetToFactoryToolStripMenuItem.Click
        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("Z0", cmdTimeout)
    End Sub
    Private Sub SoftwareResetZRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftwareResetZRToolStripMenuItem.Click
        ' When hostif is neither "UART" nor "HID", ZR is not sent at all. The HID path calls Unblk
        ' and uses sendCMD, which does not wait.
        If ((hostif = "UART")) Then
            If Not SerialPort1.IsOpen Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If

            sendCMDBlocking("ZR", cmdTimeout)
        End If
        If ((hostif = "HID")) Then
            If (Not myDeviceDetected) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
            Unblk()
            sendCMD("ZR")
        End If
    End Sub



    Private Sub InternalBootloaderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternalBootloaderToolStripMenuItem.Click

        Dim parsedData As String
        ' inArr(256) declares 257 bytes, indices 0 to 256.
        Dim inArr(256) As Byte
        ' This handler has no hostif or port guard, unlike the other command handlers.
        rtr = True
        displayText("Checking device compatiblility..." & vbCrLf)
        rcvDataBlocking("I?", inArr)
        ' The whole buffer is decoded, so unused zero bytes appear as NUL characters in the text.
        displayText(System.Text.Encoding.ASCII.GetString(inArr) & vbCrLf)

        parsedData = strToken(System.Text.Encoding.ASCII.GetString(inArr), ",", 1)

        ' ZU is sent only when field 1 of the reply contains "-M3G-". Afterwards the serial port
        ' is closed and must be reopened before the device can be reached again.
        If (parsedData.Contains("-M3G-")) Then
            sendCMD("ZU")
            ' Over HID the serial port may be closed, and a closed port can't be discarded.
            If SerialPort1.IsOpen Then SerialPort1.DiscardInBuffer()
            SerialPort1.Close()
        Else
            displayText("ZU Command not supported on connect device!" & vbCrLf)


        End If


    End Sub
    Private Sub GetZ5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetZ5ToolStripMenuItem.Click
        If ((hostif = "UART")) Then
            If (SerialPort1.IsOpen) Then
                ' rtr is cleared only on an open UART; on HID it keeps its previous value.
                rtr = False
            Else
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If
        End If
        If ((hostif = "HID")) Then
            If (Not myDeviceDetected) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
        End If

        sendCMDBlocking("Z5", cmdTimeout)
    End Sub
    Private Sub ToolStripTextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox7.KeyPress
        ' Enter (Keys.Return) sends the command, and e.Handled keeps the key from being processed
        ' further by the text box.
        If (e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return)) Then
            e.Handled = True

            If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If

            If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
            ' The text is appended exactly as typed; no validation happens here.
            sendCMDBlocking("Z4=" + ToolStripTextBox7.Text, cmdTimeout)
        End If
    End Sub
    Private Sub VIDPIDToolStripTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles VIDPIDToolStripTextBox.KeyPress
        If (e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return)) Then
            e.Handled = True

            If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If

            If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
            sendCMDBlocking("Z9=" + VIDPIDToolStripTextBox.Text, cmdTimeout)
        End If
    End Sub
    Private Sub ToolStripTextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox3.KeyPress
        If (e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return)) Then
            e.Handled = True

            If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If

            If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
            sendCMDBlocking("ZN=" + ToolStripTextBox3.Text, cmdTimeout)

        End If
    End Sub
    Private Sub ToolStripTextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox5.KeyPress
        If (e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return)) Then
            e.Handled = True

            If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If

            If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
            sendCMDBlocking("Z7=" + ToolStripTextBox5.Text, cmdTimeout)

        End If
    End Sub


    Private Sub GetZ8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetZ8ToolStripMenuItem.Click
        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("Z8", cmdTimeout)

    End Sub
    Private Sub GPIOToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPIOToolStripMenuItem.Click
        If ((hostif = "UART")) Then
            If (SerialPort1.IsOpen) Then
                rtr = False
            Else
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If
        End If
        If ((hostif = "HID")) Then
            If (Not myDeviceDetected) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
        End If
        ' The dialog is modal with this form as owner, so this handler waits until it closes.
        Form11.ShowDialog(Me)

    End Sub

    Private Sub NormalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click

        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        sendCMDBlocking("R3=0", cmdTimeout)
    End Sub

    Private Sub SupressTONoDMsgToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupressTONoDMsgToolStripMenuItem.Click

        If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
            MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
            Return
        End If

        If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
            MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
            Return
        End If

        ' Unlike R3=0, R3=1 is sent without waiting for a reply.
        sendCMD("R3=1")

    End Sub

    Private Sub ToolStripTextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox9.KeyPress
        If (e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return)) Then
            e.Handled = True

            If ((hostif = "UART") AndAlso Not SerialPort1.IsOpen) Then
                MsgBox("Serial Port not open!", MsgBoxStyle.Critical, "Serial Port")
                Return
            End If

            If ((hostif = "HID") AndAlso (Not myDeviceDetected)) Then
                MsgBox("No HID device selected!", MsgBoxStyle.Critical, "HID")
                Return
            End If
            ' Non-numeric text is refused before R2 is sent, and both timeouts stay unchanged.
            If Not IsNumeric(ToolStripTextBox9.Text) Then
                MsgBox("Timeout must be a number!", MsgBoxStyle.Critical, "Timeout")
                Return
            End If
            sendCMDBlocking("R2=" + ToolStripTextBox9.Text, cmdTimeout)
            ' Fractional text is rounded.
            rcvTimeout = CInt(ToolStripTextBox9.Text)
            ' The command timeout is always 500 more than the receive timeout; for example, 3000
            ' gives 3500.
            cmdTimeout = rcvTimeout + 500
        End If
    End Sub

End Class
