' Gives managed code the field order and sizes that Windows HID and SetupAPI functions expect, so
' these structures can be passed to native calls and filled by them, together with the flag and
' result values those calls use.
Imports System.Runtime.InteropServices

''' <summary>
''' Structures and constants of the Windows HID, SetupAPI and file calls that ImportDllFile
''' declares, in their documented Windows layouts.
''' </summary>
Module M_Hid
    ''' <summary>
    ''' Read and write access are separate bits, so combining them with Or requests both.
    ''' </summary>
    Public Const GENERIC_READ As UInteger = &H80000000UI
    Public Const GENERIC_WRITE As UInteger = &H40000000UI
    ''' <summary>
    ''' Makes I/O on the opened handle asynchronous, so completion is detected by waiting on an
    ''' event.
    ''' </summary>
    Public Const FILE_FLAG_OVERLAPPED As Integer = &H40000000
    Public Const DIGCF_PRESENT As Integer = &H2
    Public Const DIGCF_DEVICEINTERFACE As Integer = &H10
    Public Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
    Public Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = 0
    ''' <summary>
    ''' Wait results: zero means the first handle was signalled, and &amp;H102 means the timeout
    ''' elapsed first.
    ''' </summary>
    Public Const WAIT_OBJECT_0 As Integer = 0
    Public Const WAIT_TIMEOUT As Integer = &H102

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure HIDD_ATTRIBUTES
        ''' <summary>
        ''' Size is set to the structure's marshaled size before the call, or the call fails.
        ''' </summary>
        Public Size As Integer
        Public VendorID As UShort
        Public ProductID As UShort
        Public VersionNumber As UShort
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure HIDP_CAPS
        Public Usage As Short
        Public UsagePage As Short
        Public InputReportByteLength As Short
        Public OutputReportByteLength As Short
        Public FeatureReportByteLength As Short
        ''' <summary>
        ''' ByValArray places exactly 17 Shorts inline, so the marshaled structure matches the
        ''' native size.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=17)> _
        Public Reserved() As Short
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

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SP_DEVICE_INTERFACE_DATA
        Public cbSize As Integer
        Public InterfaceClassGuid As Guid
        Public Flags As Integer
        ''' <summary>
        ''' IntPtr makes the structure's size differ between 32-bit and 64-bit processes, so cbSize
        ''' should come from Marshal.SizeOf.
        ''' </summary>
        Public Reserved As IntPtr
    End Structure
End Module
