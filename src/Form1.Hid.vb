Imports XJ1000FR.ImportDllFile
Imports XJ1000FR.M_Hid
Imports System
Imports System.Threading
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Imports Microsoft.Win32
Imports Microsoft.Win32.SafeHandles
'--- API Function Call From IO.vb ---'
Imports System.IO
'Include File I/O
Imports System.IO.File
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "HID Function"
    '''<summary>
    '''  This calls FlushQueue to clears the device's buffer of pending input reports.
    '''</summary>
    Friend Function FlushQueue(ByVal hidHandle As Microsoft.Win32.SafeHandles.SafeFileHandle) As Boolean
        ' Any exception is shown by DisplayException under the "Hid" caption and then rethrown, so
        ' callers still see the failure. On the normal path, the Boolean from HidD_FlushQueue is
        ' passed back unchanged.
        Try
            ' ***
            ' API function: HidD_FlushQueue
            '
            ' Purpose: clears the device's buffer of pending input reports.
            '
            ' Accepts:
            ' HidDeviceObject: handle to a device
            '
            ' Returns:
            ' True on success, False on failure.
            ' ***
            Return HidD_FlushQueue(hidHandle)
        Catch ex As Exception
            DisplayException("Hid", ex)
            ' Throw with no argument rethrows the same exception with its original stack trace
            ' after it has been shown. The other routines in this region use the same pattern.
            Throw
        End Try
    End Function
    '''<summary>
    '''  This checks if the device is on a windows 98 system.
    '''</summary>
    Friend Function IsWindows98Gold() As Boolean
        ' The decision rests only on Environment.OSVersion. Any version below 4.10.2183 yields
        ' True, and that version or anything higher yields False.
        Try
            ' typical version string: "Microsoft Windows 95 4.10.2222"

            Dim strOS As OperatingSystem
            ' OSVersion describes the operating system running this program, not the attached
            ' device.
            strOS = System.Environment.OSVersion

            ' Version objects compare field by field. For example, 4.10.2222 is not below
            ' 4.10.2183, so the function returns False. 4.0.950 is below it, so the function falls
            ' through and returns True.
            If Not strOS.Version < New Version(4, 10, 2183) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException("Hid", ex)
            Throw
        End Try

    End Function
    '''<summary>
    '''  This gets the number of input buffers for the read handle.
    '''</summary>
    Friend Function GetNumberOfInputBuffers(ByVal hidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByRef numberOfInputBuffers As Integer) As Boolean
        ' The path depends on IsWindows98Gold. When it returns False, both the count and the
        ' success flag come straight from HidD_GetNumInputBuffers. Otherwise no API call is made,
        ' and the ByRef count is simply set to 2.
        Try
            If Not IsWindows98Gold() Then
                ' ***
                ' API Function:  HidD_GetNumInputBuffers
                '
                ' Purpose:  This returns the number of input buffers for a
                '           given device handle.
                '
                ' Accepts:
                ' HidDeviceObject   a handle to a device
                '
                ' ByRef NumberOfInputBuffers   the Function fills this integer
                '                              variable with the number of buffers
                '                              it's using for incoming reports.
                ' ***                           
                Return HidD_GetNumInputBuffers(hidDeviceObject, numberOfInputBuffers)
            Else
                ' There is no HidD_GetNumInputBuffers Function in Windows 98 Gold
                ' and an attempt to call it will cause an error.
                numberOfInputBuffers = 2
                ' This fallback branch always reports success, whatever the device is.
                Return True
            End If
        Catch ex As Exception
            DisplayException("Hid", ex)
            Throw
        End Try
    End Function
    '''<summary>
    '''  This gets the number of HID input buffers.
    '''</summary>
    Private Sub GetInputReportBufferSize()
        ' The routine works on the form-level hidHandle, so it relies on that handle already being
        ' open. Errors are shown under the form's Name rather than "Hid", then rethrown.
        Dim numberOfInputBuffers As Integer
        Try
            ' Get the number of input buffers.
            ' Windows 98 Gold and Windows NT and later have different
            ' buffer allocation methods. GetNumberOfInputBuffers
            ' calls the appropriate one.
            GetNumberOfInputBuffers(hidHandle, numberOfInputBuffers)
        Catch ex As Exception
            DisplayException(Me.Name, ex)
            Throw
        End Try
    End Sub
    '''<summary>
    '''  This returns a string that indicates that the HID is a
    '''  mouse or keyboard.
    '''</summary>
    Friend Function GetHidUsage(ByVal MyCapabilities As HIDP_CAPS) As String
        ' UsagePage goes into the high byte and Usage into the low byte. A page of 1 with usage 2
        ' gives 1*256+2 = 258 = &H102, which the code labels mouse. Page 1 with usage 6 gives
        ' &H106, labelled keyboard.
        Try

            Dim u As Integer
            Dim Temp As String
            ' The empty string is the result for every device that matches neither of the two
            ' words below.
            Temp = ""

            ' Create one word from the usage and page values
            ' to check for the mouse and keyboard.
            u = MyCapabilities.UsagePage * 256 + MyCapabilities.Usage

            If u = &H102 Then Temp = "mouse"
            If u = &H106 Then Temp = "keyboard"

            Return Temp
        Catch ex As Exception
            DisplayException("Hid", ex)
            Throw
        End Try
    End Function

    '''<summary>
    '''  This returns a HIDP_CAPS receiving a handle to a device object.
    '''</summary>
    Friend Function GetDeviceCapabilities(ByVal hidHandle As Microsoft.Win32.SafeHandles.SafeFileHandle) As HIDP_CAPS
        ' The result is the form's shared Capabilities field, which HidP_GetCaps fills in place.
        ' Calling this therefore changes the report lengths that UsbInputRead and
        ' ExchangeOutputReports use to size their buffers.
        Dim PreparsedData As IntPtr
        ' Result first holds the status from HidP_GetCaps and is then reused for
        ' HidP_GetValueCaps. Only the first value decides whether the value-caps step runs at all.
        Dim Result As Integer
        Dim Success As Boolean

        ' HidD_GetPreparsedData must come first, because both HidP_GetCaps and HidP_GetValueCaps
        ' read through the PreparsedData pointer it returns.
        Try
            ' ***
            '
            ' API Function: HidD_GetPreparsedData
            '
            ' Purpose: retrieves a pointer to a _HIDP_PREPARSED_DATA structure
            ' which contains information about the device's capabilities.
            ' HidP_GetCaps and other API Functions require a pointer to
            ' the PreparsedData.
            '
            ' Accepts:
            ' A handle to a device.
            ' The address of an IntPtr to contain the pointer to PreparsedData.
            '
            ' Returns:
            '  True on success, False on failure.
            ' ***
            Success = HidD_GetPreparsedData(hidHandle, PreparsedData)

            ' ***
            ' API Function: HidP_GetCaps
            '
            ' Purpose: find out a device's capabilities.
            ' For standard devices such as joysticks, you can find out the specific
            ' capabilities of the device (number of buttons and so on)
            ' from the dwSize, Caps, NumberLinkCollectionNodes, and
            ' NumberInputButtonCaps members of the returned HIDP_CAPS structure.
            ' In most cases, however, applications set up a custom driver interface
            ' by determining the software interface they require and
            ' then locating the first device whose capabilities match those requirements.
            '
            ' For more information about the use of HidP_GetCaps and top-level collections,
            ' see Collection Top-Level Collections and CreateFile.
            '
            ' Accepts:
            ' A pointer to PreparsedData.
            ' The address of a HIDP_CAPS to contain the information.
            '
            ' Returns:
            '  True on success, False on failure.
            ' ***
            Result = HidP_GetCaps(PreparsedData, Capabilities)
            ' In the original example there is no error checking
            ' so I will add some error check
            If Result <> 0 Then
                ' Success
                Dim v As Integer = Capabilities.NumberInputValueCaps
                ' HidP_GetValueCaps writes v HIDP_VALUE_CAPS structures of 72 bytes each, so the
                ' buffer holds v * 72 bytes. With v = 0 the bound is -1 and the array is empty.
                Dim HidValueC(v * 72 - 1) As Byte
                ' Call for get Valide caps
                Result = HidP_GetValueCaps(0, HidValueC, v, PreparsedData)
                Result = HidP_GetValueCaps(0, HidValueC, v, PreparsedData)
            End If

            ' ***
            ' API Function: HidD_FreePreparsedData
            ' ' Purpose: frees the buffer reserved by HidP_GetPreParsedData.
            '
            ' Accepts:
            ' A pointer to PreparsedData.
            '
            ' Returns:
            '  True on success, False on failure.
            ' ***
        Catch ex As Exception
            DisplayException("Hid", ex)
            Throw
        Finally
            ' Finally runs on both the normal and the exception path, so preparsed data is
            ' released whether or not HidP_GetCaps succeeded. The Zero check skips the free when
            ' HidD_GetPreparsedData never set the pointer.
            If (PreparsedData <> IntPtr.Zero) Then
                Success = HidD_FreePreparsedData(PreparsedData)
            End If
        End Try

        ' Callers size their report buffers from InputReportByteLength and OutputReportByteLength
        ' in this structure. It must be filled before any report is read or written.
        Return Capabilities
    End Function

#End Region

#Region "Registration For Device Notifications"
    '''<summary>
    '''  This registers the form to receive device notification events.
    '''</summary>
    Friend Function RegisterForDeviceNotifications(ByVal devicePathName As String, ByVal formHandle As IntPtr, ByVal classGuid As Guid, _
    ByRef deviceNotificationHandle As IntPtr) As Boolean
        ' The filter carries only classGuid and the interface device type. The window behind
        ' formHandle is therefore notified of arrivals and removals for every interface of that
        ' class, not just one path.
        Dim devBroadcastDeviceInterface As New DEV_BROADCAST_DEVICEINTERFACE
        ' This holds the unmanaged copy of the filter, because RegisterDeviceNotification takes a
        ' pointer rather than a managed structure. It is released in Finally on every exit.
        Dim devBroadcastDeviceInterfaceBuffer As IntPtr
        Dim size As Integer

        Try
            ' ***
            ' API function: RegisterDeviceNotification
            '
            ' Purpose: enables a window to receive device notifications when a device
            ' is attached or removed.
            '
            ' Accepts:
            '  A handle to the window that will receive device events.
            '  A pointer to a DEV_BROADCAST_DEVICEINTERFACE to specify the type of
            ' device to send notifications for.
            '  DEVICE_NOTIFY_WINDOW_HANDLE indicates the handle is a window handle.
            '
            ' Returns:
            '  Device notification handle or NULL on failure.
            ' ***

            size = System.Runtime.InteropServices.Marshal.SizeOf(devBroadcastDeviceInterface)
            ' dbcc_size must hold the marshalled size from Marshal.SizeOf, so the API knows how
            ' many bytes of the filter to read.
            devBroadcastDeviceInterface.dbcc_size = size
            devBroadcastDeviceInterface.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
            devBroadcastDeviceInterface.dbcc_reserved = 0
            devBroadcastDeviceInterface.dbcc_classguid = classGuid


            devBroadcastDeviceInterfaceBuffer = Marshal.AllocHGlobal(size)
            Marshal.StructureToPtr(devBroadcastDeviceInterface, devBroadcastDeviceInterfaceBuffer, True)
            ' The notification handle goes back through the ByRef parameter, and a zero value
            ' means the registration failed.
            deviceNotificationHandle = ImportDllFile.RegisterDeviceNotification(formHandle, devBroadcastDeviceInterfaceBuffer, DEVICE_NOTIFY_WINDOW_HANDLE)
            ' Marshal data from the unmanaged block pDevBroadcastDeviceInterface to
            ' a managed object.
            Marshal.PtrToStructure(devBroadcastDeviceInterfaceBuffer, devBroadcastDeviceInterface)

            ' Failure is reported as False rather than as an exception. Only errors thrown by the
            ' marshalling calls reach the Catch.
            If deviceNotificationHandle.ToInt64 = IntPtr.Zero.ToInt64 Then
                ' Notification registration failed
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw
        Finally
            ' Free the memory allocated previously by AllocHGlobal.
            If (devBroadcastDeviceInterfaceBuffer <> IntPtr.Zero) Then
                Marshal.FreeHGlobal(devBroadcastDeviceInterfaceBuffer)
            End If
        End Try
    End Function

#End Region

#Region "FindDeviceFromGuid"
    '''<summary>
    '''  This gets the device path name of each attached HID that matches a requested GUID.
    '''</summary>
    Friend Function FindDeviceFromGuid(ByVal myGuid As System.Guid, ByRef devicePathName As String()) As Boolean
        ' ***
        '  API function: SetupDiGetClassDevs
        '
        '  Purpose: retrieves a handle to a device information set for a
        '  specified group of devices.
        '
        '  Accepts:
        '  A pointer to the GUID of the device interface class.
        '  NULL to retrieve information for all device instances.
        '  NULL (not used here).
        '  DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE: limit the output to currently present
        '  devices that have requested ("registered for") notifications.
        '
        '  Returns:
        '  Handle to a device information set for the devices.
        ' ***
        Dim deviceInfoSet As IntPtr
        ' This holds the variable-length SP_DEVICE_INTERFACE_DETAIL_DATA for the current
        ' interface. Its size comes from the first, sizing call to
        ' SetupDiGetDeviceInterfaceDetail.
        Dim DetailDataBuffer As IntPtr
        ' The sizing call fills this value. The second call then receives it both as the buffer
        ' size and as the required-size output.
        Dim bufferSize As Integer
        Dim myDeviceInterfaceData As SP_DEVICE_INTERFACE_DATA
        Dim Result As Boolean
        Dim ErrorStatus As Boolean

        ' The interface at enumeration index n is written to devicePathName(n). The caller must
        ' pass an array with at least as many elements as there are present interfaces. One more
        ' interface raises IndexOutOfRangeException, which is rethrown after cleanup.
        Try

            ' DIGCF_PRESENT limits the set to devices attached now. DIGCF_DEVICEINTERFACE makes
            ' myGuid an interface class GUID, as SetupDiEnumDeviceInterfaces below expects.
            deviceInfoSet = ImportDllFile.SetupDiGetClassDevs(myGuid, IntPtr.Zero, IntPtr.Zero, DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE)

            ' ***
            '  Begin to search the device information set for the HID Class GUID.
            ' ***

            FindDeviceFromGuid = False

            ' The cbSize element of the MyDeviceInterfaceData structure must be set to
            ' the structure's size in bytes.
            ' The size is 28 bytes for 32-bit code and 32 bits for 64-bit code.
            myDeviceInterfaceData.cbSize = Marshal.SizeOf(myDeviceInterfaceData)

            ' MemberIndex serves both as the enumeration index and as the slot in devicePathName,
            ' so path n always belongs to interface n.
            Dim MemberIndex As Integer = 0

            Do
                ' Begin with 0 and increment through the device information set until
                ' no more devices are available.

                ' ***
                '  API function: SetupDiEnumDeviceInterfaces
                '
                '  Purpose: lets a client obtain detailed information about a specific
                ' device interface.
                '
                '  Accepts:
                '  A handle to the device information set.
                '  An optional pointer to an SP_DEVINFO_DATA structure
                '  to receive information about an Or all the devices.
                '  The GUID for the device interface class.
                '  An index to specify a device in a device information set.
                '  A pointer to receive a handle to an SP_DEVICE_INTERFACE_DATA
                '  structure to receive information about the specified class GUID.
                '
                '  Returns:
                '  True on success, False on failure (no more samples).
                ' ***

                Result = ImportDllFile.SetupDiEnumDeviceInterfaces(deviceInfoSet, _
                                        IntPtr.Zero, _
                                        myGuid, _
                                        MemberIndex, _
                                        myDeviceInterfaceData)

                ' Find out if a device information set was retrieved.

                If Not (Result) Then
                    ' A False result ends the loop. The index reached is then one past the last
                    ' interface found. With no matching interface at all, the function returns
                    ' False and the array is left untouched.
                    ErrorStatus = True
                    ' An error occurred.
                    ' Possibly there was no device present.

                Else
                    ErrorStatus = False


                    ' ***
                    '  A device is present.
                    '  To get the device interface detail, an SP_DEVICE_INTERFACE_DETAIL_DATA
                    '  buffer is required to receive device information.
                    '  Get the required buffer size. Call SetupDiGetDeviceInterfaceDetail with
                    '  detailDataBuffer set to IntPtr.Zero (null in C) And detailDataBufferSize set To 0.
                    ' ***

                    ' ***
                    '  API function: SetupDiGetDeviceInterfaceDetail
                    '
                    '  Purpose: returns details about a device interface.
                    '
                    '  Accepts:
                    '  A handle to the device information set for the device.
                    '  A pointer to an SP_DEVICE_INTERFACE_DATA structure for the device interface.
                    '  A pointer to an SP_DEVICE_INTERFACE_DETAIL_DATA structure to receive information
                    '  about the specified interface. The caller must set
                    '  pBuffer.cbSize = ByVal Len(pBuffer) to indicate the size of the fixed part of the structure.
                    '  The size specified in cbSize does not include any space For the variable-length
                    '  DevicePath string.
                    '  The size of the SP_DEVICE_INTERFACE_DETAIL_DATA structure, including the fixed
                    '  portion And the variable-length portion.
                    '  A pointer to a variable that will receive the required buffer size (optional).
                    '  A pointer to SP_DEVINFO_DATA structure to receive information about the device.
                    '
                    '  Returns:
                    '  True on success, False on failure.
                    ' ***

                    ImportDllFile.SetupDiGetDeviceInterfaceDetail(deviceInfoSet, _
                                        myDeviceInterfaceData, _
                                        IntPtr.Zero, _
                                        0, _
                                        bufferSize, _
                                        IntPtr.Zero)

                    ' Allocate memory from the unmanaged process heap
                    ' for the device information.

                    DetailDataBuffer = Marshal.AllocHGlobal(bufferSize)

                    ' Store the structure's size in the allocated memory.
                    Marshal.WriteInt32(DetailDataBuffer, Convert.ToInt32(IIf(IntPtr.Size = 4, _
                           4 + Marshal.SystemDefaultCharSize, 8)))

                    ' ***
                    '  Retrieve the information from the HID.
                    ' ***

                    Result = ImportDllFile.SetupDiGetDeviceInterfaceDetail(deviceInfoSet, _
                                        myDeviceInterfaceData, _
                                        DetailDataBuffer, _
                                        bufferSize, _
                                        bufferSize, _
                                        IntPtr.Zero)

                    ' Skip over cbsize (4 bytes) to get the address of the devicePathName.

                    Dim pdevicePathName As IntPtr = New IntPtr(DetailDataBuffer.ToInt64 + 4)

                    ' Get the String containing the devicePathName.

                    devicePathName(MemberIndex) = Marshal.PtrToStringAuto(pdevicePathName)
                    Marshal.FreeHGlobal(DetailDataBuffer)
                    DetailDataBuffer = IntPtr.Zero

                    ' The function name doubles as the result variable. It becomes True once a
                    ' path is stored and stays True for the rest of the loop.
                    FindDeviceFromGuid = True

                End If

                ' The index advances on both branches. The exit test below ends the loop after the
                ' first failed enumeration.
                MemberIndex = MemberIndex + 1

            Loop Until (ErrorStatus = True)

        Catch ex As Exception
            Throw
        Finally
            ' Free the memory allocated previously by AllocHGlobal.
            If Not (DetailDataBuffer = IntPtr.Zero) Then
                ' The Zero check covers the case where no detail buffer is still held: none was
                ' allocated, or the loop freed each one once its path was read.
                Marshal.FreeHGlobal(DetailDataBuffer)
            End If

            ' The device information set is destroyed on every exit path, including when an
            ' exception is rethrown.
            If Not (deviceInfoSet = IntPtr.Zero) Then
                ' ***
                ' API function: SetupDiDestroyDeviceInfoList
                '
                '  Purpose: frees the memory reserved for the DeviceInfoSet returned
                '           by SetupDiGetClassDevs.
                '
                '  Accepts:
                '  A handle to a DeviceInfoSet.
                '
                '  Returns:
                '  True on success, False on failure.
                ' ***
                ImportDllFile.SetupDiDestroyDeviceInfoList(deviceInfoSet)
            End If

        End Try

        ' This returns True if at least one device path was stored in devicePathName, otherwise
        ' False.
        Return FindDeviceFromGuid

    End Function

#End Region

#Region "InputReport"

    '''<summary>
    '''  This routes data to the Read input report function.
    '''</summary>
    Private Sub UsbInputRead()
        ' Each call consumes one expected report from ReportInCounter and starts one background
        ' read. A counter of 3 gives reads on the next three calls, and the fourth call does
        ' nothing until the counter is raised again.
        ' The buffer starts as Nothing. Array.Resize then creates it at InputReportByteLength
        ' bytes, all zero.
        Dim inputReportBuffer() As Byte = Nothing
        ' This is passed ByRef as InputReportRead's success flag. With BeginInvoke, ByRef results
        ' come back through EndInvoke, not through this local.
        Dim success As Boolean


        Try
            ' Is a device detected and is an input report expected?
            If myDeviceDetected And ReportInCounter > 0 Then
                ' yes
                ReportInCounter = ReportInCounter - 1

                success = False
                ' Make Input Report--
                ' ***
                ' Windows Me, 98, and 98 Gold: Input reports are obtained by
                '  reading from InterruptPipe When a handle is passed to a parameter
                '  named hFile. These read operations do not return until a report is received.
                '  Consequently, an input report should be obtained from a separate thread.
                ' ***
                If Capabilities.InputReportByteLength > 0 Then

                    ' Set the size of the input report buffer.                   
                    Array.Resize(inputReportBuffer, Capabilities.InputReportByteLength)

                    ' BeginInvoke runs InputReportRead on a thread-pool thread, so its wait of up
                    ' to 3000 ms does not block the UI. The delegate itself is passed as the async
                    ' state, where GetInputReportData can retrieve it for EndInvoke.
                    Dim asyncDelegate As ReadInputReportDelegate
                    Dim readReady As IAsyncResult

                    ' Create an instance of the delegate.
                    asyncDelegate = New ReadInputReportDelegate(AddressOf Me.InputReportRead)

                    ' Start the read on another thread; GetInputReportData is called when it completes.
                    readReady = asyncDelegate.BeginInvoke(hidHandle, readHandle, writeHandle, myDeviceDetected, inputReportBuffer, success, AddressOf Me.GetInputReportData, asyncDelegate)

                End If


            End If
        Catch ex As Exception
            ' On any failure the shared hidHandle is closed and myDeviceDetected is cleared, so
            ' later calls skip I/O until the device is detected again. The exception is shown only
            ' when DEBUG_EN is set.
            If DEBUG_EN Then
                DisplayException("Hid", ex)
            End If
            hidHandle.Close()
            myDeviceDetected = False
        End Try

    End Sub
    '''<summary>
    '''  This sends an output report then requests an input report.  The device 
    ''' can tell which report the report is in answer to by using a number in 
    '''  the first byte of the report.  Checking is done to only send an input 
    '''  report request when the device is ready.  Both inputs and outputs are 
    '''  done in callback methods so they can be done in a Thread avoiding 
    '''  delays on the User Interface.
    '''</summary>
    Private Sub ExchangeOutputReports(ByVal val_command() As Byte, ByVal val_counter As Byte)

        Dim DebugString As String
        Dim Index As Integer

        ' The buffer is created at the full OutputReportByteLength, so every report written has
        ' the length the device declares, with unused bytes left zero.
        Dim outputReportBuffer() As Byte = Nothing

        Dim success As Boolean
        ' Both readHandle and writeHandle must be valid. If either is invalid, nothing is written
        ' and only a message is put in TextBox_Debug.
        Try
            ' --- Neu ca 2 hanh long dc viet xuaong mach ---
            If Not readHandle.IsInvalid And Not writeHandle.IsInvalid Then
                ' the device has both read and write handles
                ' Make Output Report --
                ' ***
                ' API function: WriteFile --sends an output report to the device.
                '
                ' Windows 2000/XP, UBS interface: reports are sent to the device
                ' through a control pipe using Function HidD_SetOutputReport.
                '
                ' Windows 98/98 Gold/Me:
                ' Reports are sent to the device through an interrupt pipe or
                ' a control pipe by Function WriteFile WHEN a handle is
                ' passed to WriteFile in hFile.
                ' ***

                If (Capabilities.OutputReportByteLength > 0) Then

                    ' Set the size of the Output report buffer and fill it with data.
                    Array.Resize(outputReportBuffer, Capabilities.OutputReportByteLength)

                    ' The first byte is the report ID.
                    outputReportBuffer(0) = 0

                    ' Byte 0 is the report ID, and the command starts at byte 1. With val_counter
                    ' = 3, val_command(0..2) land in bytes 1..3. val_counter may not exceed
                    ' OutputReportByteLength - 1 or val_command's length, or
                    ' IndexOutOfRangeException reaches the Catch. The copy is skipped for buffers
                    ' of two bytes or fewer.
                    If UBound(outputReportBuffer, 1) > 1 Then
                        For Index = 1 To val_counter
                            outputReportBuffer(Index) = val_command(Index - 1)
                        Next
                    End If

                    ' The write is synchronous on writeHandle. When WriteFile fails,
                    ' myOutputReportWrite closes writeHandle itself before returning False.
                    success = myOutputReportWrite(outputReportBuffer, writeHandle)

                    ' Display the number of bytes sent As a check that the write was successful.

                    If (success) Then
                        ' - ok --
                        For Index = 1 To UBound(outputReportBuffer, 1)
                            ' Each byte after the report ID is formatted as two hex digits plus a
                            ' space, so 10 becomes "0A ".
                            DebugString = String.Format("{0:X2} ", outputReportBuffer(Index))
                        Next
                    End If
                    ' -- end --

                Else
                    ' For the HIDs that have no report
                    TextBox_Debug.Text = "The HID doesn't have an Output report."
                End If

            Else
                ' the device is a system mouse or Keyboard.
                TextBox_Debug.Text = "Invalid handle. The device is probably a system mouse or keyboard." & vbCrLf & "No attempt to write an Output report or read an Input report was made."
            End If

        Catch ex As Exception
            ' Recovery matches UsbInputRead: the device is marked undetected and hidHandle is
            ' closed, so no further exchange is attempted until detection runs again.
            If DEBUG_EN Then
                DisplayException("Hid", ex)
            End If
            hidHandle.Close()
            myDeviceDetected = False
        End Try

    End Sub
    '''<summary>
    '''  Write an output report to the device.
    '''</summary>
    Friend Function myOutputReportWrite(ByVal outputReportBuffer() As Byte, ByVal writeHandle As Microsoft.Win32.SafeHandles.SafeFileHandle) As Boolean
        Dim bytesWritten As Integer
        bytesWritten = 0

        ' WriteFile fills bytesWritten, but the function reports only WriteFile's Boolean result.
        Try
            ' ***
            ' API function: WriteFile
            '
            ' Purpose: Writes an output report to the device.
            '
            ' Accepts:
            ' DeviceHandle -- The handle to write to.
            ' outputReportBuffer() As Byte -- the received report
            ' OutputReportLength -- the OutputReportLength From the HIDP_CAPS structure.
            ' BytesWritten -- the number of bytes actually written
            ' 0 -- synchronous operation (1 = asynchronous)
            '            
            ' Returns: success or failure
            '
            ' Notes:
            '   For USB devices,Windows 2000/XP uses the control pipe to send output reports
            '   unless the HID has an interrupt OUT pipe.  Windows 98/Me use the Interrupt OUT pipe.
            '
            ' For USB devices, reports are sent 1 per transfer.
            ' ***

            Dim Myoutput As Boolean = ImportDllFile.WriteFile(writeHandle, outputReportBuffer, outputReportBuffer.Length, bytesWritten, IntPtr.Zero)

            ' if the write failed and the device handle is valid, close the handle

            If (Not (Myoutput) AndAlso Not writeHandle.IsInvalid) Then
                ' After a failed write the handle is closed. Passing the same closed
                ' SafeFileHandle to WriteFile later raises ObjectDisposedException, which ends in
                ' the Catch below.
                writeHandle.Close()
            End If

            Return Myoutput

        Catch ex As Exception
            ' This path closes hidHandle, clears myDeviceDetected, disables the control groups
            ' through MyMarshalToForm and shows a message box. It returns no value, so the caller
            ' receives False.
            hidHandle.Close()
            myDeviceDetected = False
            MyMarshalToForm("GroupBox_Disable", "")
            MsgBox("Connect Error !", vbCritical + vbOKOnly, "ERROR")
        End Try
    End Function
    '''<summary>
    ''' There was a timeout error.  Reset the I/O and close the handles.
    ''' </summary>
    Friend Sub CancelTransfer(ByVal hidHandle As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal readHandle As Microsoft.Win32.SafeHandles.SafeFileHandle, _
    ByVal writeHandle As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal eventObject As IntPtr)
        ' ***
        ' API function:  CancelIo
        '
        ' Purpose:  Cancels pending input and output (I/O) operations that
        '           were issued by the calling thread for the specified file
        '           So terminates an unsuccessful read operation.
        '
        ' Accepts:
        ' A device handle.
        '
        ' Returns:  True on success, False on failure
        ' ***

        ImportDllFile.CancelIo(readHandle)

        ' ***
        ' If all pending operations issued by the calling thread are canceled, or if
        ' CancelIo Function fails, close the 3 open handles.
        ' ***

        If Not hidHandle.IsInvalid Then
            ' hidHandle, readHandle and writeHandle here are the parameters, which shadow the form
            ' fields of the same names. They are closed whatever CancelIo returned, so the device
            ' must be opened again before another transfer.
            hidHandle.Close()
        End If
        If Not readHandle.IsInvalid Then
            readHandle.Close()
        End If
        If Not writeHandle.IsInvalid Then
            writeHandle.Close()
        End If
    End Sub

    ''' <summary>
    ''' This runs on a thread-pool thread started by UsbInputRead. It issues one overlapped ReadFile
    ''' into unmanaged memory and waits up to 3000 ms for completion. On success it copies the bytes
    ''' into inputReportBuffer. The outcome returns through the ByRef success and myDeviceDetected
    ''' parameters, which reach the caller via EndInvoke.
    ''' </summary>
    Friend Sub InputReportRead(ByVal hidHandle As SafeFileHandle, ByVal readHandle As SafeFileHandle, _
    ByVal writeHandle As SafeFileHandle, ByRef myDeviceDetected As Boolean, _
    ByRef inputReportBuffer() As Byte, ByRef success As Boolean)


        ' A new event is created on each call and handed to the OVERLAPPED, so the pending read
        ' signals it when it completes. It is closed when the call ends.
        Dim eventObject As IntPtr
        Dim noBytesRead As Integer
        Dim ovlapStruct As System.Threading.NativeOverlapped
        Dim overlapped As IntPtr
        ' The read targets unmanaged memory so the driver can keep writing after ReadFile returns
        ' pending, without the garbage collector moving the buffer.
        Dim pinBuffer As IntPtr
        Dim result As Integer


        Try

            ' Set the members of the overlapped structure.

            ovlapStruct = Nothing

            ' ***
            ' If the eventObject member of the OVERLAPPED structure is Not set To NULL, Then
            ' the event Is set to a signaled State when the read request Is completed.
            ' This allows the use of the WaitForSingleObject Function to determine when a read has completed.
            ' Create an event.
            ' ***

            eventObject = ImportDllFile.CreateEvent(IntPtr.Zero, 0, 0, "")
            ovlapStruct.OffsetLow = 0
            ovlapStruct.OffsetHigh = 0
            ' EventHandle makes the wait below possible, because the system signals this event
            ' when the overlapped read finishes.
            ovlapStruct.EventHandle = eventObject

            ' ***
            ' Allocate memory for the inBuffer and the overlapped structure.
            ' inBuffer receives data read from the device.
            ' Overlapped receives a NativeOverlapped structure for input/output (I/O)
            ' overlapped (or asynchronous) operations.
            ' ***

            pinBuffer = Marshal.AllocHGlobal(inputReportBuffer.Length)
            ' The OVERLAPPED must stay at one address for the whole pending read, so it is copied
            ' to unmanaged memory. The False argument means StructureToPtr frees no earlier
            ' contents first.
            overlapped = Marshal.AllocHGlobal(Marshal.SizeOf(ovlapStruct))
            Marshal.StructureToPtr(ovlapStruct, overlapped, False)

            ' ***
            ' API Function: ReadFile
            ' when readHandle receives a handle to a file,Function ReadFile reads data from the file;
            ' otherwise Function reads data based on the file type.
            '
            ' Accepts:
            '  A handle to a file.
            '  A pointer to a buffer that receives the data read from the file.
            '  A pointer to the variable That receives the number of characters actually read.
            '  A pointer to an OVERLAPPED structure required for asynchronous reads.
            '
            ' Returns:
            '  True on success, False on failure.
            ' ***

            success = ImportDllFile.ReadFile(readHandle, pinBuffer, inputReportBuffer.Length, noBytesRead, overlapped)

            ' ***
            ' Failure may indicate that the read is pending.
            ' Wait for the data up to the specified timeout period.
            ' ***

            If success <> True Then
                ' A False from ReadFile is treated as a pending read, with a wait of at most 3000
                ' ms. A report arriving after 400 ms gives WAIT_OBJECT_0 and success. No report
                ' within 3 s gives WAIT_TIMEOUT, which cancels the read, closes all three handles
                ' and clears myDeviceDetected.
                result = ImportDllFile.WaitForSingleObject(eventObject, 3000)
                Select Case result
                    Case WAIT_OBJECT_0
                        ' With False as its last argument, GetOverlappedResult does not wait. It
                        ' only fills noBytesRead with the completed count, which limits the copy
                        ' below.
                        success = True
                        ' ***
                        ' API function: GetOverlappedResult
                        '
                        ' Purpose: Checks the result of an overlapped operation.
                        ' Accepts:
                        ' A device handle
                        ' A pointer to the overlapped structure
                        ' A pointer to the variable that receives the number of bytes read.
                        ' False to indicate that no write operations are in progress.
                        '
                        ' Returns:
                        '  True on success, False on failure.
                        ' ***

                        ImportDllFile.GetOverlappedResult(readHandle, overlapped, noBytesRead, False)

                    Case WAIT_TIMEOUT
                        CancelTransfer(hidHandle, readHandle, writeHandle, eventObject)
                        success = False
                        myDeviceDetected = False

                    Case Else
                        ' Any other wait result, such as WAIT_FAILED, is handled exactly like a
                        ' timeout.
                        CancelTransfer(hidHandle, readHandle, writeHandle, eventObject)
                        success = False
                        myDeviceDetected = False

                End Select
            End If

            ' Copy the data read, then free the memory allocated previously by AllocHGlobal. 
            If (success) Then
                ' Only noBytesRead bytes are copied. Bytes past a short report keep their earlier
                ' values, which are zero for a buffer freshly sized by UsbInputRead. When ReadFile
                ' completes at once, ReadFile itself set noBytesRead.
                Marshal.Copy(pinBuffer, inputReportBuffer, 0, noBytesRead)
            End If

        Catch ex As Exception
            If DEBUG_EN Then
                DisplayException("Hid", ex)
            End If
            ' myDeviceDetected here is the ByRef parameter, so the cleared flag reaches the form
            ' only when the caller collects the results with EndInvoke.
            hidHandle.Close()
            myDeviceDetected = False
        Finally
            ' Both blocks are freed only after the read has completed, timed out, been
            ' cancelled or failed, because the driver writes to them while the read is pending.
            ' The event is closed with them.
            If Not overlapped = IntPtr.Zero Then
                Marshal.FreeHGlobal(overlapped)
            End If

            If Not pinBuffer = IntPtr.Zero Then
                Marshal.FreeHGlobal(pinBuffer)
            End If
            ImportDllFile.CloseHandle(eventObject)
        End Try
    End Sub


#End Region

#Region "Access Form Control"
    '''<summary>
    '''  Called from MyMarshalToForm to update the Form1 controls.
    '''</summary>
    Private Sub AccessForm(ByVal action As String, ByVal formText As String)
        ' Member of the Formcontrol for display the output frame
        Select Case action

            ' display and update the RX Text--
            Case "Display_RX_Data"
                ' This routine runs on the UI thread through MyMarshalToForm. New text is put in
                ' front, so the newest entry is always the first line of the box.
                TextBox_Debug.Text = formText & vbCrLf & TextBox_Debug.Text

                ' display and update the Command Text--
            Case "Display_RX_Command"
                TextBox1.Text = formText & vbCrLf & TextBox1.Text
            Case "Display_BOARD"
                Label_board.Text = "BOADR: " & formText
            Case "Display_DSP"
                Label_dsp.Text = "DSP: " & formText
            Case "Display_CKS"
                Label_cksum.Text = "CKS: " & formText
                ' Besides updating its label, each of these three cases stores formText in a form
                ' field (checksum, configdata, eepsum). Those fields always hold the last text
                ' shown.
                checksum = formText
            Case "Display_FUSE"
                Labe_fuse.Text = "FUSE: " & formText
                configdata = formText
            Case "Display_EEPSUM"
                Label_eepsum.Text = "EEP: " & formText
                eepsum = formText
            Case "Display_LINK"
                Label_link.Text = "LINK: " & formText
            Case "Display_Mute_icon"
                ' This case reads the form's mute_status field and ignores formText, so the sender
                ' must set mute_status before sending this action.
                Chang_Mute_Icon(mute_status)
                ' Show the Gain Bars
            Case "Display_Gain_Bar"
                ' The flag is set first, so it is already True when Show_Eq_Page_TrackBar runs.
                Reload_EQ_Data = True
                Show_Eq_Page_TrackBar()
            Case "Display_All_Frame"              ' ---- Display all frames and sub sections ---
                All_Frame_Display()

            Case "Set_Volume_L"
                ' Val parses the leading number of formText, and text without one gives 0. A value
                ' outside the trackbar's Minimum to Maximum raises ArgumentOutOfRangeException on
                ' the UI thread. Invoke then rethrows it to the sender.
                TrackBar_VolumeL.Value = Val(formText)
            Case "Set_Volume_R"
                TrackBar_VolumeR.Value = Val(formText)
            Case "Set_Mute"
                Chang_Mute_Icon(Val(formText))
            Case "Set_Subsonic_Sw"
                Chang_Subsonic_Icon(Val(formText))
            Case "Set_Subsonic_Fq"
                TrackBar_Subsonic.Value = Val(formText)
                ' The label shows the slider position plus 15, so position 5 displays 20.
                LAB_Subsonic_Freq.Text = Val(formText) + 15
            Case "Set_Filter_Sw"
                Chang_Filter_Icon(Val(formText))
            Case "Set_Filter_Fq"
                TrackBar_Crossover.Value = Val(formText)
                Display_Filter_Frequency_Lable(Val(formText))
            Case "Set_Filter_Sp"
                ' The scroll bar is inverted, so value v sits at position 4 - v. The label is
                ' v*6+6, and Str adds a leading space. v = 0 gives position 4 and "- 6". v = 3
                ' gives position 1 and "- 24".
                VScrollBar_Slpoe.Value = 4 - Val(formText)
                LAB_Crossover_Slope.Text = "-" & Str(Val(formText) * 6 + 6)
            Case "Set_Phase_Degree"
                ' The same inversion uses 7 here. v = 2 puts the bar at 5 and the label at 2 * 45
                ' = 90.
                VScrollBar_Phase.Value = 7 - Val(formText)
                LAB_Phase_Value.Text = Val(formText) * 45
            Case "Set_Trigger_Status"
                ' Any nonzero value, including a negative one, checks the box.
                If Val(formText) = 0 Then
                    CheckBox_Trigger.Checked = False
                Else
                    CheckBox_Trigger.Checked = True
                End If
            Case "Set_EQ_Mode"
                Frame_EqMode_Display()

            Case "Set_User_Gain"
                ' formText is the band index 0 to 29, with bands below 15 on page 0 and from 15
                ' on page 1. When the band lies on the page not shown, the page is switched and
                ' the whole page is redrawn instead of one slider.
                If Val(formText) < 15 And eq_page = 1 Then
                    eq_page = 0
                    Button_EQ_Page.BackgroundImage = My.Resources.sig_right
                    Show_Eq_Page_Freq()
                    Show_Eq_Page_TrackBar()
                ElseIf Val(formText) >= 15 And eq_page = 0 Then

                    eq_page = 1
                    Button_EQ_Page.BackgroundImage = My.Resources.sig_left
                    Show_Eq_Page_Freq()
                    Show_Eq_Page_TrackBar()

                Else

                    ' Bands map to sliders by index modulo 15, so band 3 and band 18 both drive
                    ' TrackBar_g4. Each reads Eq_Gain at its own index, and Eq_Text turns the
                    ' slider value into the label.
                    Select Case Val(formText)
                        Case 0
                            TrackBar_g1.Value = Eq_Gain(0)
                            Label_g1.Text = Eq_Text(TrackBar_g1.Value)
                        Case 1
                            TrackBar_g2.Value = Eq_Gain(1)
                            Label_g2.Text = Eq_Text(TrackBar_g2.Value)
                        Case 2
                            TrackBar_g3.Value = Eq_Gain(2)
                            Label_g3.Text = Eq_Text(TrackBar_g3.Value)
                        Case 3
                            TrackBar_g4.Value = Eq_Gain(3)
                            Label_g4.Text = Eq_Text(TrackBar_g4.Value)
                        Case 4
                            TrackBar_g5.Value = Eq_Gain(4)
                            Label_g5.Text = Eq_Text(TrackBar_g5.Value)

                        Case 5
                            TrackBar_g6.Value = Eq_Gain(5)
                            Label_g6.Text = Eq_Text(TrackBar_g6.Value)
                        Case 6
                            TrackBar_g7.Value = Eq_Gain(6)
                            Label_g7.Text = Eq_Text(TrackBar_g7.Value)
                        Case 7
                            TrackBar_g8.Value = Eq_Gain(7)
                            Label_g8.Text = Eq_Text(TrackBar_g8.Value)
                        Case 8
                            TrackBar_g9.Value = Eq_Gain(8)
                            Label_g9.Text = Eq_Text(TrackBar_g9.Value)
                        Case 9
                            TrackBar_g10.Value = Eq_Gain(9)
                            Label_g10.Text = Eq_Text(TrackBar_g10.Value)

                        Case 10
                            TrackBar_g11.Value = Eq_Gain(10)
                            Label_g11.Text = Eq_Text(TrackBar_g11.Value)
                        Case 11
                            TrackBar_g12.Value = Eq_Gain(11)
                            Label_g12.Text = Eq_Text(TrackBar_g12.Value)
                        Case 12
                            TrackBar_g13.Value = Eq_Gain(12)
                            Label_g13.Text = Eq_Text(TrackBar_g13.Value)
                        Case 13
                            TrackBar_g14.Value = Eq_Gain(13)
                            Label_g14.Text = Eq_Text(TrackBar_g14.Value)
                        Case 14
                            TrackBar_g15.Value = Eq_Gain(14)
                            Label_g15.Text = Eq_Text(TrackBar_g15.Value)


                        Case 15
                            ' Band 15 reaches here only when page 1 is already showing.
                            If eq_page = 1 Then
                                TrackBar_g1.Value = Eq_Gain(15)
                                Label_g1.Text = Eq_Text(TrackBar_g1.Value)
                            End If
                        Case 16
                            TrackBar_g2.Value = Eq_Gain(16)
                            Label_g2.Text = Eq_Text(TrackBar_g2.Value)
                        Case 17
                            TrackBar_g3.Value = Eq_Gain(17)
                            Label_g3.Text = Eq_Text(TrackBar_g3.Value)
                        Case 18
                            TrackBar_g4.Value = Eq_Gain(18)
                            Label_g4.Text = Eq_Text(TrackBar_g4.Value)
                        Case 19
                            TrackBar_g5.Value = Eq_Gain(19)
                            Label_g5.Text = Eq_Text(TrackBar_g5.Value)

                        Case 20
                            TrackBar_g6.Value = Eq_Gain(20)
                            Label_g6.Text = Eq_Text(TrackBar_g6.Value)
                        Case 21
                            TrackBar_g7.Value = Eq_Gain(21)
                            Label_g7.Text = Eq_Text(TrackBar_g7.Value)
                        Case 22
                            TrackBar_g8.Value = Eq_Gain(22)
                            Label_g8.Text = Eq_Text(TrackBar_g8.Value)
                        Case 23
                            TrackBar_g9.Value = Eq_Gain(23)
                            Label_g9.Text = Eq_Text(TrackBar_g9.Value)
                        Case 24
                            TrackBar_g10.Value = Eq_Gain(24)
                            Label_g10.Text = Eq_Text(TrackBar_g10.Value)

                        Case 25
                            TrackBar_g11.Value = Eq_Gain(25)
                            Label_g11.Text = Eq_Text(TrackBar_g11.Value)
                        Case 26
                            TrackBar_g12.Value = Eq_Gain(26)
                            Label_g12.Text = Eq_Text(TrackBar_g12.Value)
                        Case 27
                            TrackBar_g13.Value = Eq_Gain(27)
                            Label_g13.Text = Eq_Text(TrackBar_g13.Value)
                        Case 28
                            TrackBar_g14.Value = Eq_Gain(28)
                            Label_g14.Text = Eq_Text(TrackBar_g14.Value)
                        Case 29
                            TrackBar_g15.Value = Eq_Gain(29)
                            Label_g15.Text = Eq_Text(TrackBar_g15.Value)
                    End Select
                End If

            Case "Display_ProgressBar"
                ' The bar is shown starting at 1. Each Set_ProgressBar_Value adds 1, so the sender
                ' must send at most Maximum - 1 steps. Otherwise the assignment raises
                ' ArgumentOutOfRangeException.
                ToolStripProgressBar.Value = 1
                ToolStripProgressBar.Visible = True
            Case "Set_ProgressBar_Value"
                ToolStripProgressBar.Value += 1
            Case "Close_ProgressBar"
                ' The bar jumps to Maximum before it is hidden, so it always appears complete
                ' whatever step count was reached.
                ToolStripProgressBar.Value = ToolStripProgressBar.Maximum
                Sleep(100)
                ToolStripProgressBar.Visible = False

            Case "Save_All_Data"
                Save_Data_To_File()
            Case "GroupBox_Disable"
                GroupBox_Enable(False)
        End Select

    End Sub
    '''<summary>
    '''  This routine calls a routine in Form1 to set controls on Form1.
    '''</summary>
    Private Sub MyMarshalToForm(ByVal action As String, ByVal textToDisplay As String)
        ' This is a two-element array, indexes 0 and 1, matching AccessForm's action and formText
        ' parameters in order.
        Dim args() As Object = New Object(1) {}
        args(0) = action
        args(1) = textToDisplay

        ' use invoke to avoid a cross threading error.
        Dim d As New MarshalToForm(AddressOf AccessForm)
        ' Invoke is synchronous. A worker thread waits until AccessForm finishes on the UI thread,
        ' and any exception thrown there is rethrown to it. Called from the UI thread, it runs
        ' AccessForm directly.
        Invoke(d, args)

    End Sub


    ''' <summary>
    ''' The result is padded to two hex digits: 10 gives "0A" and 171 gives "AB". A Byte never
    ''' exceeds FF, so the result is always two characters.
    ''' </summary>
    Private Function HexPrecision(ByVal hexval As Byte) As String
        If hexval < 16 Then
            Return "0" & Hex(hexval)
        Else
            Return Hex(hexval)

        End If
    End Function

#End Region
    
End Class
