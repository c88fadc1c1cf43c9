Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the read callback, which runs off the UI thread, hand a named action and its text to
    ''' MyMarshalToForm for execution on the form.
    ''' </summary>
    Private Delegate Sub MarshalToForm(ByVal action As String, ByVal textToAdd As String)
    ''' <summary>
    ''' Signature of the read started asynchronously. Its ByRef buffer, success flag and detection
    ''' flag come back through EndInvoke.
    ''' </summary>
    Private Delegate Sub ReadInputReportDelegate(ByVal hidHandle As SafeFileHandle, ByVal readHandle As SafeFileHandle, ByVal writeHandle As SafeFileHandle, ByRef myDeviceDetected As Boolean, ByRef readBuffer As Byte(), ByRef success As Boolean)


    ''' <summary>
    ''' Completion callback for an asynchronous input report read. It expects ar.AsyncState to hold
    ''' the ReadInputReportDelegate that started the read and collects the buffer through EndInvoke.
    ''' It then routes the buffer first to any paged transfer in progress, otherwise by lead byte
    ''' (offset 1) and command byte (offset 2). Byte 0 is the report ID, so received fields sit one
    ''' byte past the TX offsets. Delegate callbacks run on a thread pool thread, hence the
    ''' marshalling for UI work.
    ''' </summary>
    Private Sub GetInputReportData(ByVal ar As IAsyncResult)
        Dim theDelegate As ReadInputReportDelegate
        Dim readBuffer As Byte() = Nothing
        Dim success As Boolean
        Dim i As Integer

        theDelegate = CType(ar.AsyncState, ReadInputReportDelegate)

        ' Any exception here, from EndInvoke or from an index outside an array in a malformed
        ' report, lands in the Catch, which drops the device.
        Try
            theDelegate.EndInvoke(myDeviceDetected, readBuffer, success, ar)

            'The async operation is complete.

            If ar.IsCompleted And success Then

                'Test the Input report ID;
                If DEBUG_EN = True Then
                    ' The first echo covers device-initiated reports and pages of a
                    ' device-initiated EQ transfer. The second covers every report except those
                    ' with the connection-check command, so periodic link checks do not flood it.
                    If readBuffer(M_Command.OFFSET_COMMAND) = M_Command.COM_LEAD_CHAR_DEV Or ReportOutEqGainNextPage Then
                        MyMarshalToForm("Display_RX_Command", "RX: " & Hex(readBuffer(M_Command.OFFSET_COMMAND)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA2)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 1)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 2)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 3)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 4)))
                    End If
                    If readBuffer(2) <> M_Command.COM_CONNECT_CHECK Then
                        MyMarshalToForm("Display_RX_Data", "RX: " & Hex(readBuffer(M_Command.OFFSET_COMMAND)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA2)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 1)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 2)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 3)) & " " & Hex(readBuffer(M_Command.OFFSET_DATA3 + 4)))
                    End If
                End If

                Dim stemp As String
                ' Udata continuation. The destination is 14 - ReportIndex, so bytes follow the
                ' five taken from the first report. Example: a length byte of 14 leaves
                ' ReportIndex 9. The next page fills Udata(5) to Udata(12) and leaves 1, and the
                ' one after writes Udata(13) and ends the transfer.
                If ReportInUdataNextPage = True Then

                    If ReportIndex > 8 Then
                        For i = 1 To 8
                            Udata(14 - ReportIndex) = readBuffer(i)
                            ReportIndex = ReportIndex - 1
                        Next
                    Else
                        ' The loop bound is evaluated once on entry, so decrementing ReportIndex
                        ' inside does not shorten the loop. Buffer bytes past the remaining count
                        ' are ignored.
                        For i = 1 To ReportIndex
                            Udata(14 - ReportIndex) = readBuffer(i)
                            ReportIndex = ReportIndex - 1
                        Next

                        ReportInUdataNextPage = False

                    End If
                ElseIf ReportInEqGainNextPage = True Or ReportOutEqGainNextPage = True Then

                    ' EQ continuation, with the destination at 31 - ReportIndex. Example: a count
                    ' of 31 leaves 27. Pages fill 4-11, 12-19 and 20-27, and a final page of three
                    ' fills 28-30. Then the backup is taken and both EQ flags clear.
                    If ReportIndex > 8 Then
                        For i = 1 To 8
                            Eq_Gain(31 - ReportIndex) = readBuffer(i)
                            ReportIndex = ReportIndex - 1
                        Next
                    Else
                        For i = 1 To ReportIndex
                            Eq_Gain(31 - ReportIndex) = readBuffer(i)
                            ReportIndex = ReportIndex - 1
                        Next

                        For i = 0 To 30
                            Eq_Gain_Backup(i) = Eq_Gain(i)
                        Next

                        ReportInEqGainNextPage = False
                        ReportOutEqGainNextPage = False

                    End If
                ElseIf Save_Data_Bank_N = True Then
                    ' Bank continuation, with the column at 45 - ReportTemp. Pages fill columns
                    ' 0-7, 8-15, 16-23, 24-31 and 32-39, and a last page of five fills 40-44. The
                    ' COM_MEMORY reply itself carries no bank data.
                    If ReportIndex > 8 Then
                        ReportTemp = ReportIndex
                        For i = 1 To 8
                            Load_data_matrix(SaveBank, 45 - ReportTemp) = readBuffer(i)
                            ReportTemp = ReportTemp - 1
                            ' Sent once per stored byte, 45 times per bank.
                            MyMarshalToForm("Set_ProgressBar_Value", "1")
                        Next
                        ' Reduced in one step, unlike the Udata and EQ branches, because the loop
                        ' counts down ReportTemp instead.
                        ReportIndex = ReportIndex - 8
                    Else
                        ReportTemp = ReportIndex
                        For i = 1 To ReportIndex
                            Load_data_matrix(SaveBank, 45 - ReportTemp) = readBuffer(i)
                            ReportTemp = ReportTemp - 1
                            MyMarshalToForm("Set_ProgressBar_Value", "1")
                        Next
                        Save_Data_Bank_N = False
                    End If
                ElseIf readBuffer(1) = M_Command.COM_REPLY_CHAR Then

                    ' Replies to host requests (lead 0x24) are dispatched on the command byte,
                    ' with payload from byte 3.
                    If readBuffer(2) = M_Command.COM_LINK_BOARD Then
                        MyMarshalToForm("Display_BOARD", Str(readBuffer(3)))


                    ElseIf readBuffer(2) = M_Command.COM_CHECK_DSP Then
                        ' Only 1 means ready; any other value is shown as an error.
                        If readBuffer(3) = 1 Then
                            MyMarshalToForm("Display_DSP", "READY.")
                        Else
                            MyMarshalToForm("Display_DSP", "ERROR!")
                        End If
                    ElseIf readBuffer(2) = M_Command.COM_READ_CHECK_SUM Then
                        ' Each checksum byte is zero-padded to two hex digits, so 0x0A and 0x3F
                        ' give "0A3F".
                        If readBuffer(3) < 16 Then
                            stemp = "0" & Hex(readBuffer(3))
                        Else
                            stemp = Hex(readBuffer(3))
                        End If
                        If readBuffer(4) < 16 Then
                            stemp = stemp & "0" & Hex(readBuffer(4))
                        Else
                            stemp = stemp & Hex(readBuffer(4))
                        End If

                        MyMarshalToForm("Display_CKS", stemp)
                    ElseIf readBuffer(2) = M_Command.COM_READ_CHECK_FUSE Then

                        ' The fuse bytes are not padded, so 0x01, 0x20, 0x03 shows as "1203".
                        MyMarshalToForm("Display_FUSE", Hex(readBuffer(3)) & Hex(readBuffer(4)) & Hex(readBuffer(5)))
                    ElseIf readBuffer(2) = M_Command.COM_CONNECT_CHECK Then

                        MyMarshalToForm("Display_LINK", "OK!")
                    ElseIf readBuffer(2) = M_Command.COM_LOAD_DATAS Then

                        ' Starts the paged Udata transfer. Byte 3 is the total length and bytes
                        ' 4-8 hold the first five values, so ReportIndex keeps only what later
                        ' reports must supply.
                        ReportInUdataNextPage = True

                        ReportIndex = readBuffer(3) - 5

                        For i = 0 To 4
                            Udata(i) = readBuffer(4 + i)
                        Next
                    ElseIf readBuffer(2) = M_Command.COM_LOAD_EQS Then

                        ' Starts the paged EQ transfer. The count is at byte 4, one later than for
                        ' COM_LOAD_DATAS, and the first four gains are at bytes 5-8.
                        ReportInEqGainNextPage = True

                        ReportIndex = readBuffer(4) - 4

                        For i = 0 To 3
                            Eq_Gain(i) = readBuffer(5 + i)
                        Next

                    ElseIf readBuffer(2) = M_Command.COM_VOLUME_DSP_MUTE Then

                        ' The reply form only refreshes the icon; the device-initiated mute report
                        ' sets the mute control instead.
                        mute_status = readBuffer(3)
                        MyMarshalToForm("Display_Mute_icon", "")
                    ElseIf readBuffer(2) = M_Command.COM_TRIGGER Then

                        trg_status = readBuffer(4)
                        MyMarshalToForm("Set_Trigger_Status", Udata(9))

                    ElseIf readBuffer(2) = M_Command.COM_MEMORY Then


                        ' Sub-code 4 announces 45 bank bytes in the following reports, and the
                        ' progress bar is opened only for bank 0, so a multi-bank read opens it
                        ' once. Sub-code 5 ends the sequence by saving and closing the bar.
                        If readBuffer(3) = M_Command.READ_MEM_BANK Then
                            Save_Data_Bank_N = True
                            SaveBank = readBuffer(4)
                            ReportIndex = 45
                            If SaveBank = 0 Then
                                MyMarshalToForm("Display_ProgressBar", "")
                            End If
                        ElseIf readBuffer(3) = M_Command.SAVE_READY Then
                            MyMarshalToForm("Save_All_Data", "")
                            MyMarshalToForm("Close_ProgressBar", "")
                        End If


                    ElseIf readBuffer(2) = M_Command.COM_EQ_MODE Then

                        MyMarshalToForm("Display_Gain_Bar", "")
                    ElseIf readBuffer(2) = M_Command.COM_EQ_INDEX Then

                        ' Same change test and cache as the device-initiated branch, so a repeat
                        ' from either source causes no redraw.
                        If (freq_head <> readBuffer(3)) Or (freq_tail <> readBuffer(4)) Then
                            freq_head = readBuffer(3)
                            freq_tail = readBuffer(4)

                            MyMarshalToForm("Display_Gain_Bar", "")
                        End If

                    ElseIf readBuffer(2) = M_Command.COM_SN_NUMBER Then
                        ' Byte 4 is the chunk number. Chunk 0 clears earlier text so a repeated
                        ' read does not append to the old serial. Chr turns each of bytes 5-8 into
                        ' one character.
                        If readBuffer(3) = M_Command.SN_READ Then
                            If readBuffer(4) = 0 Then
                                Sn_Number = ""
                            End If
                            Sn_Number = Sn_Number & Chr(readBuffer(5)) & Chr(readBuffer(6)) & Chr(readBuffer(7)) & Chr(readBuffer(8))

                        ElseIf readBuffer(3) = M_Command.SN_READ_END Then
                            MyMarshalToForm("Display_Sn_Number", Sn_Number)
                        End If
                    End If
                ElseIf readBuffer(1) = M_Command.COM_LEAD_CHAR_DEV Then
                    ' Device-initiated reports (lead 0x26) push live state changes. Each value is
                    ' stored in its Udata slot before the matching control is updated.
                    If readBuffer(2) = M_Command.COM_LOAD_DATAS Then
                        MyMarshalToForm("Display_All_Frame", "")
                    ElseIf readBuffer(2) = M_Command.COM_VOLUME_IC_CH Then

                        Udata(0) = readBuffer(3)

                        ' A Byte is passed where text is expected, so it reaches the action as a
                        ' decimal string.
                        MyMarshalToForm("Set_Volume_L", Udata(0))

                        Udata(1) = readBuffer(4)

                        MyMarshalToForm("Set_Volume_R", Udata(1))

                    ElseIf readBuffer(2) = M_Command.COM_VOLUME_DSP_MUTE Then

                        mute_status = readBuffer(3)
                        MyMarshalToForm("Set_Mute", mute_status)


                    ElseIf readBuffer(2) = M_Command.COM_SUNSONIC_FILTER Then

                        Udata(2) = readBuffer(3)

                        MyMarshalToForm("Set_Subsonic_Sw", Udata(2))

                        Udata(3) = readBuffer(4)

                        MyMarshalToForm("Set_Subsonic_Fq", Udata(3))

                    ElseIf readBuffer(2) = M_Command.COM_CROSSOVER_FILTER Then
                        ' Switch, frequency and slope arrive together at bytes 3-5 of one report.
                        Udata(4) = readBuffer(3)

                        MyMarshalToForm("Set_Filter_Sw", Udata(4))

                        Udata(5) = readBuffer(4)

                        MyMarshalToForm("Set_Filter_Fq", Udata(5))

                        Udata(6) = readBuffer(5)

                        MyMarshalToForm("Set_Filter_Sp", Udata(6))

                    ElseIf readBuffer(2) = M_Command.COM_PHASE_EDGE Then
                        Udata(7) = readBuffer(3)

                        MyMarshalToForm("Set_Phase_Degree", Udata(7))

                    ElseIf readBuffer(2) = M_Command.COM_TRIGGER Then
                        ' Byte 3 goes to Udata(9) for display and byte 4 to trg_status.
                        Udata(9) = readBuffer(3)

                        trg_status = readBuffer(4)

                        MyMarshalToForm("Set_Trigger_Status", Udata(9))


                    ElseIf readBuffer(2) = M_Command.COM_EQ_MODE Then
                        ' The new mode is kept only in Udata(8); the action receives empty text.
                        Udata(8) = readBuffer(3)
                        MyMarshalToForm("Set_EQ_Mode", "")

                    ElseIf readBuffer(2) = M_Command.COM_EQ_INDEX Then

                        If (freq_head <> readBuffer(3)) Or (freq_tail <> readBuffer(4)) Then
                            freq_head = readBuffer(3)
                            freq_tail = readBuffer(4)
                            MyMarshalToForm("Display_Gain_Bar", "")
                        End If
                    ElseIf readBuffer(2) = M_Command.COM_LOAD_EQS Then

                        ' Same layout as the reply-form EQ load, but it sets the Out flag, which
                        ' also makes the debug echo show each continuation page.
                        ReportOutEqGainNextPage = True

                        ReportIndex = readBuffer(4) - 4

                        For i = 0 To 3
                            Eq_Gain(i) = readBuffer(5 + i)
                        Next


                    ElseIf readBuffer(2) = M_Command.COM_EQ_GAIN Then

                        ' Byte 3 is the gain index and byte 4 the value. An index outside Eq_Gain
                        ' throws and falls to the Catch.
                        Eq_Gain(readBuffer(3)) = readBuffer(4)

                        MyMarshalToForm("Set_User_Gain", readBuffer(3))

                    End If
                End If

            Else

                ' Paging state is left unchanged here, so a transfer in progress still expects its
                ' next page from the following report.
                Invoke(New Action(Sub() TextBox_Debug.Text = "The attempt to read an Input report has failed."))

            End If 'end the IsCompleted, IsSuccess block

        Catch ex As Exception
            ' Any failure treats the device as gone: controls disabled, handle closed, detection
            ' flag cleared.
            MyMarshalToForm("GroupBox_Disable", "")
            hidHandle.Close()
            myDeviceDetected = False
        End Try

    End Sub

    ''' <summary>
    ''' The phase, subsonic, slope and crossover controls all route to Function_Key_Trigger, so
    ''' every adjustment takes the same path.
    ''' </summary>
    Private Sub VScrollBar_Phase_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar_Phase.Scroll
        Function_Key_Trigger()
    End Sub

    Private Sub TrackBar_Subsonic_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Subsonic.Scroll
        Function_Key_Trigger()
    End Sub

    Private Sub VScrollBar_Slpoe_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar_Slpoe.Scroll
        Function_Key_Trigger()
    End Sub

    Private Sub TrackBar_Crossover_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Crossover.Scroll
        Function_Key_Trigger()
    End Sub

End Class

''' <summary>
''' P/Invoke declarations for SetupAPI enumeration, HID class calls, file I/O and device-change
''' notification. SetLastError lets callers read Marshal.GetLastWin32Error after a failure.
''' </summary>
Friend Class ImportDllFile

#Region "----< Setupapi.dll >----"
    ''' <summary>
    ''' Returns a device information set that must be released with SetupDiDestroyDeviceInfoList.
    ''' </summary>
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function SetupDiGetClassDevs(ByRef ClassGuid As Guid, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr
    End Function
    ''' <summary>
    ''' Called with increasing MemberIndex until it returns False, to walk every interface of the
    ''' class GUID.
    ''' </summary>
    <DllImport("setupapi.dll", SetLastError:=True)> _
    Public Shared Function SetupDiEnumDeviceInterfaces(ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Integer, ByRef DeviceInterfaceData As M_Hid.SP_DEVICE_INTERFACE_DATA) As Boolean
    End Function
    ''' <summary>
    ''' Usually called twice: first with a zero buffer to learn RequiredSize, then with an allocated
    ''' buffer whose first field holds the structure size.
    ''' </summary>
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function SetupDiGetDeviceInterfaceDetail(ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As M_Hid.SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByVal DeviceInfoData As IntPtr) As Boolean
    End Function

    <DllImport("setupapi.dll", SetLastError:=True)> _
    Public Shared Function SetupDiDestroyDeviceInfoList(ByVal DeviceInfoSet As IntPtr) As Integer
    End Function

#End Region

#Region "----< Hid.dll >----"
    ''' <summary>
    ''' Feature report buffers start with the report ID in byte 0.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidD_SetFeature(ByVal HidDeviceObject As SafeFileHandle, ByVal lpReportBuffer As Byte(), ByVal ReportBufferLength As Integer) As Boolean
    End Function

    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidD_GetFeature(ByVal HidDeviceObject As SafeFileHandle, ByVal lpReportBuffer As Byte(), ByVal ReportBufferLength As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Supplies the HID interface class GUID used with SetupDiGetClassDevs and
    ''' SetupDiEnumDeviceInterfaces.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Sub HidD_GetHidGuid(ByRef HidGuid As Guid)
    End Sub

    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidD_GetAttributes(ByVal HidDeviceObject As SafeFileHandle, ByRef Attributes As M_Hid.HIDD_ATTRIBUTES) As Boolean
    End Function

    ''' <summary>
    ''' The returned pointer must be released with HidD_FreePreparsedData once HidP_GetCaps and
    ''' HidP_GetValueCaps are done with it.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidD_GetPreparsedData(ByVal HidDeviceObject As SafeFileHandle, ByRef PreparsedData As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Returns an NTSTATUS code, not a Boolean.
    ''' </summary>
    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidP_GetCaps(ByVal PreparsedData As IntPtr, ByRef Capabilities As M_Hid.HIDP_CAPS) As Integer
    End Function

    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidP_GetValueCaps(ByVal ReportType As Integer, ByVal ValueCaps As Byte(), ByRef ValueCapsLength As Integer, ByVal PreparsedData As IntPtr) As Integer
    End Function

    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidD_FreePreparsedData(ByVal PreparsedData As IntPtr) As Boolean
    End Function

    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidD_GetNumInputBuffers(ByVal HidDeviceObject As SafeFileHandle, ByRef NumberBuffers As Integer) As Boolean
    End Function

    <DllImport("hid.dll", SetLastError:=True)> _
    Public Shared Function HidD_FlushQueue(ByVal HidDeviceObject As SafeFileHandle) As Boolean
    End Function

#End Region

#Region "----< Kernel32.dll >----"
    ' Use this call with all devices
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As UInteger, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As SafeFileHandle
    End Function

    ''' <summary>
    ''' lpOverlapped as IntPtr allows IntPtr.Zero for a blocking write or a pointer to an unmanaged
    ''' OVERLAPPED structure.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Shared Function WriteFile(ByVal hFile As SafeFileHandle, ByVal lpBuffer As Byte(), ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Cancels pending I/O issued by the calling thread on this handle.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Shared Function CancelIo(ByVal hFile As SafeFileHandle) As Integer
    End Function

    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function CreateEvent(ByVal SecurityAttributes As IntPtr, ByVal bManualReset As Boolean, ByVal bInitialState As Boolean, ByVal lpName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Takes an unmanaged buffer pointer, so the caller allocates the memory and copies the bytes
    ''' out after completion. With an overlapped handle, completion is learned through the event,
    ''' WaitForSingleObject and GetOverlappedResult.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Shared Function ReadFile(ByVal hFile As SafeFileHandle, ByVal lpBuffer As IntPtr, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Shared Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Shared Function WaitForSingleObject(ByVal hHandle As IntPtr, ByVal dwMilliseconds As Integer) As Integer
    End Function

    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function GetOverlappedResult(ByVal hFile As SafeFileHandle, ByVal lpOverlapped As IntPtr, ByRef lpNumberOfBytesTransferred As Integer, ByVal bWait As Boolean) As Boolean
    End Function

#End Region

#Region "----< User32.dll >----"
    ''' <summary>
    ''' hRecipient is the window that receives WM_DEVICECHANGE. NotificationFilter points to a
    ''' marshalled DEV_BROADCAST_DEVICEINTERFACE.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function RegisterDeviceNotification(ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr
    End Function

    'This structure should be used in the call to the RegisterDeviceNotification() function.
    <StructLayout(LayoutKind.Sequential)> _
    Friend Class DEV_BROADCAST_DEVICEINTERFACE
        ''' <summary>
        ''' Must hold the marshalled size of this class before it is copied to unmanaged memory. The
        ''' field order must match the native layout.
        ''' </summary>
        Friend dbcc_size As Integer
        Friend dbcc_devicetype As Integer
        Friend dbcc_reserved As Integer
        Friend dbcc_classguid As Guid
        Friend dbcc_name As Int16
    End Class

#End Region

End Class

''' <summary>
''' Protocol constants shared by sender and parser. Lead characters tell host commands, replies and
''' device-initiated reports apart, command codes select the function, and sub-codes qualify memory
''' and serial operations.
''' </summary>
Module M_Command
    Public Const BOARD_FR1000 As Integer = 2
    Public Const DEFUALT_DEVICE As Long = &HFF
    Public Const CH1_DEVICE As Integer = 0
    Public Const CH2_DEVICE As Integer = 1
    '=====TX========================
    Public Const OFFSET_LEAD_CHAR As Integer = 0
    ''' <summary>
    ''' Offsets for transmitted buffers. Received buffers have the report ID first, so the parser
    ''' finds lead and command one byte later, while the debug echo reuses these offsets to print
    ''' bytes 1 to 8.
    ''' </summary>
    Public Const OFFSET_COMMAND As Integer = 1
    Public Const OFFSET_DATA As Integer = 2
    Public Const OFFSET_DATA2 As Integer = 3
    Public Const OFFSET_DATA3 As Integer = 4

    ''' <summary>
    ''' Sub-codes sent after COM_MEMORY. The parser compares byte 3 of replies with READ_MEM_BANK
    ''' and SAVE_READY.
    ''' </summary>
    Public Const MEM_STORE As Integer = 0
    Public Const MEM_RECALL As Integer = 1
    Public Const RERAD_EEPROM As Integer = 2
    Public Const WRITE_EEPROM As Integer = 3
    Public Const READ_MEM_BANK As Integer = 4

    Public Const SAVE_READY As Integer = 5
    Public Const WRITE_BANK_SET As Integer = 6
    Public Const WRITE_BANK_DATA As Integer = 7
    Public Const WRITE_FINISH As Integer = 8

    ''' <summary>
    ''' Sub-codes after COM_SN_NUMBER. SN_READ chunks are appended until SN_READ_END.
    ''' </summary>
    Public Const SN_WRITE As Integer = 0
    Public Const SN_WRITE2EE As Integer = 1
    Public Const SN_READ As Integer = 2
    Public Const SN_READ_END As Integer = 3

    ''' <summary>
    ''' Only COM_REPLY_CHAR and COM_LEAD_CHAR_DEV are recognised in received reports.
    ''' </summary>
    Public Const COM_LEAD_CHAR As Long = &H23
    Public Const COM_REPLY_CHAR As Long = &H24
    Public Const COM_REPLY_TO_DEV As Long = &H25
    Public Const COM_LEAD_CHAR_DEV As Long = &H26

    Public Const COM_LINK_BOARD As Long = &H10
    Public Const COM_CHECK_DSP As Long = &H11

    ''' <summary>
    ''' Either code starts a multi-report transfer when it arrives in a reply or a device report.
    ''' </summary>
    Public Const COM_LOAD_DATAS As Long = &H12
    Public Const COM_LOAD_EQS As Long = &H13

    Public Const COM_READ_EEP_DATA As Long = &H14
    Public Const COM_READ_CHECK_SUM As Long = &H15
    Public Const COM_READ_CHECK_FUSE As Long = &H16

    ''' <summary>
    ''' Reports with this command are left out of the debug echo.
    ''' </summary>
    Public Const COM_CONNECT_CHECK As Long = &H1C
    Public Const COM_IR_RECEIVE As Long = &H1D
    Public Const COM_POWER_CONTROL As Long = &H1E
    Public Const COM_REBOOT_AMP As Long = &H1F

    Public Const COM_VOLUME_IC_CH As Long = &H30
    Public Const COM_VOLUME_IC_MUTE As Long = &H31
    Public Const COM_VOLUME_DSP_CH1 As Long = &H32
    Public Const COM_VOLUME_DSP_CH2 As Long = &H33
    Public Const COM_VOLUME_DSP_MUTE As Long = &H34
    Public Const COM_SUNSONIC_FILTER As Long = &H40
    Public Const COM_CROSSOVER_FILTER As Long = &H41
    Public Const COM_CROSSOVER_SLOPE As Integer = &H42
    Public Const COM_PHASE_EDGE As Long = &H43
    Public Const COM_NIGHT_MODE As Long = &H44
    Public Const COM_TRIGGER As Long = &H45
    Public Const COM_AUTO_OFF As Long = &H46

    ''' <summary>
    ''' In replies, byte 3 carries the bank sub-code and byte 4 the bank number.
    ''' </summary>
    Public Const COM_MEMORY As Long = &H47

    Public Const COM_EQ_MODE As Long = &H48
    Public Const COM_EQ_GAIN As Long = &H49
    Public Const COM_EQ_INDEX As Long = &H4A
    Public Const COM_RESET_USB As Long = &H50

    Public Const COM_SN_NUMBER As Long = &H51

    Public Const COM_TESE0 As Long = &HF0


End Module
