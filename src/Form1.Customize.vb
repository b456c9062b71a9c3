' Lets a user patch a firmware image. The Run menu handler reads a chosen .bin file whole into one
' byte array and finds its slots from addresses stored in a header at &H10000. For each checked
' menu item it replaces slot contents with files picked in further dialogs, then writes the result
' as a new file beside the original. A revision byte in the image sets the root CA, certificate
' and key slot sizes, and every later slot offset is built from them, so that byte must be read
' before any slot is filled. The Strings option only echoes the parsed fields of a text file and
' leaves the image unchanged. Each Set menu item hands a fixed number to PG.
Imports System.IO
Imports System.IO.Ports
Imports System.Management
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A cancelled dialog leaves its slot as it was in the image, so the output is a copy of the
    ''' input with only the accepted files written in. The steps always run in the same order: AWS
    ''' certificates, logo images, SSL set 0, SSL set 1, strings, then the write. All of them change
    ''' the same bin array in memory. Nothing is saved until the last lines run, so an exception
    ''' from any read or copy leaves no output file.
    ''' </summary>
    Private Sub RunToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunToolStripMenuItem.Click
        Dim s_raw As String = ""
        Dim s_msg As String = ""
        Dim s_path As String = ""
        Dim bin() As Byte = Nothing
        Dim myFile As BinaryWriter
        Dim s_date As String

        ' The slot buffers get their real sizes from the ReDim after the image is read, before any
        ' of them is used.
        Dim rootCA(4095) As Byte
        Dim certificate(4095) As Byte
        Dim key(2047) As Byte
        Dim rootCA_new(4095) As Byte
        Dim certificate_new(4095) As Byte
        Dim key_new(2047) As Byte
        Dim MFGinfo(4095) As Byte
        Dim CK01info(4095) As Byte
        Dim CK02info(2047) As Byte

        Dim xferlen(1) As Byte
        Dim xfericolen(1) As Byte
        ' icodata and icodataPadded are never resized: the image slot always takes 4096 bytes and
        ' the icon buffer holds 2048.
        Dim icodata(4095) As Byte
        Dim icodataPadded(2047) As Byte

        Dim mfgpage As Long
        Dim ck1page As Long
        Dim ck2page As Long
        Dim mfgpageaddr As Long
        Dim ck1pageaddr As Long
        Dim ck2pageaddr As Long
        Dim iconpageaddr As Long

        Dim rootCAsize As Integer = 0
        Dim certificatesize As Integer = 0
        Dim keysize As Integer = 0
        ' The addresses read below sit at fixed offsets past this header base, and the offsets are
        ' printed relative to it.
        Dim headerbase As Integer = &H10000
        Dim awsaddr As Long

        Dim readfile_fd As FileStream
        Dim readfile_len As Long
        Dim readfile_br As BinaryReader
        Dim readfile As OpenFileDialog = New OpenFileDialog
        Dim readfile_DR As DialogResult
        Dim readfile_count As Short

        Dim filebytes_rootCA() As Byte
        Dim filebytes_certificate() As Byte
        Dim filebytes_key() As Byte
        Dim filebytes_icondata() As Byte

        ' The Try only makes sure the dialog is disposed; an exception from the read still leaves
        ' the handler.
        Try
            readfile.InitialDirectory = Application.StartupPath + "\files"
            readfile.FilterIndex = 1
            ' FilterIndex 1 selects M3G images first, matched by an -M3G- or _M3G_ tag in the file
            ' name.
            s_msg = "M3G Bin files|*-M3G-*.bin;*_M3G_*.bin|M4G Bin files|*-M4G-*.bin;*_M4G_*.bin|All Files(*.*)|*.*"
            readfile.Filter = s_msg
            readfile_DR = readfile.ShowDialog()
            ' If the dialog is cancelled, bin stays Nothing, and the check after this Try turns
            ' that into an early exit.
            If readfile_DR = DialogResult.OK And readfile.FileName <> String.Empty Then
                displayText("Reading bin file: " + readfile.FileName + Chr(13) + Chr(10))
                s_path = readfile.FileName
                readfile_len = FileLen(readfile.FileName)
                readfile_count = FreeFile()
                readfile_fd = New FileStream(readfile.FileName, FileMode.Open, FileAccess.Read)
                readfile_br = New BinaryReader(readfile_fd)
                ' ReadBytes returns a new array that replaces bin, so bin ends up exactly as long
                ' as the file.
                Array.Resize(bin, readfile_len)
                bin = readfile_br.ReadBytes(readfile_len)
                readfile_br.Close()
                readfile_fd.Close()
                ' Each slot address is the value getaddr returns for a fixed header offset, less
                ' &H8000000, which makes it an index into bin. For example, a returned &H8012000
                ' gives index &H12000. These indexes are used directly in every Array.Copy below,
                ' so a value that falls outside the file makes that copy throw.
                mfgpageaddr = getaddr(bin, &H10010) - &H8000000
                ck1pageaddr = getaddr(bin, &H10014) - &H8000000
                ck2pageaddr = getaddr(bin, &H10018) - &H8000000
                mfgpage = getaddr(bin, &H1002C) - &H8000000
                awsaddr = getaddr(bin, &H10030) - &H8000000
                iconpageaddr = getaddr(bin, &H10034) - &H8000000
                ck1page = getaddr(bin, &H10038) - &H8000000
                ck2page = getaddr(bin, &H10044) - &H8000000
                printText(Chr(13) + Chr(10))

                ' The byte 15 past the first slot address selects the layout. Both known revisions
                ' total &H2800 bytes for root CA, certificate and key (&H1000 + &H1000 + &H800, or
                ' &H1400 + &HC00 + &H800), so only the boundaries between the three slots move.
                ' Any other value leaves all three sizes at 0.
                If bin(mfgpageaddr + &HF) = &H54 Then
                    printText("Revision:  0" & vbCrLf)
                    rootCAsize = &H1000
                    certificatesize = &H1000
                    keysize = &H800
                ElseIf bin(mfgpageaddr + &HF) = &H31 Then
                    printText("Revision:  1" & vbCrLf)
                    rootCAsize = &H1400
                    certificatesize = &HC00
                    keysize = &H800
                End If

                ' Sizing each buffer to its slot lets Array.Clear and the whole-slot copies below
                ' cover exactly one slot. MFGinfo, CK01info and CK02info take the root CA,
                ' certificate and key sizes. With an unknown revision the sizes are 0 and these
                ' become empty arrays.
                ReDim rootCA(rootCAsize - 1)
                ReDim certificate(certificatesize - 1)
                ReDim key(keysize - 1)
                ReDim rootCA_new(rootCAsize - 1)
                ReDim certificate_new(certificatesize - 1)
                ReDim key_new(keysize - 1)
                ReDim MFGinfo(rootCAsize - 1)
                ReDim CK01info(certificatesize - 1)
                ReDim CK02info(keysize - 1)

                ' Offsets are printed in hexadecimal relative to headerbase.
                printText("Header:    " & Hex(mfgpageaddr - headerbase) & Chr(13) + Chr(10))
                printText("Address:   " & Hex(ck1pageaddr - headerbase) & Chr(13) + Chr(10))
                printText("MFG:       " & Hex(ck2pageaddr - headerbase) & Chr(13) + Chr(10))
                printText("CK01:      " & Hex(mfgpage - headerbase) & Chr(13) + Chr(10))
                printText("RCK2:      " & Hex(awsaddr - headerbase) & Chr(13) + Chr(10))
                printText("Images:    " & Hex(iconpageaddr - headerbase) & Chr(13) + Chr(10))
                printText("R01:       " & Hex(ck2page - headerbase) & Chr(13) + Chr(10))
                printText(Chr(13) + Chr(10))
                ' The three slot sizes chosen from the revision byte, in hexadecimal.
                printText("R:         " & Hex(rootCAsize) & Chr(13) + Chr(10))
                printText("C:         " & Hex(certificatesize) & Chr(13) + Chr(10))
                printText("K:         " & Hex(keysize) & Chr(13) + Chr(10))
            End If
        Finally
            ' The dialog is disposed whether a file was chosen, the dialog was cancelled or the
            ' read threw.
            If Not readfile Is Nothing Then
                readfile.Dispose()
            End If
        End Try

        ' Cancelling the first dialog ends the handler here, before any other dialog opens or
        ' anything is written.
        If bin Is Nothing Then
            Exit Sub
        End If
        ' An unknown revision leaves the slot sizes at 0, so no certificate or key slot can be
        ' filled.
        If rootCAsize = 0 And (AWSCertsToolStripMenuItem1.Checked Or SSLCertKey0ToolStripMenuItem.Checked Or SSLCertKey1ToolStripMenuItem.Checked) Then
            printText("Unknown revision: the certificate and key slots can't be filled." & vbCrLf)
            Exit Sub
        End If

        'Do root, cert, key
        If AWSCertsToolStripMenuItem1.Checked = True Then
            'Root CA
            printText(Chr(13) + Chr(10))
            ' Each slot below follows one pattern: pick a file, read it whole, zero the slot
            ' buffer, copy the file to the buffer's start, then copy the full buffer into bin. A
            ' file shorter than the slot leaves zero padding after it. A longer one makes the copy
            ' into the buffer throw, and the handler stops without writing any output.
            Dim readrootfile As OpenFileDialog = New OpenFileDialog
            Try
                s_msg = "Root files|*Root*.*|All Files(*.*)|*.*"
                readrootfile.FilterIndex = 1
                readrootfile.Filter = s_msg
                readfile_DR = readrootfile.ShowDialog()
                ' The AWS root CA goes to the start of the block at awsaddr.
                If readfile_DR = DialogResult.OK And readrootfile.FileName <> String.Empty Then
                    displayText("Reading Root CA file: " + readrootfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readrootfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readrootfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_rootCA = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(MFGinfo, 0, rootCAsize)
                    Array.Copy(filebytes_rootCA, 0, MFGinfo, 0, readfile_len)
                    ' The whole slot is written, rootCAsize bytes, so no byte of the slot keeps its
                    ' value from the image. Every slot below is written whole the same way.
                    Array.Copy(MFGinfo, 0, bin, awsaddr, rootCAsize)
                End If
            Finally
                If Not readrootfile Is Nothing Then
                    readrootfile.Dispose()
                End If
            End Try

            'Certificate
            printText(Chr(13) + Chr(10))
            Dim readcertfile As OpenFileDialog = New OpenFileDialog
            Try
                s_msg = "Cert files|*Cert*.*|All Files(*.*)|*.*"
                readcertfile.Filter = s_msg
                readcertfile.FilterIndex = 1
                readfile_DR = readcertfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readcertfile.FileName <> String.Empty Then
                    displayText("Reading certificate file: " + readcertfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readcertfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readcertfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_certificate = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(CK01info, 0, certificatesize)
                    Array.Copy(filebytes_certificate, 0, CK01info, 0, readfile_len)
                    ' The certificate follows the root CA directly, at awsaddr + rootCAsize.
                    Array.Copy(CK01info, 0, bin, awsaddr + rootCAsize, certificatesize)
                End If
            Finally
                If Not readcertfile Is Nothing Then
                    readcertfile.Dispose()
                End If
            End Try

            'Key
            printText(Chr(13) + Chr(10))
            Dim readkeyfile As OpenFileDialog = New OpenFileDialog
            Try
                s_msg = "Key files|*Key*.*|All Files(*.*)|*.*"
                readkeyfile.Filter = s_msg
                readkeyfile.FilterIndex = 1
                readfile_DR = readkeyfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readkeyfile.FileName <> String.Empty Then
                    displayText("Reading key file: " + readkeyfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readkeyfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readkeyfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_key = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(CK02info, 0, keysize)
                    Array.Copy(filebytes_key, 0, CK02info, 0, readfile_len)
                    ' The key follows the certificate, at awsaddr + rootCAsize + certificatesize.
                    Array.Copy(CK02info, 0, bin, awsaddr + (rootCAsize + certificatesize), keysize)
                End If
            Finally
                If Not readkeyfile Is Nothing Then
                    readkeyfile.Dispose()
                End If
            End Try
        End If

        ' The image area at iconpageaddr holds a two-byte length and then 4096 bytes of image
        ' data. A second two-byte length follows at iconpageaddr + 4098, and the icon data starts
        ' at iconpageaddr + 4100.
        If LogoToolStripMenuItem.Checked = True Then
            'ICO/JPG
            printText(Chr(13) + Chr(10))
            Dim readicofile As OpenFileDialog = New OpenFileDialog
            Try
                ' Only the image dialog and the first dialog start in the files folder under the
                ' application's directory.
                readicofile.InitialDirectory = Application.StartupPath + "\files"
                s_msg = "Image files|*.jpg;*.png;*.gif|All Files(*.*)|*.*"
                readicofile.FilterIndex = 1
                readicofile.Filter = s_msg
                readfile_DR = readicofile.ShowDialog()
                If readfile_DR = DialogResult.OK And readicofile.FileName <> String.Empty Then
                    displayText("Reading Image file: " + readicofile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readicofile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readicofile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_icondata = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(icodata, 0, 4096)
                    ' The length is stored low byte first, so a 1234-byte file (&H04D2) gives &HD2
                    ' then &H04. Only the low 16 bits are kept, but a file over 4096 bytes already
                    ' fails at the copy into icodata.
                    xferlen(0) = CByte(readfile_len And &HFF)
                    xferlen(1) = CByte((readfile_len >> 8) And &HFF)
                    Array.Copy(filebytes_icondata, 0, icodata, 0, readfile_len)
                    Array.Copy(xferlen, 0, bin, (iconpageaddr + 0), 2)
                    ' All 4096 bytes are written, so a shorter image is followed by zeros up to
                    ' the icon length at iconpageaddr + 4098 (2 + 4096).
                    Array.Copy(icodata, 0, bin, (iconpageaddr + 2), 4096)
                End If
            Finally
                If Not readicofile Is Nothing Then
                    readicofile.Dispose()
                End If
            End Try
            'ICI
            printText(Chr(13) + Chr(10))
            Dim readICIfile As OpenFileDialog = New OpenFileDialog()
            Try
                s_msg = "Icon files|*.ico|All Files(*.*)|*.*"
                readICIfile.Filter = s_msg
                readICIfile.FilterIndex = 1
                readfile_DR = readICIfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readICIfile.FileName <> String.Empty Then
                    displayText("Reading Icon file: " + readICIfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readICIfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readICIfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_icondata = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    ' 2047 bytes of the buffer are cleared and later written to the image,
                    ' starting at iconpageaddr + 4100, two bytes after the icon length.
                    Array.Clear(icodataPadded, 0, 2047)
                    ' Stored low byte first, in the same way as the image length.
                    xfericolen(0) = CByte(readfile_len And &HFF)
                    xfericolen(1) = CByte((readfile_len >> 8) And &HFF)
                    Array.Copy(filebytes_icondata, 0, icodataPadded, 0, readfile_len)
                    Array.Copy(xfericolen, 0, bin, (iconpageaddr + 4098), 2)
                    Array.Copy(icodataPadded, 0, bin, (iconpageaddr + 4100), 2047)
                End If
            Finally
                If Not readICIfile Is Nothing Then
                    readICIfile.Dispose()
                End If
            End Try
        End If

        'SSL CERT/KEY 0
        If SSLCertKey0ToolStripMenuItem.Checked = True Then

            'ROOT
            printText(Chr(13) + Chr(10))
            ' Set 0 puts its root CA at ck2page and its certificate and key at mfgpage. Set 1
            ' below puts its root CA one root slot later and its certificate and key after set 0's
            ' key. With revision 0 sizes, the certificate slots start at mfgpage and mfgpage +
            ' &H1800, and the key slots at mfgpage + &H1000 and mfgpage + &H2800.
            Dim readRfile As OpenFileDialog = New OpenFileDialog()
            Try
                s_msg = "Root files|*Root*.*|All Files(*.*)|*.*"
                readRfile.FilterIndex = 1
                readRfile.Filter = s_msg
                readfile_DR = readRfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readRfile.FileName <> String.Empty Then
                    displayText("Reading Root CA file: " + readRfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readRfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readRfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_rootCA = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    ' Only rootCAsize bytes are cleared and copied, so the root CA slot size from
                    ' the revision decides how much of the image changes at ck2page.
                    Array.Clear(rootCA, 0, rootCAsize)
                    Array.Copy(filebytes_rootCA, 0, rootCA, 0, readfile_len)
                    Array.Copy(rootCA, 0, bin, ck2page, rootCAsize)
                End If
            Finally
                If Not readRfile Is Nothing Then
                    readRfile.Dispose()
                End If
            End Try

            'DPC
            printText(Chr(13) + Chr(10))
            Dim readDPCfile As OpenFileDialog = New OpenFileDialog()
            Try
                s_msg = "Cert files|*Cert*.*|All Files(*.*)|*.*"
                readDPCfile.Filter = s_msg
                readDPCfile.FilterIndex = 1
                readfile_DR = readDPCfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readDPCfile.FileName <> String.Empty Then
                    displayText("Reading certificate file: " + readDPCfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readDPCfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readDPCfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_certificate = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(certificate, 0, certificatesize)
                    Array.Copy(filebytes_certificate, 0, certificate, 0, readfile_len)
                    Array.Copy(certificate, 0, bin, (mfgpage + 0), certificatesize)
                End If
            Finally
                If Not readDPCfile Is Nothing Then
                    readDPCfile.Dispose()
                End If
            End Try

            'DPK
            printText(Chr(13) + Chr(10))
            Dim readDPKfile As OpenFileDialog = New OpenFileDialog()
            Try
                s_msg = "Key files|*Key*.*|All Files(*.*)|*.*"
                readDPKfile.Filter = s_msg
                readDPKfile.FilterIndex = 1
                readfile_DR = readDPKfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readDPKfile.FileName <> String.Empty Then
                    displayText("Reading key file: " + readDPKfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readDPKfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readDPKfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_key = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(key, 0, keysize)
                    Array.Copy(filebytes_key, 0, key, 0, readfile_len)
                    ' The key slot starts right after the certificate slot.
                    Array.Copy(key, 0, bin, (mfgpage + certificatesize), keysize)
                End If
            Finally
                If Not readDPKfile Is Nothing Then
                    readDPKfile.Dispose()
                End If
            End Try

        End If

        If SSLCertKey1ToolStripMenuItem.Checked = True Then

            'Root
            printText(Chr(13) + Chr(10))
            ' With revision 1 sizes, set 1's root CA goes to ck2page + &H1400, directly after set
            ' 0's root CA.
            Dim readMRfile As OpenFileDialog = New OpenFileDialog()
            Try
                s_msg = "Root files|*Root*.*|All Files(*.*)|*.*"
                readMRfile.FilterIndex = 1
                readMRfile.Filter = s_msg
                readfile_DR = readMRfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readMRfile.FileName <> String.Empty Then
                    displayText("Reading Root CA file: " + readMRfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readMRfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readMRfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_rootCA = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(rootCA_new, 0, rootCAsize)
                    Array.Copy(filebytes_rootCA, 0, rootCA_new, 0, readfile_len)
                    Array.Copy(rootCA_new, 0, bin, (ck2page + rootCAsize), rootCAsize)
                End If
            Finally
                If Not readMRfile Is Nothing Then
                    readMRfile.Dispose()
                End If
            End Try

            'MRC
            printText(Chr(13) + Chr(10))
            Dim readMRCfile As OpenFileDialog = New OpenFileDialog()
            Try
                s_msg = "Cert files|*Cert*.*|All Files(*.*)|*.*"
                readMRCfile.Filter = s_msg
                readMRCfile.FilterIndex = 1
                readfile_DR = readMRCfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readMRCfile.FileName <> String.Empty Then
                    displayText("Reading certificate file: " + readMRCfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readMRCfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readMRCfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_certificate = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    Array.Clear(certificate_new, 0, certificatesize)
                    Array.Copy(filebytes_certificate, 0, certificate_new, 0, readfile_len)
                    ' Set 1's certificate skips past set 0's certificate and key. With revision 1
                    ' sizes that is mfgpage + &HC00 + &H800 = mfgpage + &H1400.
                    Array.Copy(certificate_new, 0, bin, (mfgpage + certificatesize + keysize), certificatesize)
                End If
            Finally
                If Not readMRCfile Is Nothing Then
                    readMRCfile.Dispose()
                End If
            End Try

            'MRK
            printText(Chr(13) + Chr(10))
            Dim readMRKfile As OpenFileDialog = New OpenFileDialog()
            Try
                s_msg = "Key files|*Key*.*|All Files(*.*)|*.*"
                readMRKfile.Filter = s_msg
                readMRKfile.FilterIndex = 1
                readfile_DR = readMRKfile.ShowDialog()
                If readfile_DR = DialogResult.OK And readMRKfile.FileName <> String.Empty Then
                    displayText("Reading key file: " + readMRKfile.FileName + Chr(13) + Chr(10))
                    readfile_len = FileLen(readMRKfile.FileName)
                    readfile_count = FreeFile()
                    readfile_fd = New FileStream(readMRKfile.FileName, FileMode.Open, FileAccess.Read)
                    readfile_br = New BinaryReader(readfile_fd)
                    filebytes_key = readfile_br.ReadBytes(readfile_len)
                    readfile_br.Close()
                    readfile_fd.Close()
                    ' The key buffer is shared with set 0, so clearing it keeps set 0's key bytes
                    ' out of the padding after a shorter set 1 key.
                    Array.Clear(key, 0, keysize)
                    Array.Copy(filebytes_key, 0, key, 0, readfile_len)
                    ' With revision 1 sizes this is mfgpage + &HC00 + &H800 + &HC00 = mfgpage +
                    ' &H2000, the slot after set 1's certificate.
                    Array.Copy(key, 0, bin, (mfgpage + certificatesize + keysize + certificatesize), keysize)
                End If
            Finally
                If Not readMRKfile Is Nothing Then
                    readMRKfile.Dispose()
                End If
            End Try

        End If

        'Strings
        If StringsToolStripMenuItem.Checked = True Then
            printText(Chr(13) + Chr(10))
            Dim openStringsfile As OpenFileDialog = New OpenFileDialog()
            Try
                Dim strings() As String
                Dim csvField As String                  ' A single column of the file
                s_msg = "Strings files|*.txt|All Files(*.*)|*.*"
                openStringsfile.Filter = s_msg
                openStringsfile.FilterIndex = 1
                readfile_DR = openStringsfile.ShowDialog()
                If readfile_DR = DialogResult.OK And openStringsfile.FileName <> String.Empty Then
                    displayText("Reading Strings file: " + openStringsfile.FileName + Chr(13) + Chr(10))
                    ' Each line is split on commas and every field is printed on its own line. The
                    ' fields are not stored and nothing is written to bin.
                    Using MyReader As New TextFieldParser(openStringsfile.FileName)
                        MyReader.TextFieldType = FieldType.Delimited
                        MyReader.SetDelimiters(",")
                        While Not MyReader.EndOfData
                            ' A malformed line is reported in a message box and parsing goes on
                            ' with the next line, so one bad line does not stop the rest.
                            Try
                                strings = MyReader.ReadFields()
                                For Each csvField In strings
                                    printText(csvField + Chr(13) + Chr(10))
                                Next
                            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                                MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                            End Try
                        End While
                    End Using
                End If
            Finally
                If Not openStringsfile Is Nothing Then
                    openStringsfile.Dispose()
                End If
            End Try

        End If

        ' The output name is the chosen image's path with its extension replaced by an underscore
        ' and the current time as a file time, so the input image is left untouched. For example,
        ' fw-M3G-a.bin becomes fw-M3G-a_ followed by that number and .bin. Assigning the Long file
        ' time to a String turns it into decimal text.
        s_date = System.DateTime.Now.ToFileTimeUtc
        ' LastIndexOf finds the last dot in the whole path, so only the file's final extension is
        ' dropped.
        s_path = s_path.Substring(0, s_path.LastIndexOf("."))
        s_path = s_path + "_" + s_date + ".bin"

        displayText(Chr(13) + Chr(10) + "Writing: " + s_path + Chr(13) + Chr(10))
        ' FileMode.Create replaces any file of that name. The whole bin array is written, so the
        ' output has the same length as the input.
        Dim writebinfile_fd As FileStream = New FileStream(s_path, FileMode.Create, FileAccess.Write)
        myFile = New BinaryWriter(writebinfile_fd)
        myFile.Write(bin)
        myFile.Close()
        writebinfile_fd.Close()
    End Sub

    ''' <summary>
    ''' Each programming-set menu item passes its own set number to PG.
    ''' </summary>
    Private Sub Set0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Set0ToolStripMenuItem.Click
        PG(0)
    End Sub

    Private Sub Set1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Set1ToolStripMenuItem.Click
        PG(1)
    End Sub

    Private Sub Set2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Set2ToolStripMenuItem.Click
        PG(2)
    End Sub

    Private Sub Set3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Set3ToolStripMenuItem.Click
        PG(3)
    End Sub

End Class
