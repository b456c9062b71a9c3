Imports Microsoft.Win32.SafeHandles

Partial Public Class Hid

    ''' <summary>
    ''' Nested in Hid so that FileIO.CreateFile finds this class only in files that import
    ''' CalleTec.Hid; elsewhere FileIO still means Microsoft.VisualBasic.FileIO (FieldType,
    ''' SearchOption).
    ''' </summary>
    Public Class FileIO

        ''' <summary>
        ''' kernel32 CreateFile, here used to open a HID device path. The handle is invalid when the
        ''' path can't be opened.
        ''' </summary>
        Public Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As UInt32, ByVal dwShareMode As Int32, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Int32, ByVal dwFlagsAndAttributes As Int32, ByVal hTemplateFile As IntPtr) As SafeFileHandle

    End Class

End Class
