Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Text for the HID debug output about the Windows API call just made.
''' </summary>
Public Class Debugging

    ''' <summary>
    ''' Names the function and gives the system's text for the last Win32 error code it set
    ''' ("The operation completed successfully." when there was none), ending with a line break.
    ''' </summary>
    Public Function ResultOfAPICall(ByVal functionName As String) As String
        Return functionName & " result: " & New Win32Exception(Marshal.GetLastWin32Error()).Message & vbCrLf
    End Function

End Class
