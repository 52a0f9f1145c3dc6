''' <summary>
''' The setupapi calls that list the present HID interfaces and the user32 call that registers a
''' window for their WM_DEVICECHANGE messages, whose wParam is one of the DBT_ values.
''' </summary>
Module DeviceManagementApiDeclarations
  ' WM_DEVICECHANGE wParam values.
  Public Const DBT_DEVICEARRIVAL As Integer = &H8000
  Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
  Public Const DBT_DEVNODES_CHANGED As Integer = 7

  Public Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
  Public Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = 0
  Public Const DIGCF_PRESENT As Integer = &H2
  Public Const DIGCF_DEVICEINTERFACE As Integer = &H10

  ''' <summary>
  ''' The filter given to RegisterDeviceNotification, and the layout of the broadcast a message's
  ''' LParam points to, whose dbcc_name holds the device path, dbcc_size giving its end.
  ''' </summary>
  Public Structure DEV_BROADCAST_DEVICEINTERFACE
    Public dbcc_size As Integer
    Public dbcc_devicetype As Integer
    Public dbcc_reserved As Integer
    Public dbcc_classguid As Guid
    Public dbcc_name As Short
  End Structure

  Public Structure SP_DEVICE_INTERFACE_DATA
    Public cbSize As Integer
    Public InterfaceClassGuid As Guid
    Public Flags As Integer
    Public Reserved As IntPtr
  End Structure

  Public Declare Auto Function RegisterDeviceNotification Lib "user32.dll" _
   (ByVal hRecipient As IntPtr, ByRef NotificationFilter As DEV_BROADCAST_DEVICEINTERFACE, _
   ByVal Flags As Integer) As IntPtr

  Public Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" _
   (ByRef ClassGuid As Guid, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, _
   ByVal Flags As Integer) As IntPtr

  Public Declare Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" _
   (ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, _
   ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Integer, _
   ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean

  ' DeviceInterfaceDetailData points to an SP_DEVICE_INTERFACE_DETAIL_DATA: its cbSize, then
  ' the path as a null-terminated string.
  Public Declare Auto Function SetupDiGetDeviceInterfaceDetail Lib "setupapi.dll" _
   (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, _
   ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Integer, _
   ByRef RequiredSize As Integer, ByVal DeviceInfoData As IntPtr) As Boolean

  Public Declare Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" _
   (ByVal DeviceInfoSet As IntPtr) As Boolean

End Module
