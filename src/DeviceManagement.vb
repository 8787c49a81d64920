#Region "Imports"


Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' setupapi.dll enumeration of device interfaces and user32.dll device notifications
''' </summary>
''' <remarks></remarks>
Friend Class DeviceManagement

#Region "DEFINES / DECLARATIONS / GLOBALS"

    Private Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
    Private Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = 0
    Private Const DIGCF_PRESENT As Integer = &H2
    Private Const DIGCF_DEVICEINTERFACE As Integer = &H10

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure DEV_BROADCAST_HDR
        Public dbch_size As Integer
        Public dbch_devicetype As Integer
        Public dbch_reserved As Integer
    End Structure

    ''' <summary>
    ''' DEV_BROADCAST_HDR, then the class GUID; the device name follows it in the message
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        Public dbcc_classguid As Guid
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SP_DEVICE_INTERFACE_DATA
        Public cbSize As Integer
        Public InterfaceClassGuid As Guid
        Public Flags As Integer
        Public Reserved As IntPtr
    End Structure

#End Region

#Region "API FUNCTIONS"

    Private Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" (ByRef ClassGuid As Guid, ByVal Enumerator As IntPtr, _
        ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr

    Private Declare Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, _
        ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Integer, _
        ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean

    Private Declare Auto Function SetupDiGetDeviceInterfaceDetail Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, _
        ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, _
        ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByVal DeviceInfoData As IntPtr) As Boolean

    Private Declare Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr) As Boolean

    Private Declare Auto Function RegisterDeviceNotification Lib "user32.dll" (ByVal hRecipient As IntPtr, _
        ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr

    Private Declare Function UnregisterDeviceNotification Lib "user32.dll" (ByVal Handle As IntPtr) As Boolean

#End Region

#Region "Methods"

    ''' <summary>
    ''' Fills devicePathName with the paths of the present device interfaces of the class.
    ''' </summary>
    ''' <param name="myGuid">device interface class GUID</param>
    ''' <param name="devicePathName">array to fill; no more paths are read than it has slots</param>
    ''' <returns>True when at least one device interface was found</returns>
    Friend Function FindDeviceFromGuid(ByVal myGuid As Guid, ByRef devicePathName() As String) As Boolean

        Dim deviceFound As Boolean = False
        Dim deviceInfoSet As IntPtr = SetupDiGetClassDevs(myGuid, IntPtr.Zero, IntPtr.Zero, DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE)

        Try
            Dim memberIndex As Integer = 0
            Dim interfaceData As New SP_DEVICE_INTERFACE_DATA
            interfaceData.cbSize = Marshal.SizeOf(interfaceData)

            Do While memberIndex < devicePathName.Length AndAlso _
                SetupDiEnumDeviceInterfaces(deviceInfoSet, IntPtr.Zero, myGuid, memberIndex, interfaceData)

                ' The first call only asks for the size of SP_DEVICE_INTERFACE_DETAIL_DATA.
                Dim bufferSize As Integer
                SetupDiGetDeviceInterfaceDetail(deviceInfoSet, interfaceData, IntPtr.Zero, 0, bufferSize, IntPtr.Zero)

                Dim detailDataBuffer As IntPtr = Marshal.AllocHGlobal(bufferSize)
                Try
                    ' cbSize is the size of the fixed part: the DWORD and one character, padded on 64 bits.
                    If IntPtr.Size = 8 Then
                        Marshal.WriteInt32(detailDataBuffer, 8)
                    Else
                        Marshal.WriteInt32(detailDataBuffer, 4 + Marshal.SystemDefaultCharSize)
                    End If

                    If SetupDiGetDeviceInterfaceDetail(deviceInfoSet, interfaceData, detailDataBuffer, bufferSize, bufferSize, IntPtr.Zero) Then
                        ' The device path starts after the DWORD cbSize.
                        devicePathName(memberIndex) = Marshal.PtrToStringAuto(New IntPtr(detailDataBuffer.ToInt64 + 4))
                        deviceFound = True
                    End If
                Finally
                    Marshal.FreeHGlobal(detailDataBuffer)
                End Try

                memberIndex = memberIndex + 1
            Loop
        Finally
            SetupDiDestroyDeviceInfoList(deviceInfoSet)
        End Try

        Return deviceFound

    End Function

    ''' <summary>
    ''' Asks for WM_DEVICECHANGE messages about the device interfaces of the class.
    ''' </summary>
    ''' <param name="formHandle">window that receives the messages</param>
    ''' <param name="classGuid">device interface class GUID</param>
    ''' <param name="deviceNotificationHandle">set to the handle for StopReceivingDeviceNotifications</param>
    ''' <returns>True when the registration succeeded</returns>
    Friend Function RegisterForDeviceNotifications(ByVal devicePathName As String, ByVal formHandle As IntPtr, _
                                                   ByVal classGuid As Guid, ByRef deviceNotificationHandle As IntPtr) As Boolean

        Dim broadcastInterface As New DEV_BROADCAST_DEVICEINTERFACE
        broadcastInterface.dbcc_size = Marshal.SizeOf(broadcastInterface)
        broadcastInterface.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
        broadcastInterface.dbcc_classguid = classGuid

        Dim buffer As IntPtr = Marshal.AllocHGlobal(broadcastInterface.dbcc_size)
        Try
            Marshal.StructureToPtr(broadcastInterface, buffer, False)
            deviceNotificationHandle = RegisterDeviceNotification(formHandle, buffer, DEVICE_NOTIFY_WINDOW_HANDLE)
        Finally
            Marshal.FreeHGlobal(buffer)
        End Try

        Return deviceNotificationHandle <> IntPtr.Zero

    End Function

    Friend Sub StopReceivingDeviceNotifications(ByVal deviceNotificationHandle As IntPtr)

        UnregisterDeviceNotification(deviceNotificationHandle)

    End Sub

    ''' <summary>
    ''' Tells whether a WM_DEVICECHANGE message names the device.
    ''' </summary>
    ''' <param name="m">message whose LParam points to a DEV_BROADCAST structure</param>
    ''' <param name="mydevicePathName">path of the device; Nothing when no device was found</param>
    ''' <returns>True for a device interface whose name is the path, ignoring case</returns>
    Friend Function DeviceNameMatch(ByVal m As Message, ByVal mydevicePathName As String) As Boolean

        If mydevicePathName Is Nothing Then Return False

        Dim header As DEV_BROADCAST_HDR = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
        If header.dbch_devicetype <> DBT_DEVTYP_DEVICEINTERFACE Then Return False

        Dim nameOffset As Integer = Marshal.SizeOf(GetType(DEV_BROADCAST_DEVICEINTERFACE))
        Dim deviceName As String = Marshal.PtrToStringAuto(New IntPtr(m.LParam.ToInt64 + nameOffset))

        Return String.Compare(deviceName, mydevicePathName, True) = 0

    End Function

#End Region

End Class
