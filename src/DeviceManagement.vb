Imports System.Runtime.InteropServices

''' <summary>
''' The setupapi.dll and user32.dll functions Form1 uses to list the attached devices of a device
''' interface class and to hear of their arrival and removal.
''' </summary>
Public Class DeviceManagement

    Private Const DIGCF_PRESENT As Int32 = &H2
    Private Const DIGCF_DEVICEINTERFACE As Int32 = &H10
    Private Const DBT_DEVTYP_DEVICEINTERFACE As Int32 = 5
    Private Const DEVICE_NOTIFY_WINDOW_HANDLE As Int32 = 0

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SP_DEVICE_INTERFACE_DATA
        Public cbSize As Int32
        Public InterfaceClassGuid As System.Guid
        Public Flags As Int32
        Public Reserved As IntPtr
    End Structure

    ''' <summary>
    ''' DEV_BROADCAST_DEVICEINTERFACE as a notification filter: the name is not used, so only its
    ''' first character is declared.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Int32
        Public dbcc_devicetype As Int32
        Public dbcc_reserved As Int32
        Public dbcc_classguid As System.Guid
        Public dbcc_name As Char
    End Structure

    Private Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" (ByRef ClassGuid As System.Guid, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, ByVal Flags As Int32) As IntPtr

    Private Declare Auto Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As System.Guid, ByVal MemberIndex As Int32, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean

    Private Declare Auto Function SetupDiGetDeviceInterfaceDetail Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Int32, ByRef RequiredSize As Int32, ByVal DeviceInfoData As IntPtr) As Boolean

    Private Declare Auto Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr) As Boolean

    Private Declare Auto Function RegisterDeviceNotification Lib "user32.dll" (ByVal hRecipient As IntPtr, ByRef NotificationFilter As DEV_BROADCAST_DEVICEINTERFACE, ByVal Flags As Int32) As IntPtr

    ''' <summary>
    ''' Replaces devicePathName with the paths of the attached devices of the interface class myGuid,
    ''' one element each, and returns True if there is at least one. With none, devicePathName is
    ''' left as it was.
    ''' </summary>
    Public Function FindDeviceFromGuid(ByVal myGuid As System.Guid, ByRef devicePathName() As String) As Boolean
        Dim deviceInfoSet As IntPtr = SetupDiGetClassDevs(myGuid, IntPtr.Zero, IntPtr.Zero, DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE)
        Dim interfaceData As New SP_DEVICE_INTERFACE_DATA
        Dim memberIndex As Int32 = 0
        Dim bufferSize As Int32

        interfaceData.cbSize = Marshal.SizeOf(interfaceData)

        Do While SetupDiEnumDeviceInterfaces(deviceInfoSet, IntPtr.Zero, myGuid, memberIndex, interfaceData)
            ' The first call only reports the size of SP_DEVICE_INTERFACE_DETAIL_DATA for this device.
            SetupDiGetDeviceInterfaceDetail(deviceInfoSet, interfaceData, IntPtr.Zero, 0, bufferSize, IntPtr.Zero)

            Dim detailDataBuffer As IntPtr = Marshal.AllocHGlobal(bufferSize)
            ' cbSize is the size of the fixed part: a DWORD and one WCHAR, which is 8 with 64-bit packing.
            Marshal.WriteInt32(detailDataBuffer, If(IntPtr.Size = 8, 8, 6))
            SetupDiGetDeviceInterfaceDetail(deviceInfoSet, interfaceData, detailDataBuffer, bufferSize, bufferSize, IntPtr.Zero)

            ' The path follows cbSize.
            ReDim Preserve devicePathName(memberIndex)
            devicePathName(memberIndex) = Marshal.PtrToStringAuto(IntPtr.Add(detailDataBuffer, 4))
            Marshal.FreeHGlobal(detailDataBuffer)

            memberIndex += 1
        Loop

        SetupDiDestroyDeviceInfoList(deviceInfoSet)
        Return memberIndex > 0
    End Function

    ''' <summary>
    ''' Asks Windows to send WM_DEVICECHANGE to formHandle when a device of the interface class
    ''' classGuid arrives or is removed. Returns True, with deviceNotificationHandle set, on success.
    ''' </summary>
    Public Function RegisterForDeviceNotifications(ByVal devicePathName As String, ByVal formHandle As IntPtr, ByVal classGuid As System.Guid, ByRef deviceNotificationHandle As IntPtr) As Boolean
        Dim filter As New DEV_BROADCAST_DEVICEINTERFACE

        filter.dbcc_size = Marshal.SizeOf(filter)
        filter.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
        filter.dbcc_classguid = classGuid

        deviceNotificationHandle = RegisterDeviceNotification(formHandle, filter, DEVICE_NOTIFY_WINDOW_HANDLE)
        Return deviceNotificationHandle <> IntPtr.Zero
    End Function

    ''' <summary>
    ''' True when the WM_DEVICECHANGE message m is about a device interface whose path is
    ''' mydevicePathName (compared ignoring case).
    ''' </summary>
    Public Function DeviceNameMatch(ByVal m As Message, ByVal mydevicePathName As String) As Boolean
        ' LParam points to a DEV_BROADCAST_HDR: dbch_size, then dbch_devicetype.
        If Marshal.ReadInt32(m.LParam, 4) <> DBT_DEVTYP_DEVICEINTERFACE Then
            Return False
        End If

        ' In DEV_BROADCAST_DEVICEINTERFACE the name follows three Int32s and the 16-byte class GUID.
        Return String.Compare(Marshal.PtrToStringUni(IntPtr.Add(m.LParam, 28)), mydevicePathName, True) = 0
    End Function

End Class
