Imports System.Runtime.InteropServices

''' <summary>
''' Lists the paths of the present interfaces of a device interface class, registers a window for
''' their arrival and removal messages, and matches such a message to a saved path.
''' </summary>
Friend Class DeviceManagement

    ''' <summary>
    ''' Fills devicePathName from index 0 with the path of each present interface of the class
    ''' myGuid, as many as the array holds, and returns True when at least one was found.
    ''' </summary>
    Public Function FindDeviceFromGuid(ByVal myGuid As Guid, ByRef devicePathName() As String) As Boolean

        Dim bufferSize As Integer
        Dim detailData As IntPtr
        Dim deviceInfoSet As IntPtr
        Dim memberIndex As Integer = 0
        Dim myDeviceInterfaceData As SP_DEVICE_INTERFACE_DATA

        deviceInfoSet = SetupDiGetClassDevs(myGuid, IntPtr.Zero, IntPtr.Zero, DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE)
        If deviceInfoSet = New IntPtr(INVALID_HANDLE_VALUE) Then Return False

        Try
            myDeviceInterfaceData.cbSize = Marshal.SizeOf(myDeviceInterfaceData)

            ' The list ends where SetupDiEnumDeviceInterfaces finds no interface at memberIndex.
            Do While memberIndex <= UBound(devicePathName) _
                AndAlso SetupDiEnumDeviceInterfaces(deviceInfoSet, IntPtr.Zero, myGuid, memberIndex, myDeviceInterfaceData)

                ' The first call only gives the size of the detail data that holds the path.
                SetupDiGetDeviceInterfaceDetail(deviceInfoSet, myDeviceInterfaceData, IntPtr.Zero, 0, bufferSize, IntPtr.Zero)
                detailData = Marshal.AllocHGlobal(bufferSize)

                Try
                    ' cbSize is the size of the structure's fixed part, a DWORD and one character:
                    ' 8 on 64-bit, where it is padded, and 4 plus one character on 32-bit.
                    Marshal.WriteInt32(detailData, If(IntPtr.Size = 8, 8, 4 + Marshal.SystemDefaultCharSize))
                    If SetupDiGetDeviceInterfaceDetail(deviceInfoSet, myDeviceInterfaceData, detailData, bufferSize, bufferSize, IntPtr.Zero) Then
                        devicePathName(memberIndex) = Marshal.PtrToStringAuto(IntPtr.Add(detailData, 4))
                    End If
                Finally
                    Marshal.FreeHGlobal(detailData)
                End Try

                memberIndex = memberIndex + 1

            Loop

        Finally
            SetupDiDestroyDeviceInfoList(deviceInfoSet)
        End Try

        Return memberIndex > 0

    End Function

    ''' <summary>
    ''' Registers formHandle for the WM_DEVICECHANGE messages of every interface of classGuid;
    ''' DeviceNameMatch then picks out those for devicePathName.
    ''' </summary>
    Public Function RegisterForDeviceNotifications(ByVal devicePathName As String, ByVal formHandle As IntPtr, ByVal classGuid As Guid, ByRef deviceNotificationHandle As IntPtr) As Boolean

        Dim devBroadcastDeviceInterface As DEV_BROADCAST_DEVICEINTERFACE

        devBroadcastDeviceInterface.dbcc_size = Marshal.SizeOf(devBroadcastDeviceInterface)
        devBroadcastDeviceInterface.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
        devBroadcastDeviceInterface.dbcc_classguid = classGuid

        deviceNotificationHandle = RegisterDeviceNotification(formHandle, devBroadcastDeviceInterface, DEVICE_NOTIFY_WINDOW_HANDLE)

        Return deviceNotificationHandle <> IntPtr.Zero

    End Function

    ''' <summary>
    ''' True when the arrival or removal message m is for a device interface whose path is
    ''' devicePathName, compared without case.
    ''' </summary>
    Public Function DeviceNameMatch(ByVal m As Message, ByVal devicePathName As String) As Boolean

        Dim deviceNameOffset As Integer
        Dim deviceNameLength As Integer

        If m.LParam = IntPtr.Zero Then Return False

        ' Only device-interface broadcasts carry a path; the header's size and type come first.
        If Marshal.ReadInt32(m.LParam, 4) <> DBT_DEVTYP_DEVICEINTERFACE Then Return False

        deviceNameOffset = Marshal.OffsetOf(GetType(DEV_BROADCAST_DEVICEINTERFACE), "dbcc_name").ToInt32()
        deviceNameLength = (Marshal.ReadInt32(m.LParam, 0) - deviceNameOffset) \ Marshal.SystemDefaultCharSize

        Return String.Compare(Marshal.PtrToStringAuto(IntPtr.Add(m.LParam, deviceNameOffset), deviceNameLength).TrimEnd(ChrW(0)), devicePathName, True) = 0

    End Function

End Class
