' Menu handlers that drive a connected device through shared send and receive helpers, plus
' byte-array helpers for reading addresses and printing hex dumps. The Start and Stop handlers
' share the cr_quit field: Start loops until Stop sets it to 1. Output goes through displayText
' and printText.
Imports System.Text
Imports System.IO
Imports cheetah_net
Imports aardvark_net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub Key1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Key1ToolStripMenuItem.Click
        Dim filetext = ""
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim result As DialogResult

        Try
            ' The dialog opens in the files folder next to the executable.
            OpenFileDialog1.InitialDirectory = Application.StartupPath + "\files"
            result = OpenFileDialog1.ShowDialog()

            If (result = Windows.Forms.DialogResult.OK And OpenFileDialog1.FileName <> String.Empty) Then  'if user chose anything...

                displayText("Reading text file: " & OpenFileDialog1.FileName + vbCrLf)

                ' LineInput drops the original line endings, so every line, including the last, is
                ' rejoined with CrLf before sending.
                FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)
                Do While Not EOF(1)
                    filetext = filetext & LineInput(1) & vbCrLf
                Loop
                FileClose(1)

                ' The length in the command is the character count; code page 437 encodes one byte
                ' per character, so it also equals the number of bytes sent.
                sendDataBytesBlocking("PD=1," & filetext.Length, Encoding.GetEncoding(437).GetBytes(filetext), 60000)
            End If
        Finally
            ' The dialog is disposed whether or not reading or sending throws.
            If Not OpenFileDialog1 Is Nothing Then
                OpenFileDialog1.Dispose()
            End If
        End Try

    End Sub

    Private Sub StartToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem5.Click
        Dim count As Integer = 1
        Dim respStr As String = Nothing

        ' Each pass logs its count and a tick count before each step, so the time of each step can
        ' be read off.
        cr_quit = 0
        While (cr_quit = 0)
            displayText(count & ":")
            displayText(GetTickCount() & ":")
            rcvBlocking("Accepted", 1, 5000, respStr)

            displayText(GetTickCount() & ":")
            sendCMDBlocking("R0", 10000)

            sendCMDBlocking("S3=0022" + vbCr + "1234567-172.29.118.115", 10000)
            ' DoEvents lets a Stop click run and set cr_quit; without it the loop never sees the
            ' change.
            Application.DoEvents()
            displayText(GetTickCount() & ":")
            sendCMDBlocking("P5=0", 10000)

            displayText(GetTickCount() & ":")
            sendCMDBlocking("P1=1", 10000)

            displayText(GetTickCount() & ":")
            sendCMDBlocking("P2=5024", 10000)

            displayText(GetTickCount() & ":")
            sendCMDBlocking("P5=1", 10000)

            count = count + 1
            Application.DoEvents()
        End While
    End Sub

    Private Sub StopToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem5.Click

        ' Ends Start's loop after its current pass.
        cr_quit = 1

    End Sub

    Private Sub ManufacturingToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManufacturingToolStripMenuItem1.Click
        Form10.Show()
    End Sub

    Private Sub R0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R0ToolStripMenuItem.Click
        ' The buffer holds 1501 bytes (indices 0 to 1500); only the first rcvLen bytes are shown.
        Dim rcvData(1500) As Byte
        Dim rcvLen As Integer

        rcvLen = rcvDataBlocking("R0", rcvData)
        displayText("(" & rcvLen & "): " + barray2hex(rcvData, 0, rcvLen) + vbCrLf & "> ")
    End Sub

    ''' <summary>
    ''' No newline is added after msg, so the closing line of stars starts on a new line only if msg
    ''' ends with one.
    ''' </summary>
    Public Sub printError(ByRef msg As String)
        displayText(vbCrLf)
        displayText("************************************************************" & vbCrLf)
        displayText("ERROR - " & msg)
        displayText("************************************************************" & vbCrLf)
        displayText("> ")
    End Sub

    Private Sub Stm32f2xToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Stm32f2xToolStripMenuItem.Click
        Dim respStr As String = Nothing

        printText("Resetting STM32F2x ...")
        resetSTM32("stm32f2x", jtag)
        ' Waits for the response text only when the serial port is open; otherwise Complete prints
        ' right after the reset.
        If (SerialPort1.IsOpen) Then
            rcvBlocking("2011-", 1, 1000, respStr)
        End If
        printText(" Complete" & vbCrLf)
    End Sub

    Private Sub Stm32f4xToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Stm32f4xToolStripMenuItem.Click
        Dim respStr As String = Nothing

        printText("Resetting STM32F4x ...")
        resetSTM32("stm32f4x", jtag)
        If (SerialPort1.IsOpen) Then
            rcvBlocking("2011-", 1, 1000, respStr)
        End If
        printText(" Complete" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Reads four bytes at loc as a little-endian value: bytes 78 56 34 12 give &amp;H12345678.
    ''' </summary>
    Public Function getaddr(ByRef bytes() As Byte, ByRef loc As Long) As Long
        Dim addr As Long

        ' CLng on the top byte keeps a product such as 255 * 16777216 from overflowing Integer.
        addr = CLng(bytes(loc + 3)) * 16777216 + _
               bytes(loc + 2) * 65536 + _
               bytes(loc + 1) * 256 + _
               bytes(loc)

        Return (addr)
    End Function

    ''' <summary>
    ''' Prints len bytes from start, 16 per row, each row led by an 8-digit hex address.
    ''' </summary>
    Public Sub dispArray(ByRef bytes() As Byte, ByRef start As Long, ByRef len As Long)
        Dim i As Long
        Dim j As Long
        Dim loc As Long

        For i = 1 To len
            Application.DoEvents()
            loc = i - 1 + start
            If (i = 1) Then
                ' Example: loc 26 gives Hex "1A", padded to "0000001A".
                printText(vbCrLf & Microsoft.VisualBasic.Right("0000000" & Hex(loc), 8) & ": ")
            End If
            printText(Microsoft.VisualBasic.Right("0" & Hex(bytes(loc)), 2) & " ")
            ' The printable-ASCII column (32 to 126, others as dots) prints only after a full row
            ' of 16, so a short last row has none.
            If ((i Mod 16) = 0) Then
                For j = loc - 15 To loc
                    If ((bytes(j) > 31) And _
                        (bytes(j) < 127)) Then
                        printText(Chr(bytes(j)))
                    Else
                        printText(".")
                    End If
                Next
                If (i < len) Then
                    printText(vbCrLf & Microsoft.VisualBasic.Right("0000000" & Hex(loc + 1), 8) & ": ")
                End If
            End If
        Next
        ' With len 0 only this newline is printed.
        printText(vbCrLf)
    End Sub

End Class
