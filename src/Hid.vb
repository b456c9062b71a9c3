Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

''' <summary>
''' The hid.dll functions Form1 uses to identify a HID device and learn its report sizes.
''' </summary>
Partial Public Class Hid

    ''' <summary>
    ''' HIDD_ATTRIBUTES. Size must be set to the structure's size before HidD_GetAttributes fills it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure HIDD_ATTRIBUTES
        Public Size As Int32
        Public VendorID As UInt16
        Public ProductID As UInt16
        Public VersionNumber As UInt16
    End Structure

    ''' <summary>
    ''' HIDP_CAPS, which HidP_GetCaps fills in full (64 bytes); only its leading fields are named here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=64)> _
    Public Structure HIDP_CAPS
        Public Usage As UInt16
        Public UsagePage As UInt16
        Public InputReportByteLength As UInt16
        Public OutputReportByteLength As UInt16
    End Structure

    Public DeviceAttributes As HIDD_ATTRIBUTES
    Public Capabilities As HIDP_CAPS

    Public Declare Sub HidD_GetHidGuid Lib "hid.dll" (ByRef HidGuid As System.Guid)

    Public Declare Function HidD_GetAttributes Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByRef Attributes As HIDD_ATTRIBUTES) As <MarshalAs(UnmanagedType.U1)> Boolean

    Private Declare Function HidD_GetPreparsedData Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByRef PreparsedData As IntPtr) As <MarshalAs(UnmanagedType.U1)> Boolean

    Private Declare Function HidD_FreePreparsedData Lib "hid.dll" (ByVal PreparsedData As IntPtr) As <MarshalAs(UnmanagedType.U1)> Boolean

    Private Declare Function HidP_GetCaps Lib "hid.dll" (ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Int32

    Private Declare Function HidD_FlushQueue Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle) As <MarshalAs(UnmanagedType.U1)> Boolean

    Private Declare Function HidD_GetNumInputBuffers Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByRef NumberBuffers As Int32) As <MarshalAs(UnmanagedType.U1)> Boolean

    ''' <summary>
    ''' The device's report sizes and top-level usage; all zero when they can't be read.
    ''' </summary>
    Public Function GetDeviceCapabilities(ByVal hidHandle As SafeFileHandle) As HIDP_CAPS
        Dim preparsedData As IntPtr
        Dim caps As HIDP_CAPS

        If HidD_GetPreparsedData(hidHandle, preparsedData) Then
            HidP_GetCaps(preparsedData, caps)
            HidD_FreePreparsedData(preparsedData)
        End If

        Return caps
    End Function

    ''' <summary>
    ''' "mouse" or "keyboard" when the top-level usage is the Generic Desktop (page 1) mouse (2) or
    ''' keyboard (6), which Windows keeps for itself; otherwise an empty string.
    ''' </summary>
    Public Function GetHidUsage(ByVal caps As HIDP_CAPS) As String
        If caps.UsagePage = 1 AndAlso caps.Usage = 2 Then
            Return "mouse"
        ElseIf caps.UsagePage = 1 AndAlso caps.Usage = 6 Then
            Return "keyboard"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Discards the Input reports the driver has queued for the device.
    ''' </summary>
    Public Function FlushQueue(ByVal hidHandle As SafeFileHandle) As Boolean
        Return HidD_FlushQueue(hidHandle)
    End Function

    ''' <summary>
    ''' Sets numberOfInputBuffers to how many Input reports the driver queues for the device.
    ''' </summary>
    Public Function GetNumberOfInputBuffers(ByVal hidHandle As SafeFileHandle, ByRef numberOfInputBuffers As Int32) As Boolean
        Return HidD_GetNumInputBuffers(hidHandle, numberOfInputBuffers)
    End Function

    ''' <summary>
    ''' Shows the exception's message in a message box captioned with moduleName.
    ''' </summary>
    Public Shared Sub DisplayException(ByVal moduleName As String, ByVal e As Exception)
        MsgBox(e.Message, MsgBoxStyle.Critical, moduleName)
    End Sub

End Class
