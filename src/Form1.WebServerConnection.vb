' Partial form code that drives a connected device and serves files over HTTP. Menu and button
' handlers send text commands, reset targets and upload up to three certificate files through the
' form's blocking send helpers. rcvUartBlocking writes a command to the serial port and then
' drains the shared receive queue until an end marker or a timeout. The nested Server structure
' handles one accepted socket per call: HandleConnection parses a single GET request, maps it
' under the web root, picks a MIME type, sends the header and then the file through SendToBrowser,
' and finally closes the socket the way debugWiFi selects.
Imports System
Imports System.IO
Imports System.Text
Imports System.Timers
Imports System.management
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports aardvark_net
Imports cheetah_net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Public Delegate Sub SetTextCallback(ByVal text As String)

    ''' <summary>
    ''' Numeric values are the TFTP error codes as carried on the wire, so keep each number
    ''' unchanged.
    ''' </summary>
    Public Enum TftpErrorCodes
        NoError = 0            'Not defined, see error message (if any).
        FileNotFound = 1       'File not found.
        AccessViolation = 2    'Access violation.
        DiskFull = 3           'Disk full or allocation exceeded.
        IllegalOperation = 4   'Illegal TFTP operation.
        UnknownTransferID = 5  'Unknown transfer ID.
        FileAlreadyExists = 6  'File already exists.
        NoSuchUser = 7         'No such user.
        Terminate = 8          'Terminate
    End Enum

    ''' <summary>
    ''' Unkown is a local placeholder for an unrecognised mode, not a TFTP mode.
    ''' </summary>
    Public Enum Modes
        Unkown = 0
        NetAscii = 1
        Octet = 2
        Mail = 3
    End Enum

    ''' <summary>
    ''' Values 1 to 6 match the TFTP opcode numbers; Unkown (0) marks an unparsed or invalid opcode.
    ''' </summary>
    Public Enum Opcodes
        Unkown = 0
        Read = 1    'Read request (RRQ)
        Write = 2   'Write request (WRQ)
        Data = 3    'Data (DATA)
        Ack = 4     'Acknowledgment (ACK)
        Err = 5     'Error (ERROR)
        OAck = 6    'Option Acknowledgement (Not really needed right now)
    End Enum

    ''' <summary>
    ''' Field order and sizes mirror the Win32 SYSTEM_INFO layout with pointer fields held as 32-bit
    ''' Integer, so reordering or resizing fields would break any native call that fills it.
    ''' </summary>
    Public Structure SYSTEM_INFO
        Public wProcessorArchitecture As Short
        Public wReserved As Short
        Public dwPageSize As Integer
        Public lpMinimumApplicationAddress As Integer
        Public lpMaximumApplicationAddress As Integer
        Public dwActiveProcessorMask As Integer
        Public dwNumberOfProcessors As Integer
        Public dwProcessorType As Integer
        Public dwAllocationGranularity As Integer
        Public wProcessorLevel As Short
        Public wProcessorRevision As Short
    End Structure

    Public Enum STATES
        DATA = 0
        CMD = 1
    End Enum

    ''' <summary>
    ''' Opens the file dialog up to three times and sends each chosen file as a "PG=" command tagged
    ''' 0, 1 and 2 with its character count. Cancelling one dialog skips only that index. Each file
    ''' is read one character at a time through file number 1, encoded as code page 437 and sent
    ''' with a 60000 ms timeout.
    ''' </summary>
    Public Sub PG(ByRef cert_set As Integer)

        Dim certString As String = ""

        ' Create instance of dialog.
        Using Dialog As New OpenFileDialog
            Dialog.InitialDirectory = Application.StartupPath() & "\files"

            ' Get result.
            Dim Result As DialogResult = Dialog.ShowDialog()

            ' Test result.
            If Result = DialogResult.OK And Dialog.FileName <> String.Empty Then
                displayText("Reading text file: " & Dialog.FileName & vbCrLf)

                FileOpen(1, Dialog.FileName, OpenMode.Input)
                Do Until EOF(1) = True
                    certString = certString & InputString(1, 1)
                Loop

                FileClose(1)

                ' The length in the command is the character count; with a single-byte code page
                ' it equals the byte count of the payload.
                sendDataBytesBlocking("PG=" & cert_set & ",0," & certString.Length, System.Text.Encoding.GetEncoding(437).GetBytes(certString), 60000)
            End If

            ' Both are cleared so the next dialog starts empty and no text from the previous file
            ' is carried into the next send.
            certString = ""
            Dialog.FileName = ""

            ' Get result.
            Result = Dialog.ShowDialog()

            ' Test result.
            If Result = DialogResult.OK And Dialog.FileName <> String.Empty Then
                displayText("Reading text file: " & Dialog.FileName & vbCrLf)

                FileOpen(1, Dialog.FileName, OpenMode.Input)
                Do Until EOF(1) = True
                    certString = certString & InputString(1, 1)
                Loop

                FileClose(1)

                sendDataBytesBlocking("PG=" & cert_set & ",1," & certString.Length, System.Text.Encoding.GetEncoding(437).GetBytes(certString), 60000)
            End If

            certString = ""
            Dialog.FileName = ""

            ' Get result.
            Result = Dialog.ShowDialog()

            ' Test result.
            If Result = DialogResult.OK And Dialog.FileName <> String.Empty Then
                displayText("Reading text file: " & Dialog.FileName & vbCrLf)

                FileOpen(1, Dialog.FileName, OpenMode.Input)
                Do Until EOF(1) = True
                    certString = certString & InputString(1, 1)
                Loop

                FileClose(1)

                sendDataBytesBlocking("PG=" & cert_set & ",2," & certString.Length, System.Text.Encoding.GetEncoding(437).GetBytes(certString), 60000)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' B2Mode picks the command: 0 sends "R0", any other value sends "JR". The mouse-wheel handler
    ''' keeps the button caption in step with it.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If B2Mode = 0 Then sendCMDBlocking("R0", cmdTimeout) Else sendCMDBlocking("JR", cmdTimeout)

    End Sub

    ''' <summary>
    ''' Each wheel event toggles B2Mode between 0 and 1 and relabels the button with the command a
    ''' click will now send.
    ''' </summary>
    Private Sub Button2_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseWheel

        If B2Mode = 0 Then
            Button2.Text = "JR"
            B2Mode = 1
        Else
            Button2.Text = "R0"
            B2Mode = 0
        End If
    End Sub

    ''' <summary>
    ''' With the serial port open, both targets are reset and the reply is gathered with rcvBlocking
    ''' and printed. Without it, only the second target is reset and nothing is read back.
    ''' </summary>
    Private Sub Bcm4390xToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bcm4390xToolStripMenuItem.Click

        Dim rcvstr As String = Nothing
        printText("Resetting CYW4390x ...")

        rcvstr = ""
        If SerialPort1.IsOpen Then
            resetSTM32("stm32f2x", jtag)
            resetSTM32("bcm4390x", jtag)
            rcvBlocking("2011-20", 1, 2000, rcvstr)
            printText(rcvstr)
        Else
            resetSTM32("bcm4390x", jtag)

        End If

        printText(" Complete" & vbCrLf)


    End Sub

    ''' <summary>
    ''' Sends the fixed "P5=10" command with the form's standard command timeout.
    ''' </summary>
    Private Sub FinishToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishToolStripMenuItem.Click

        sendCMDBlocking("P5=10", cmdTimeout)

    End Sub

    ''' <summary>
    ''' Writes cmd to the serial port and then polls rcvQ until the accumulated text contains eol or
    ''' tout milliseconds pass. The text is returned through rcvbuf and its length as the result. If
    ''' the port is closed nothing is sent, rcvbuf is untouched and 0 is returned. Blk is called
    ''' before and Unblk after, as a pair.
    ''' </summary>
    Public Function rcvUartBlocking(ByRef cmd As String, ByRef eol As String, ByRef rcvbuf As String, ByRef tout As Integer) As Integer

        Dim rsize As Integer = -1
        Dim sb As String = ""
        Dim rcvstr As String
        Dim buf(4096) As Byte

        Dim count As Integer
        Dim sbytes As Integer = 0
        Dim bufPos As Integer = 0
        Dim clist() As Char = {ChrW(21)}
        Dim t1 As Double
        Dim eoldefault As String = Chr(13) & Chr(10)
        Dim wst As Integer = 0
        Dim checkend As Integer = 0
        Dim tbuf As String = ""

        t1 = GetTickCount()

        rtr = False
        count = 0


        Blk()

        If SerialPort1.IsOpen Then

            ' The byte count passed is cmd.Length, which matches the encoded length because the
            ' code page maps one character to one byte.
            SerialPort1.Write(System.Text.Encoding.GetEncoding(437).GetBytes(cmd), 0, cmd.Length)

            Do While rsize = -1

                ' rcvQ is shared with the code that fills it, so every Peek and Dequeue happens
                ' under rcvQLock. Each queued chunk is decoded and appended to sb.
                SyncLock rcvQLock
                    While rcvQ.Count > 0
                        sbytes = rcvQ.Peek.Length

                        If sbytes > rcvbuf.Length Then
                            sbytes = rcvbuf.Length
                        End If


                        Try
                            Array.Copy(rcvQ.Peek, 0, buf, bufPos, sbytes)
                        Catch e As Exception
                            count = 0
                        End Try

                        sb = sb & Encoding.GetEncoding(437).GetString(rcvQ.Dequeue)

                        bufPos += sbytes
                        Application.DoEvents()
                    End While
                End SyncLock


                ' LastIndexOf returns -1 until eol arrives; any other value ends the Do While
                ' loop.
                rsize = sb.LastIndexOf(eol)

                ' Masking with &HFFFFFFFF keeps the elapsed tick count usable when the counter
                ' wraps. On timeout, sb is still returned with whatever arrived.
                If ((GetTickCount() - t1) And &HFFFFFFFF) > tout Then
                    displayText("[rUB]TO(" & sb.Length & ")" & vbCrLf)
                    Exit Do
                End If

                Application.DoEvents()

            Loop


            rcvbuf = sb

            count = sb.Length

        End If


        Array.Clear(buf, 0, buf.Length)
        Unblk()

        Return (count)


    End Function

    ''' <summary>
    ''' These three handlers set both suffix fields together. CurrentToolStripMenuItem clears the
    ''' first suffix and gives the second the same value ToolStripMenuItem4 does.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click

        OPENOCD_BCM_VER = "_0.8.0"
        OPENOCD_OLIMEX_VER = "_0.8.0"
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click


        OPENOCD_BCM_VER = "_0.9.0"
        OPENOCD_OLIMEX_VER = "_0.9.0"

    End Sub

    Private Sub CurrentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentToolStripMenuItem.Click


        OPENOCD_BCM_VER = ""
        OPENOCD_OLIMEX_VER = "_0.9.0"
    End Sub

    ''' <summary>
    ''' Holds the same three values the Server constructor takes: accepted socket, web root and
    ''' default page.
    ''' </summary>
    Public Class ServerArgsType
        Public AcceptedSocket As Socket
        Public WebRoot As String
        Public DefaultPage As String
    End Class


    Public Structure Server
        Public mySocket As Socket
        Public sMyWebServerRoot As String
        Public _defaultPage As String

        ''' <summary>
        ''' A single trailing backslash is removed from WebRoot because request paths begin with
        ''' "/". For example, "C:\web\" becomes "C:\web", so "C:\web" &amp; "/dir/" &amp; "page.htm"
        ''' has no doubled separator.
        ''' </summary>
        Public Sub New(ByVal s As Socket, ByVal WebRoot As String, ByVal DefaultPage As String)
            Dim LastChar As String

            mySocket = s

            LastChar = Strings.Right(WebRoot, 1)
            If LastChar = "\" Then WebRoot = Mid(WebRoot, 1, Len(WebRoot) - 1)


            sMyWebServerRoot = WebRoot
            _defaultPage = DefaultPage

        End Sub

        ' Sub to handle the Connection on the server side.
        Public Sub HandleConnection()

            Dim rcv As Integer
            Dim Cmd As Integer = 0
            Dim i As Integer
            Dim size As Integer

            Dim sRequest As String
            Dim sPhysicalFilePath As String = ""
            Dim sFormattedMessage As String
            Dim bSendData As Byte()
            Dim sResponse As String
            Dim sMimeType As String
            Dim sRequestedFile As String
            Dim sErrorMessage As String
            Dim sLocalDir As String
            Dim sMyWebServerRoot As String
            Dim sHttpVersion As String

            Dim bytes() As Byte
            Dim reader As BinaryReader
            Dim filestream As FileStream
            Dim totbytes As Integer


            ' The buffer holds webRcvBufSize bytes. It is decoded in full, including unfilled
            ' bytes, so only the first request in the buffer is inspected.
            ReDim bytes(My.Forms.Form1.webRcvBufSize - 1)

            'waits for the browser's request

            rcv = My.Forms.Form1.receiveSocket(mySocket, bytes, bytes.Length, SocketFlags.None)

            sResponse = System.Text.Encoding.GetEncoding(437).GetString(bytes)

            ' Any decoded text containing "Error" is treated as a failed receive. Every early exit
            ' below closes the socket the same way: closeSocket when debugWiFi is set,
            ' closeSocketHandle otherwise.
            If sResponse.Contains("Error") = True Then


                My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & "Receive error" & vbCrLf & "> ")
                My.Forms.Form1.displayText("Packet: " & vbCrLf & sResponse & vbCrLf)

                If My.Forms.Form1.debugWiFi = True Then
                    My.Forms.Form1.closeSocket(mySocket)
                Else
                    My.Forms.Form1.closeSocketHandle()
                End If
                Exit Sub

            ElseIf rcv <= 10 Then

                My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & "Received no data" & vbCrLf & "> ")

                If My.Forms.Form1.debugWiFi = True Then
                    My.Forms.Form1.closeSocket(mySocket)
                Else
                    My.Forms.Form1.closeSocketHandle()
                End If

                Exit Sub

            End If

            If My.Forms.Form1.wsDbgMsg = True Then
                My.Forms.Form1.displayText("Request: " & vbCrLf & sResponse & vbCrLf)
            End If

            ' Searching from index 1 finds the "HTTP" of the version after the path; the 8
            ' characters taken form a token such as "HTTP/1.1".
            i = sResponse.IndexOf("HTTP", 1)

            sHttpVersion = ""
            If i > -1 Then
                sHttpVersion = sResponse.Substring(i, 8)
            Else
                My.Forms.Form1.displayText("[HC ] HTTP Error " & vbCrLf)
                My.Forms.Form1.displayText("HTTP: " & vbCrLf & sResponse & vbCrLf)

                If My.Forms.Form1.debugWiFi = True Then
                    My.Forms.Form1.closeSocket(mySocket)
                Else
                    My.Forms.Form1.closeSocketHandle()
                End If

                Exit Sub

            End If

            ' REST api use GET
            Cmd = sResponse.IndexOf("GET", 0)
            ' Cmd is the position of "GET"; the directory calculation below relies on it to find
            ' where the path starts.
            If Cmd < 0 Then
                My.Forms.Form1.displayText("[HC ] Request Error " & vbCrLf)
                My.Forms.Form1.displayText("HTTP: " & vbCrLf & sResponse & vbCrLf)

                If My.Forms.Form1.debugWiFi = True Then
                    My.Forms.Form1.closeSocket(mySocket)
                Else
                    My.Forms.Form1.closeSocketHandle()
                End If

                Exit Sub

            End If


            ' Keeps the method and path but drops the space before "HTTP". For "GET /dir/page.htm
            ' HTTP/1.1", i is 18, so sRequest becomes "GET /dir/page.htm".
            sRequest = sResponse.Substring(0, i - 1)

            sRequest = sRequest.Replace("\", "/")

            'If we dont find a dot (.) then we end the URL with a slash (/).
            'This will cause the default page to be displayed.
            If sRequest.IndexOf(".") < 1 AndAlso (Not sRequest.EndsWith("/")) Then
                sRequest = sRequest & "/"
            End If


            ' 2. extract the requested file from sRequest
            i = sRequest.LastIndexOf("/") + 1
            ' the file name is what follows the last /
            sRequestedFile = sRequest.Substring(i)

            ' 3. extract requested file's path and
            sLocalDir = sRequest.Substring(sRequest.IndexOf("/"), sRequest.LastIndexOf("/") - (3 + Cmd))

            ' 4. map the requested path into a physical path on our drive

            sMyWebServerRoot = Me.sMyWebServerRoot
            ' An empty file name selects _defaultPage. The fixed 404 page is sent only when that
            ' default is missing at the root. In a subdirectory the missing file falls through to
            ' the not-found branch below.
            If sRequestedFile.Length = 0 Then
                ' If no file is requested, by default, return the specified  default file (usually "index.htm")
                sRequestedFile = _defaultPage
                sPhysicalFilePath = sMyWebServerRoot & sLocalDir & sRequestedFile
                If Not File.Exists(sPhysicalFilePath) Then

                    If sLocalDir = "" OrElse sLocalDir = "/" Then

                        sErrorMessage = "<H2>Welcome to eS-WiFi Demo WebServer<BR>"
                        sErrorMessage = sErrorMessage & "<BR>No default page was found.<BR>"
                        sErrorMessage = sErrorMessage & "<BR>Setup the default web path and default page.</H2>"

                        ' The content length is the string length, which equals the byte count
                        ' because SendToBrowser(String) encodes as ASCII.
                        SendHeader(sHttpVersion, "", sErrorMessage.Length, " 404 Not Found")
                        SendToBrowser(sErrorMessage)

                        If My.Forms.Form1.debugWiFi = True Then
                            My.Forms.Form1.closeSocket(mySocket)
                        Else
                            My.Forms.Form1.closeSocketHandle()
                        End If

                        Exit Sub

                    End If
                End If

            End If


            ' 7. get the mime type so we can tell the browser what type of data we are sending

            sMimeType = GetMimeType(sRequestedFile)

            ' An unknown or missing extension gives an empty MIME type, and the socket is closed
            ' without sending any response.
            If sMimeType = "" Then

                My.Forms.Form1.displayText("[HC ] MimeType Error ")

                If My.Forms.Form1.debugWiFi = True Then
                    My.Forms.Form1.closeSocket(mySocket)
                Else
                    My.Forms.Form1.closeSocketHandle()
                End If

                Exit Sub

            End If

            sPhysicalFilePath = sMyWebServerRoot & sLocalDir & sRequestedFile
            ' 5. if the requested file exists then we will
            ' create a stream to read the files contents
            ' and send it to the web browser, else
            ' we will display an error message

            If File.Exists(sPhysicalFilePath) = False OrElse Not IsUnderRoot(sMyWebServerRoot, sPhysicalFilePath) Then

                sErrorMessage = "[HC ] File not found: " & sRequestedFile
                My.Forms.Form1.displayText(sErrorMessage & vbCrLf)

            Else

                ' performanceDisplay is cleared only for this one displayText call and then
                ' restored, so the rest of the code still sees it set.
                If My.Forms.Form1.performanceDisplay Then
                    My.Forms.Form1.performanceDisplay = False
                    My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & sRequestedFile & vbCrLf & "> ")
                    My.Forms.Form1.performanceDisplay = True

                Else
                    My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & sRequestedFile & vbCrLf & "> ")
                End If

                filestream = New FileStream(sPhysicalFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)

                ' Create a reader that can read bytes from the FileStream.
                reader = New BinaryReader(filestream)
                ReDim bytes(filestream.Length)

                ' Read in the whole file.
                bytes = reader.ReadBytes(filestream.Length)

                ' Careful - contains all bytes!
                totbytes = filestream.Length

                reader.Close()
                filestream.Close()

                If My.Forms.Form1.wsDbgMsg = True Then
                    My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & "Header" & vbCrLf & "> ")
                End If


                ' The header is sent as a separate send before the body; its Content-Length is the
                ' full file size.
                SendHeader(sHttpVersion, sMimeType, totbytes, " 200 OK")

                If My.Forms.Form1.wsDbgMsg = True Then
                    My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & "Data" & vbCrLf & "> ")
                End If

                SendToBrowser(mySocket, bytes)

            End If


            If My.Forms.Form1.debugWiFi = True Then
                My.Forms.Form1.closeSocket(mySocket)
            Else
                My.Forms.Form1.closeSocketHandle()
            End If

        End Sub

        ' Tells whether a mapped file path resolves to a location inside the web root.
        Private Function IsUnderRoot(ByVal root As String, ByVal filePath As String) As Boolean
            ' Both paths are resolved with GetFullPath and compared case-insensitively as
            ' prefixes. Any exception, such as an invalid path, counts as outside the root.
            Try
                Dim fullRoot As String
                ' An empty root resolves to the root of the current drive. A bare drive such as
                ' "C:" gets a backslash, because "C:" alone resolves to that drive's current
                ' directory.
                If root = "" Then
                    fullRoot = System.IO.Path.GetFullPath("\")
                ElseIf root.EndsWith(":") Then
                    fullRoot = System.IO.Path.GetFullPath(root & "\")
                Else
                    fullRoot = System.IO.Path.GetFullPath(root)
                End If
                ' The trailing separator stops a sibling such as "C:\webroot2\a.htm" from matching
                ' the root "C:\webroot".
                If Not fullRoot.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                    fullRoot = fullRoot & System.IO.Path.DirectorySeparatorChar
                End If
                Dim fullPath As String = System.IO.Path.GetFullPath(filePath)
                Return fullPath.StartsWith(fullRoot, StringComparison.OrdinalIgnoreCase)
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' This function is for figuring out the content type for each extension type.

        Public Function GetMimeType(ByVal filename As String) As String
            Dim Extension As String

            ' The first dot must exist and not be the last character. The extension is then taken
            ' after the last dot, so "a.b.PNG" gives "png" after lowercasing, while "file." gives
            ' "".
            If InStr(filename, ".") > 0 And InStr(filename, ".") < Len(filename) Then
                Extension = Mid$(filename, InStrRev(filename, ".") + 1)
            Else
                Extension = ""
            End If

            Extension = LCase$(Extension)

            ' Several text types, including js, txt, php and esi, are all returned as text/html,
            ' and ico is returned as image/gif. Returning "" makes HandleConnection close the
            ' connection.
            Select Case Extension
                Case "htm"
                    Return "text/html"

                Case "js"
                    Return "text/html"

                Case "html"
                    Return "text/html"

                Case "txt"
                    Return "text/html"

                Case "jpg"
                    Return "image/jpeg"

                Case "jpeg"
                    Return "image/jpeg"

                Case "gif"
                    Return "image/gif"

                Case "css"
                    Return "text/css"

                Case "php"
                    Return "text/html"

                Case "esi"
                    Return "text/html"

                Case "png"
                    Return "image/png"

                Case "ico"
                    Return "image/gif"

                Case Else

                    My.Forms.Form1.displayText("[GMT] " & Extension & " ")
                    Return ""
            End Select


        End Function


        'The subroutine SendHeader takes the total byte count, the MIME type and the status code and builds the response header.
        ' It then sends the header to the browser.

        Public Sub SendHeader(ByVal sHttpVersion As String, _
                              ByVal sMIMEHeader As String, _
                              ByVal iTotBytes As Integer, _
                              ByVal sStatusCode As String)

            Dim sBuffer As String
            Dim bSendData As Byte()

            sBuffer = ""

            ' An empty MIME type falls back to text/html, which lets the 404 page pass "".
            If sMIMEHeader.Length = 0 Then sMIMEHeader = "text/html"


            ' Builds the status line from the version and status text, then the Server,
            ' Content-Type and Content-Length lines. A blank line ends the header, and the whole
            ' header is encoded as code page 437.
            sBuffer = sBuffer & sHttpVersion & sStatusCode & vbCrLf
            sBuffer = sBuffer & "Server: eS-WiFi Demo WebServer" & vbCrLf
            sBuffer = sBuffer & "Content-Type: " & sMIMEHeader & vbCrLf
            sBuffer = sBuffer & "Content-Length: " & iTotBytes & vbCrLf & vbCrLf

            bSendData = System.Text.Encoding.GetEncoding(437).GetBytes(sBuffer)

            SendToBrowser(mySocket, bSendData)


        End Sub

        ' Overloaded Sub procedures to send web page data as a string OR as Bytes to the browser.


        Public Sub SendToBrowser(ByVal sData As String)
            ' Uses ASCII encoding, so each character of sData becomes one byte.
            SendToBrowser(mySocket, System.Text.Encoding.ASCII.GetBytes(sData))
        End Sub


        ''' <summary>
        ''' In debugWiFi mode the whole array goes out in one send if the socket is still connected.
        ''' Otherwise it is split into rcvbufsize chunks and timed, and a throughput line is logged
        ''' when wsDbgMsg is set.
        ''' </summary>
        Public Sub SendToBrowser(ByVal sock As Socket, ByVal bSendData() As Byte)

            Dim kbps As Double
            Dim delta As Double

            Dim rcvbufsize As Integer = My.Forms.Form1.rcvbufsize

            Dim rcv As Integer
            Dim sbuf(rcvbufsize - 1) As Byte
            Dim size As Integer
            Dim i As Integer

            If My.Forms.Form1.debugWiFi Then

                If sock.Connected Then
                    rcv = My.Forms.Form1.sendSocket(sock, bSendData, bSendData.Length, SocketFlags.None)

                End If
            Else

                ' Test for time elapsed.
                Dim t1 As Double = GetTickCount()


                If bSendData.Length > rcvbufsize Then

                    ' With 2500 bytes and an rcvbufsize of 1024, the sends are 1024, 1024 and 452
                    ' bytes. The last chunk gets a buffer resized to exactly 452 bytes.
                    For i = 0 To bSendData.Length - 1 Step rcvbufsize

                        Array.Clear(sbuf, 0, sbuf.Length)

                        size = rcvbufsize

                        If (bSendData.Length - i) < rcvbufsize Then
                            size = bSendData.Length - i
                            ReDim sbuf(size - 1)
                        End If

                        Array.Copy(bSendData, i, sbuf, 0, size)


                        rcv = My.Forms.Form1.sendSocket(sock, sbuf, size, SocketFlags.None)

                        ' A short send is only logged; the loop still moves on to the next chunk.
                        If rcv <> size Then
                            My.Forms.Form1.displayText("[STB] Error NBR " & size & ":" & rcv & vbCrLf)
                        End If

                        Application.DoEvents()

                    Next

                Else

                    rcv = My.Forms.Form1.sendSocket(sock, bSendData, bSendData.Length, SocketFlags.None)

                    If rcv <> bSendData.Length Then
                        My.Forms.Form1.displayText("[STB] Error NBR " & bSendData.Length & ":" & rcv & vbCrLf)

                    End If

                End If

                ' Delta.
                Dim t2 As Double = GetTickCount()


                If My.Forms.Form1.wsDbgMsg Then
                    ' The elapsed ticks are masked for counter wrap, and the rate is kilobits per
                    ' second. For example, 2500 bytes in 200 ms gives 20000 / 1024 / 0.2 ≈ 97.66
                    ' Kbps.
                    delta = (t2 - t1 And &HFFFFFFFF)
                    kbps = (bSendData.Length * 8) / 1024 / (delta / 1000)


                    If My.Forms.Form1.performanceDisplay Then
                        My.Forms.Form1.performanceDisplay = False
                        My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & Format(kbps, "###,##0.00") & " Kbps" & vbCrLf & "> ")
                        My.Forms.Form1.performanceDisplay = True

                    Else
                        My.Forms.Form1.displayText(My.Forms.Form1.wsAppString & Format(kbps, "###,##0.00") & " Kbps" & vbCrLf & "> ")
                    End If
                End If


            End If

            Application.DoEvents()
        End Sub


    End Structure

End Class
