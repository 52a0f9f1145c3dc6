Imports System.Runtime.InteropServices

''' <summary>
''' The hid.dll calls that identify the calibrator and size and manage its reports. The HidD_
''' functions return a one-byte BOOLEAN, True on success.
''' </summary>
Module HidApiDeclarations
  ''' <summary>
  ''' Declares the hid.dll entry points and the two structures they fill. HidD_GetAttributes,
  ''' HidD_GetPreparsedData, HidD_GetNumInputBuffers and HidD_FlushQueue take an open HID handle, an
  ''' Integer as CreateFile returns it. The preparsed data pointer from HidD_GetPreparsedData is
  ''' read by HidP_GetCaps into HIDP_CAPS, then released by HidD_FreePreparsedData, the order
  ''' Hid.GetDeviceCapabilities keeps.
  ''' </summary>
  Public Structure HIDD_ATTRIBUTES
    Public Size As Integer
    Public VendorID As Short
    Public ProductID As Short
    Public VersionNumber As Short
  End Structure

  Public Structure HIDP_CAPS
    Public Usage As Short
    Public UsagePage As Short
    Public InputReportByteLength As Short
    Public OutputReportByteLength As Short
    Public FeatureReportByteLength As Short
    ''' <summary>
    ''' The 17 reserved shorts hold the later counts at their native offsets, so changing SizeConst
    ''' misreads every field after it.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=17)> Public Reserved() As Short
    Public NumberLinkCollectionNodes As Short
    Public NumberInputButtonCaps As Short
    Public NumberInputValueCaps As Short
    Public NumberInputDataIndices As Short
    Public NumberOutputButtonCaps As Short
    Public NumberOutputValueCaps As Short
    Public NumberOutputDataIndices As Short
    Public NumberFeatureButtonCaps As Short
    Public NumberFeatureValueCaps As Short
    Public NumberFeatureDataIndices As Short
  End Structure

  Public Declare Sub HidD_GetHidGuid Lib "hid.dll" _
   (ByRef HidGuid As System.Guid)

  ''' <summary>
  ''' U1 reads only the one returned byte; a default Boolean would read four.
  ''' </summary>
  Public Declare Function HidD_GetAttributes Lib "hid.dll" _
   (ByVal HidDeviceObject As Integer, ByRef Attributes As HIDD_ATTRIBUTES) _
   As <MarshalAs(UnmanagedType.U1)> Boolean

  ''' <summary>
  ''' The pointer is owned by the caller until it is passed to HidD_FreePreparsedData.
  ''' </summary>
  Public Declare Function HidD_GetPreparsedData Lib "hid.dll" _
   (ByVal HidDeviceObject As Integer, ByRef PreparsedData As IntPtr) _
   As <MarshalAs(UnmanagedType.U1)> Boolean

  ''' <summary>
  ''' Returns a status code, not a BOOLEAN, so it has no one-byte marshalling.
  ''' </summary>
  Public Declare Function HidP_GetCaps Lib "hid.dll" _
   (ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Integer

  Public Declare Function HidD_FreePreparsedData Lib "hid.dll" _
   (ByVal PreparsedData As IntPtr) As <MarshalAs(UnmanagedType.U1)> Boolean

  Public Declare Function HidD_GetNumInputBuffers Lib "hid.dll" _
   (ByVal HidDeviceObject As Integer, ByRef NumberBuffers As Integer) _
   As <MarshalAs(UnmanagedType.U1)> Boolean

  Public Declare Function HidD_FlushQueue Lib "hid.dll" _
   (ByVal HidDeviceObject As Integer) As <MarshalAs(UnmanagedType.U1)> Boolean

End Module
