Imports System.IO
Imports System.Threading
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.Media
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sliders g9 to g15 each drive one equalizer band. The band index is the slider's offset plus
    ''' 15 times eq_page, so this slider writes Eq_Gain(8) when eq_page is 0 and Eq_Gain(23) when
    ''' eq_page is 1. Eq_Gain and the label always follow the slider; the backup, the counter and
    ''' the unit are touched only when Function_Key is True.
    ''' </summary>
    Private Sub TrackBar_g9_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_g9.ValueChanged
        Eq_Gain(8 + 15 * eq_page) = TrackBar_g9.Value
        Label_g9.Text = Eq_Text(TrackBar_g9.Value)
        ' When Function_Key is False the new value stays local: nothing is sent to the unit and
        ' Eq_Gain_Backup keeps its old value.
        If Function_Key Then
            Eq_Gain_Backup(8 + 15 * eq_page) = Eq_Gain(8 + 15 * eq_page)
            ' Timer1_Tick sends its own poll only while ReportInCounter is zero, so bumping it
            ' here holds that poll back behind this command.
            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                ' The third argument is the band index and the fourth its gain; each branch sends
                ' the same index that was just written, 8 on page 0 and 23 otherwise.
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 8, Eq_Gain(8))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 23, Eq_Gain(23))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as TrackBar_g9 for band offset 9: Eq_Gain(9) is written and sent on page 0,
    ''' Eq_Gain(24) otherwise.
    ''' </summary>
    Private Sub TrackBar_g10_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_g10.ValueChanged
        Eq_Gain(9 + 15 * eq_page) = TrackBar_g10.Value
        Label_g10.Text = Eq_Text(TrackBar_g10.Value)
        If Function_Key Then
            Eq_Gain_Backup(9 + 15 * eq_page) = Eq_Gain(9 + 15 * eq_page)
            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 9, Eq_Gain(9))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 24, Eq_Gain(24))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Band offset 10: index 10 on page 0, 25 otherwise, with the same Function_Key rules as
    ''' TrackBar_g9.
    ''' </summary>
    Private Sub TrackBar_g11_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_g11.ValueChanged
        Eq_Gain(10 + 15 * eq_page) = TrackBar_g11.Value
        Label_g11.Text = Eq_Text(TrackBar_g11.Value)
        If Function_Key Then
            Eq_Gain_Backup(10 + 15 * eq_page) = Eq_Gain(10 + 15 * eq_page)
            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 10, Eq_Gain(10))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 25, Eq_Gain(25))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Band offset 11: index 11 on page 0, 26 otherwise.
    ''' </summary>
    Private Sub TrackBar_g12_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_g12.ValueChanged
        Eq_Gain(11 + 15 * eq_page) = TrackBar_g12.Value
        Label_g12.Text = Eq_Text(TrackBar_g12.Value)
        If Function_Key Then
            Eq_Gain_Backup(11 + 15 * eq_page) = Eq_Gain(11 + 15 * eq_page)
            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 11, Eq_Gain(11))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 26, Eq_Gain(26))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Band offset 12: index 12 on page 0, 27 otherwise.
    ''' </summary>
    Private Sub TrackBar_g13_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_g13.ValueChanged
        Eq_Gain(12 + 15 * eq_page) = TrackBar_g13.Value
        Label_g13.Text = Eq_Text(TrackBar_g13.Value)
        If Function_Key Then
            Eq_Gain_Backup(12 + 15 * eq_page) = Eq_Gain(12 + 15 * eq_page)
            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 12, Eq_Gain(12))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 27, Eq_Gain(27))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Band offset 13: index 13 on page 0, 28 otherwise.
    ''' </summary>
    Private Sub TrackBar_g14_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_g14.ValueChanged
        Eq_Gain(13 + 15 * eq_page) = TrackBar_g14.Value
        Label_g14.Text = Eq_Text(TrackBar_g14.Value)
        If Function_Key Then
            Eq_Gain_Backup(13 + 15 * eq_page) = Eq_Gain(13 + 15 * eq_page)
            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 13, Eq_Gain(13))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 28, Eq_Gain(28))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Band offset 14: index 14 on page 0, 29 otherwise, the highest index any slider handler
    ''' sends.
    ''' </summary>
    Private Sub TrackBar_g15_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_g15.ValueChanged
        Eq_Gain(14 + 15 * eq_page) = TrackBar_g15.Value
        Label_g15.Text = Eq_Text(TrackBar_g15.Value)
        If Function_Key Then
            Eq_Gain_Backup(14 + 15 * eq_page) = Eq_Gain(14 + 15 * eq_page)
            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 14, Eq_Gain(14))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 29, Eq_Gain(29))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the subsonic switch and setting into a value for Set_Freq_Index. The result is 0 when
    ''' the switch is off and otherwise the setting plus 15, so a setting of 5 becomes 20 and lands
    ''' on the first table band. The parameters are untyped, so the comparison and the addition run
    ''' on whatever value the caller passes, here bytes from Udata.
    ''' </summary>
    Private Function Tranfer_Subsonic_Frequency(ByVal subsonic_sw, ByVal subsonic_freq)
        If subsonic_sw = 0 Then
            Tranfer_Subsonic_Frequency = 0
        Else
            Tranfer_Subsonic_Frequency = subsonic_freq + 15
        End If
    End Function

    ''' <summary>
    ''' Turns the filter switch and setting into a value for Set_Freq_Index. Settings below 76 map
    ''' linearly as the setting plus 50, so 0 gives 50 and 75 gives 125. From 76 upward the setting
    ''' minus 76 indexes freq_mapping, so 76 gives 132 and 100 gives freq_mapping(24) = 530.
    ''' </summary>
    Private Function Tranfer_filter_Frequency(ByVal filter_sw, ByVal filter_freq)

        ' Sixty entries, indexes 0 to 59, so the table path covers settings 76 through 135, with
        ' 135 reaching the last entry, 4000.
        Dim freq_mapping(59) As Integer

        freq_mapping(0) = 132
        freq_mapping(1) = 140
        freq_mapping(2) = 150
        freq_mapping(3) = 160
        freq_mapping(4) = 170
        freq_mapping(5) = 180
        freq_mapping(6) = 190
        freq_mapping(7) = 200
        freq_mapping(8) = 212
        freq_mapping(9) = 223
        freq_mapping(10) = 236
        freq_mapping(11) = 250
        freq_mapping(12) = 265
        freq_mapping(13) = 280
        freq_mapping(14) = 297
        freq_mapping(15) = 315
        freq_mapping(16) = 334
        freq_mapping(17) = 354
        freq_mapping(18) = 375
        freq_mapping(19) = 400
        freq_mapping(20) = 420
        freq_mapping(21) = 445
        freq_mapping(22) = 472
        freq_mapping(23) = 500
        freq_mapping(24) = 530
        freq_mapping(25) = 561
        freq_mapping(26) = 595
        freq_mapping(27) = 630
        freq_mapping(28) = 667
        freq_mapping(29) = 707
        freq_mapping(30) = 750
        freq_mapping(31) = 800
        freq_mapping(32) = 841
        freq_mapping(33) = 891
        freq_mapping(34) = 944
        freq_mapping(35) = 1000
        freq_mapping(36) = 1060
        freq_mapping(37) = 1120
        freq_mapping(38) = 1190
        freq_mapping(39) = 1250
        freq_mapping(40) = 1330
        freq_mapping(41) = 1410
        freq_mapping(42) = 1500
        freq_mapping(43) = 1600
        freq_mapping(44) = 1680
        freq_mapping(45) = 1780
        freq_mapping(46) = 1890
        freq_mapping(47) = 2000
        freq_mapping(48) = 2120
        freq_mapping(49) = 2230
        freq_mapping(50) = 2360
        freq_mapping(51) = 2500
        freq_mapping(52) = 2650
        freq_mapping(53) = 2800
        freq_mapping(54) = 2970
        freq_mapping(55) = 3150
        freq_mapping(56) = 3340
        freq_mapping(57) = 3540
        freq_mapping(58) = 3750
        freq_mapping(59) = 4000

        ' A switch value of 0 yields 0, which Set_Freq_Index turns into index 0 because no table
        ' entry is at or below 0.
        If filter_sw = 0 Then
            Tranfer_filter_Frequency = 0
        Else
            ' The linear range ends at 125 and the table starts at 132, so the mapped values keep
            ' rising across the boundary.
            If filter_freq < 76 Then
                Tranfer_filter_Frequency = filter_freq + 50
            Else
                Tranfer_filter_Frequency = freq_mapping(filter_freq - 76)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns how many of the 31 table frequencies are less than or equal to freq. Because the
    ''' table ascends, that count is the position just past the highest band not above freq. For
    ''' example 20 gives 1, 530 gives 15 (entries 20 through 500) and 4000 gives 24; anything below
    ''' 20 gives 0 and anything from 20000 up gives 31.
    ''' </summary>
    Private Function Set_Freq_Index(ByVal freq)

        Dim freq_mapping(30) As Integer
        Dim i As Integer


        freq_mapping(0) = 20
        freq_mapping(1) = 25
        freq_mapping(2) = 31
        freq_mapping(3) = 40
        freq_mapping(4) = 50
        freq_mapping(5) = 63
        freq_mapping(6) = 80
        freq_mapping(7) = 100
        freq_mapping(8) = 125
        freq_mapping(9) = 160
        freq_mapping(10) = 200
        freq_mapping(11) = 250
        freq_mapping(12) = 315
        freq_mapping(13) = 400
        freq_mapping(14) = 500
        freq_mapping(15) = 630
        freq_mapping(16) = 800
        freq_mapping(17) = 1000
        freq_mapping(18) = 1250
        freq_mapping(19) = 1600
        freq_mapping(20) = 2000
        freq_mapping(21) = 2500
        freq_mapping(22) = 3150
        freq_mapping(23) = 4000
        freq_mapping(24) = 5000
        freq_mapping(25) = 6300
        freq_mapping(26) = 8000
        freq_mapping(27) = 10000
        freq_mapping(28) = 12500
        freq_mapping(29) = 16000
        freq_mapping(30) = 20000

        Set_Freq_Index = 0
        ' The loop always scans all 31 entries. No early exit is needed, since every entry at or
        ' below freq adds one regardless of order.
        For i = 0 To 30
            If freq >= freq_mapping(i) Then
                Set_Freq_Index = Set_Freq_Index + 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Derives the band range freq_head..freq_tail from the settings in Udata. Udata(2) and Udata(3)
    ''' feed the subsonic conversion, and Udata(4) selects how Udata(5) is used through the filter
    ''' conversion. It must run after Udata is filled, as LoadToolStripMenuItem_Click does before
    ''' All_Frame_Display.
    ''' </summary>
    Private Sub Set_EQ_Freq_Index()

        ' The defaults 0 and 29 remain for any end that neither branch below replaces.
        freq_head = 0
        freq_tail = 29

        If Udata(4) = 1 Then
            ' Selector 1 moves the upper end. For example, Udata(5) = 100 converts to 530, which
            ' is index 15, so freq_tail becomes 13. Since Udata(4) is 1 here, the conversion never
            ' sees a zero switch.
            freq_tail = Set_Freq_Index(Tranfer_filter_Frequency(Udata(4), Udata(5))) - 2
        End If

        ' Selector 2 takes the lower end from the filter setting. Any other selector, including 1,
        ' takes freq_head from the subsonic pair, so selector 1 ends up setting both ends.
        If Udata(4) = 2 Then
            freq_head = Set_Freq_Index(Tranfer_filter_Frequency(Udata(4), Udata(5)))
        Else
            freq_head = Set_Freq_Index(Tranfer_Subsonic_Frequency(Udata(2), Udata(3)))
        End If
    End Sub

    ''' <summary>
    ''' Reads a user-chosen preset file and checks that it has five lines of 45 hex bytes, each
    ''' followed by a checksum. The bytes are copied into Load_data_matrix, then row 4 is unpacked
    ''' into Udata and Eq_Gain and the display is refreshed. Success sets Load_Status True, which
    ''' WriteToolStripMenuItem_Click requires before sending anything.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadToolStripMenuItem.Click

        Dim data_col As String()
        Dim i As Integer, j As Integer
        Dim data_line() As String
        Dim parser_err As Boolean

        ' Built-in gain curves: five rows of 31 bands. Row Udata(8) is used whenever Udata(8) is
        ' not 5.
        Dim Eq_preset_gain(4, 30) As Byte
        Dim check_sum As Integer
        Dim filestream As String

        ' Row 0 holds 10 for every band.
        Eq_preset_gain(0, 0) = 10
        Eq_preset_gain(0, 1) = 10
        Eq_preset_gain(0, 2) = 10
        Eq_preset_gain(0, 3) = 10
        Eq_preset_gain(0, 4) = 10
        Eq_preset_gain(0, 5) = 10
        Eq_preset_gain(0, 6) = 10
        Eq_preset_gain(0, 7) = 10
        Eq_preset_gain(0, 8) = 10
        Eq_preset_gain(0, 9) = 10
        Eq_preset_gain(0, 10) = 10
        Eq_preset_gain(0, 11) = 10
        Eq_preset_gain(0, 12) = 10
        Eq_preset_gain(0, 13) = 10
        Eq_preset_gain(0, 14) = 10
        Eq_preset_gain(0, 15) = 10
        Eq_preset_gain(0, 16) = 10
        Eq_preset_gain(0, 17) = 10
        Eq_preset_gain(0, 18) = 10
        Eq_preset_gain(0, 19) = 10
        Eq_preset_gain(0, 20) = 10
        Eq_preset_gain(0, 21) = 10
        Eq_preset_gain(0, 22) = 10
        Eq_preset_gain(0, 23) = 10
        Eq_preset_gain(0, 24) = 10
        Eq_preset_gain(0, 25) = 10
        Eq_preset_gain(0, 26) = 10
        Eq_preset_gain(0, 27) = 10
        Eq_preset_gain(0, 28) = 10
        Eq_preset_gain(0, 29) = 10
        Eq_preset_gain(0, 30) = 10

        ' Row 1 stays at 10 through band 20, rises to 13 for bands 23 to 29, and returns to 10 at
        ' band 30.
        Eq_preset_gain(1, 0) = 10
        Eq_preset_gain(1, 1) = 10
        Eq_preset_gain(1, 2) = 10
        Eq_preset_gain(1, 3) = 10
        Eq_preset_gain(1, 4) = 10
        Eq_preset_gain(1, 5) = 10
        Eq_preset_gain(1, 6) = 10
        Eq_preset_gain(1, 7) = 10
        Eq_preset_gain(1, 8) = 10
        Eq_preset_gain(1, 9) = 10
        Eq_preset_gain(1, 10) = 10
        Eq_preset_gain(1, 11) = 10
        Eq_preset_gain(1, 12) = 10
        Eq_preset_gain(1, 13) = 10
        Eq_preset_gain(1, 14) = 10
        Eq_preset_gain(1, 15) = 10
        Eq_preset_gain(1, 16) = 10
        Eq_preset_gain(1, 17) = 10
        Eq_preset_gain(1, 18) = 10
        Eq_preset_gain(1, 19) = 10
        Eq_preset_gain(1, 20) = 10
        Eq_preset_gain(1, 21) = 11
        Eq_preset_gain(1, 22) = 12
        Eq_preset_gain(1, 23) = 13
        Eq_preset_gain(1, 24) = 13
        Eq_preset_gain(1, 25) = 13
        Eq_preset_gain(1, 26) = 13
        Eq_preset_gain(1, 27) = 13
        Eq_preset_gain(1, 28) = 13
        Eq_preset_gain(1, 29) = 13
        Eq_preset_gain(1, 30) = 10

        Eq_preset_gain(2, 0) = 11
        Eq_preset_gain(2, 1) = 12
        Eq_preset_gain(2, 2) = 12
        Eq_preset_gain(2, 3) = 13
        Eq_preset_gain(2, 4) = 14
        Eq_preset_gain(2, 5) = 15
        Eq_preset_gain(2, 6) = 14
        Eq_preset_gain(2, 7) = 13
        Eq_preset_gain(2, 8) = 12
        Eq_preset_gain(2, 9) = 11
        Eq_preset_gain(2, 10) = 10
        Eq_preset_gain(2, 11) = 10
        Eq_preset_gain(2, 12) = 10
        Eq_preset_gain(2, 13) = 9
        Eq_preset_gain(2, 14) = 9
        Eq_preset_gain(2, 15) = 8
        Eq_preset_gain(2, 16) = 8
        Eq_preset_gain(2, 17) = 9
        Eq_preset_gain(2, 18) = 10
        Eq_preset_gain(2, 19) = 10
        Eq_preset_gain(2, 20) = 10
        Eq_preset_gain(2, 21) = 11
        Eq_preset_gain(2, 22) = 11
        Eq_preset_gain(2, 23) = 12
        Eq_preset_gain(2, 24) = 13
        Eq_preset_gain(2, 25) = 13
        Eq_preset_gain(2, 26) = 13
        Eq_preset_gain(2, 27) = 14
        Eq_preset_gain(2, 28) = 15
        Eq_preset_gain(2, 29) = 15
        Eq_preset_gain(2, 30) = 14

        Eq_preset_gain(3, 0) = 13
        Eq_preset_gain(3, 1) = 13
        Eq_preset_gain(3, 2) = 13
        Eq_preset_gain(3, 3) = 13
        Eq_preset_gain(3, 4) = 14
        Eq_preset_gain(3, 5) = 15
        Eq_preset_gain(3, 6) = 14
        Eq_preset_gain(3, 7) = 13
        Eq_preset_gain(3, 8) = 11
        Eq_preset_gain(3, 9) = 10
        Eq_preset_gain(3, 10) = 10
        Eq_preset_gain(3, 11) = 10
        Eq_preset_gain(3, 12) = 10
        Eq_preset_gain(3, 13) = 10
        Eq_preset_gain(3, 14) = 10
        Eq_preset_gain(3, 15) = 10
        Eq_preset_gain(3, 16) = 10
        Eq_preset_gain(3, 17) = 10
        Eq_preset_gain(3, 18) = 10
        Eq_preset_gain(3, 19) = 11
        Eq_preset_gain(3, 20) = 11
        Eq_preset_gain(3, 21) = 12
        Eq_preset_gain(3, 22) = 13
        Eq_preset_gain(3, 23) = 13
        Eq_preset_gain(3, 24) = 13
        Eq_preset_gain(3, 25) = 14
        Eq_preset_gain(3, 26) = 14
        Eq_preset_gain(3, 27) = 13
        Eq_preset_gain(3, 28) = 13
        Eq_preset_gain(3, 29) = 12
        Eq_preset_gain(3, 30) = 13

        Eq_preset_gain(4, 0) = 10
        Eq_preset_gain(4, 1) = 11
        Eq_preset_gain(4, 2) = 12
        Eq_preset_gain(4, 3) = 12
        Eq_preset_gain(4, 4) = 13
        Eq_preset_gain(4, 5) = 12
        Eq_preset_gain(4, 6) = 12
        Eq_preset_gain(4, 7) = 11
        Eq_preset_gain(4, 8) = 11
        Eq_preset_gain(4, 9) = 10
        Eq_preset_gain(4, 10) = 10
        Eq_preset_gain(4, 11) = 10
        Eq_preset_gain(4, 12) = 11
        Eq_preset_gain(4, 13) = 12
        Eq_preset_gain(4, 14) = 12
        Eq_preset_gain(4, 15) = 9
        Eq_preset_gain(4, 16) = 8
        Eq_preset_gain(4, 17) = 10
        Eq_preset_gain(4, 18) = 10
        Eq_preset_gain(4, 19) = 10
        Eq_preset_gain(4, 20) = 10
        Eq_preset_gain(4, 21) = 11
        Eq_preset_gain(4, 22) = 12
        Eq_preset_gain(4, 23) = 11
        Eq_preset_gain(4, 24) = 11
        Eq_preset_gain(4, 25) = 12
        Eq_preset_gain(4, 26) = 13
        Eq_preset_gain(4, 27) = 13
        Eq_preset_gain(4, 28) = 13
        Eq_preset_gain(4, 29) = 13
        Eq_preset_gain(4, 30) = 12

        ' Any single failed check below sets this flag, and nothing clears it again within the
        ' load.
        parser_err = False

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The whole file is read at once and split on CRLF, the separator Save_Data_To_File
            ' writes between rows. A trailing CRLF would add a sixth, empty element and fail the
            ' line count.
            filestream = My.Computer.FileSystem.ReadAllText(OpenFileDialog1.FileName)
            data_line = Split(filestream, vbCrLf)
            ' Only the first line's token count is checked here. Splitting is on single spaces, so
            ' doubled spaces create empty tokens and change the count.
            data_col = Split(data_line(0), " ")

            ' The file needs five lines (upper bound 4) and 46 tokens on the first line (upper
            ' bound 45): 45 data bytes in columns 0 to 44 plus one checksum token.
            If (UBound(data_line) <> 4) Or (UBound(data_col) <> 45) Then
                parser_err = True
            Else
                For i = 0 To UBound(data_line)
                    ' Each line is split again and its checksum restarts at zero, so every line is
                    ' verified on its own.
                    data_col = Split(data_line(i), " ")
                    check_sum = 0
                    ' Every token except the last is a data byte; the last token is that line's
                    ' checksum.
                    For j = 0 To UBound(data_col) - 1
                        ' The &H prefix and & suffix make Val read the token as a hexadecimal Long
                        ' value.
                        Load_data_matrix(i, j) = Val("&H" & data_col(j) & "&")
                        check_sum = check_sum + Load_data_matrix(i, j)
                    Next
                    ' The checksum is the low byte of the plain sum of the 45 data bytes. For
                    ' example, bytes 01, 02 and FF alone sum to 258, and 258 Mod 256 is 2, so the
                    ' token would have to read 2. A mismatch marks the file bad, but the loop
                    ' still parses the remaining lines.
                    If (check_sum Mod &H100) <> Val("&H" & data_col(UBound(data_col)) & "&") Then
                        parser_err = True
                    End If
                Next
            End If
            ' On failure Load_data_matrix may already hold rows of the rejected file, because rows
            ' are stored before their checksum is compared. Udata, Eq_Gain and a True Load_Status
            ' are set only on success.
            If parser_err Then
                MsgBox("An error occurred opening file data .", MsgBoxStyle.Critical)
                Load_Status = False
            Else
                Load_Status = True
                ' Row 4 carries the live settings: columns 0 to 13 go to Udata, and columns
                ' 14 to 44 go to Eq_Gain(0) through Eq_Gain(30).
                For i = 0 To 13
                    Udata(i) = Load_data_matrix(4, i)
                Next
                ' Udata(8) picks the gain source. The value 5 takes the 31 gains stored in the
                ' file; other values take the matching row of Eq_preset_gain, whose first index
                ' runs 0 to 4.
                If Udata(8) = 5 Then
                    For i = 0 To 30
                        ' The column is 14 + i, so Eq_Gain(0) reads column 14 and Eq_Gain(30)
                        ' reads column 44, the last data column.
                        Eq_Gain(i) = Load_data_matrix(4, 14 + i)
                        ' The backup is set equal to the new gain, so both arrays start from the
                        ' loaded values.
                        Eq_Gain_Backup(i) = Eq_Gain(i)
                    Next
                Else
                    For i = 0 To 30
                        Eq_Gain(i) = Eq_preset_gain(Udata(8), i)
                        Eq_Gain_Backup(i) = Eq_Gain(i)
                    Next
                End If
                ' freq_head and freq_tail depend on Udata(2) to Udata(5), so they are recomputed
                ' before the display is redrawn.
                Set_EQ_Freq_Index()
                All_Frame_Display()
                GroupBox_Enable(False)
                MsgBox("Successfully loaded file .", MsgBoxStyle.Information)

            End If
            ' Cleared after both success and failure, so the next open dialog starts with an empty
            ' file name.
            OpenFileDialog1.FileName = ""
        End If
    End Sub

    ''' <summary>
    ''' Looks for the unit and, if it is found, sends command 4 with &amp;HFF. This handler itself
    ''' writes no file; it only sends the command and returns.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click

        myDeviceDetected = FindTheHid()
        ' Port_Ready is only ever set True here, so a failed search leaves a previous True in
        ' place.
        If myDeviceDetected = True Then Port_Ready = True

        If Port_Ready Then
            ' Setting 36 holds back Timer1_Tick's poll, which is sent only when the counter is
            ' zero. FindTheHid has flushed any reply still counted, so the count starts afresh.
            ReportInCounter = 36
            Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_MEMORY, M_Command.READ_MEM_BANK, &HFF) 'Download All 
            Sleep(50)
        End If
    End Sub

    ''' <summary>
    ''' Writes Load_data_matrix to a user-chosen file in the format LoadToolStripMenuItem_Click
    ''' accepts: five lines, each with 45 space-separated hex bytes followed by the low byte of
    ''' their sum.
    ''' </summary>
    Sub Save_Data_To_File()
        Dim i As Integer, j As Integer
        Dim check_sum As Integer, filestream As String
        filestream = ""
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For i = 0 To 4
                check_sum = 0
                ' Columns 0 to 44 give the 45 data bytes the loader expects.
                For j = 0 To 44
                    check_sum = check_sum + Load_data_matrix(i, j)
                    ' Hex writes uppercase digits without leading zeros, so a byte of 5 is written
                    ' as 5, which the loader's Val parse reads back as the same value.
                    filestream = filestream & Hex(Load_data_matrix(i, j)) & " "
                Next
                ' For example, a line whose bytes sum to 600 ends with Hex(600 Mod 256) = Hex(88)
                ' = 58.
                filestream = filestream & Hex(check_sum Mod &H100)
                ' No CRLF is written after the last line, so the loader's split gives exactly five
                ' elements.
                If i < 4 Then
                    filestream = filestream & vbCrLf
                End If
            Next
            If DEBUG_EN = True Then
                TextBox_Debug.Text = filestream
            End If
            ' The False argument overwrites an existing file instead of appending to it.
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, filestream, False)
        End If
    End Sub
    ''' <summary>
    ''' Sends all five rows of Load_data_matrix to the unit. For each row it sends command 6 with
    ''' the row number, then packs the 45 bytes four at a time into 8-byte output reports; command 8
    ''' follows at the end. It needs a prior successful load, and while sending row 4 it copies that
    ''' row back into Udata and Eq_Gain.
    ''' </summary>
    Private Sub WriteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteToolStripMenuItem.Click
        Dim i As Integer, j As Integer, m As Integer
        Dim output_report(7) As Byte

        If Load_Status Then
            myDeviceDetected = FindTheHid()
            If myDeviceDetected = True Then Port_Ready = True

            If Port_Ready Then
                ToolStripProgressBar.Value = 1
                ToolStripProgressBar.Visible = True
                ' Bytes 0, 2 and 3 are the same in every data report; byte 1 carries the starting
                ' column and bytes 4 to 7 carry the data.
                output_report(0) = M_Command.COM_LEAD_CHAR '#
                output_report(2) = M_Command.COM_MEMORY 'G
                output_report(3) = M_Command.WRITE_BANK_DATA
                For i = 0 To 4
                    ' Announces which row the following reports belong to; the row number is the
                    ' last argument.
                    Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_MEMORY, M_Command.WRITE_BANK_SET, i)
                    Sleep(3)
                    ' m counts the bytes placed in the current report, 0 to 3. It is reset for
                    ' each row so every row's first report starts at column 0.
                    m = 0
                    For j = 0 To 44
                        ' A report goes out only when its fourth byte is placed. Columns 0 to 3
                        ' travel with byte 1 = 0, columns 4 to 7 with byte 1 = 4, and so on up to
                        ' columns 40 to 43, giving eleven full reports per row.
                        Select Case m
                            Case 0
                                output_report(1) = j
                                output_report(4) = Load_data_matrix(i, j)
                                m = m + 1
                            Case 1
                                output_report(5) = Load_data_matrix(i, j)
                                m = m + 1
                            Case 2
                                output_report(6) = Load_data_matrix(i, j)
                                m = m + 1
                            Case 3
                                output_report(7) = Load_data_matrix(i, j)
                                m = 0
                                Try
                                    ExchangeOutputReports(output_report, 8)
                                Catch eO As Exception
                                    ' A failed exchange only sets Port_Err through
                                    ' Serial_Port_Error; the loop carries on with the next bytes.
                                    Serial_Port_Error()
                                End Try
                                Sleep(150)
                                If DEBUG_EN Then
                                    TextBox_Debug.Text = "TX: " & Hex(output_report(0)) & " " & Hex(output_report(1)) & " " & Hex(output_report(2)) & " " & Hex(output_report(3)) & " " & Hex(output_report(4)) & " " & Hex(output_report(5)) & " " & Hex(output_report(6)) & " " & Hex(output_report(7)) & vbCrLf & TextBox_Debug.Text
                                End If
                        End Select
                        ' The bar advances once per byte, 225 steps across the five rows after
                        ' starting at 1.
                        ToolStripProgressBar.Value = ToolStripProgressBar.Value + 1
                        Sleep(10)

                        ' Row 4 is mirrored into program state with the loader's column split:
                        ' columns 0 to 13 go to Udata, and columns 14 to 44 go to Eq_Gain(0)
                        ' through Eq_Gain(30).
                        If i = 4 Then
                            If j <= 13 Then
                                Udata(j) = Load_data_matrix(i, j)
                            Else
                                Eq_Gain(j - 14) = Load_data_matrix(i, j)
                            End If
                        End If
                    Next

                    ' Last group data send no complete
                    If m > 0 Then
                        ' With 45 bytes per row the loop always ends with m = 1. Column 44 sits in
                        ' byte 4 with byte 1 = 44, and bytes 5 to 7 are zeroed before this last
                        ' report is sent.
                        output_report(7) = 0
                        If m = 2 Then
                            output_report(6) = 0
                        ElseIf m = 1 Then
                            output_report(6) = 0
                            output_report(5) = 0
                        End If
                        Try
                            ExchangeOutputReports(output_report, 8)
                        Catch eO As Exception
                            Serial_Port_Error()
                        End Try
                        Sleep(150)
                        If DEBUG_EN Then
                            TextBox_Debug.Text = "TX: " & Hex(output_report(0)) & " " & Hex(output_report(1)) & " " & Hex(output_report(2)) & " " & Hex(output_report(3)) & " " & Hex(output_report(4)) & " " & Hex(output_report(5)) & " " & Hex(output_report(6)) & " " & Hex(output_report(7)) & vbCrLf & TextBox_Debug.Text
                        End If
                    End If

                Next
                ToolStripProgressBar.Value = ToolStripProgressBar.Maximum
                ' Sent even if some exchanges failed, because failures only set Port_Err.
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_MEMORY, M_Command.WRITE_FINISH, 0) 'Active rewrite Eq Filter and generator
                ' Assigned rather than incremented, so it replaces whatever count the earlier
                ' commands left.
                ReportInCounter = 15
                ToolStripProgressBar.Visible = False
            End If
        Else
            MsgBox("Please load the data file.", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' The End statement stops the whole application at once instead of closing the form through
    ''' Close.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        End
    End Sub

    ''' <summary>
    ''' Latches Port_Err to True. Nothing here clears it, so it stays True after the first failure.
    ''' </summary>
    Sub Serial_Port_Error()
        If Port_Err = False Then
            Port_Err = True
        End If
    End Sub

    ''' <summary>
    ''' Shows a message box and returns False when port_no equals 0; any other value returns True
    ''' with no message.
    ''' </summary>
    Public Function Dispaly_ComPort_Status(ByVal port_no)
        If port_no = 0 Then
            MsgBox("FR1000 doesn't exist !" & vbCrLf & vbCrLf & "Please check:" & vbCrLf & vbCrLf & "1.cable." & vbCrLf & "2. power switch.", MsgBoxStyle.Critical, "ComPort Information")
            Dispaly_ComPort_Status = False
        Else
            Dispaly_ComPort_Status = True
        End If
    End Function

    ''' <summary>
    ''' Looks for the unit and, if it is found, sends command &amp;H12 and sets the counter to 16 so
    ''' Timer1_Tick holds its poll back. If the unit is not found, the group boxes are disabled.
    ''' Load_Status is cleared first either way, so Write refuses to send until a file is loaded
    ''' again.
    ''' </summary>
    Public Sub PC_and_Board_Link()

        Load_Status = False
        myDeviceDetected = FindTheHid()
        If myDeviceDetected = True Then Port_Ready = True

        If Port_Ready Then

            Send_Oder_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_LOAD_DATAS) 'Download All 
            ReportInCounter = 16
            Sleep(50)
        Else
            GroupBox_Enable(False)
        End If
    End Sub

    Private Sub ConnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripMenuItem.Click
        PC_and_Board_Link()
        ' In factory test mode cks_link is also set. Timer1_Tick never sends its idle poll while
        ' Factory_Test is True.
        If Factory_Test Then
            cks_link = True
        End If
    End Sub

    ''' <summary>
    ''' The FW and Config values shown are the checksum and configdata fields as they stand at the
    ''' moment of the click.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("Version 1.0.0.12.07.12.A" & vbCrLf & vbCrLf & "FW: " & checksum & vbCrLf & vbCrLf & "Config: " & configdata, MsgBoxStyle.Information, "About XJ--1000FR")
    End Sub

    ''' <summary>
    ''' Does nothing until Port_Ready is True. While the device is detected it reads pending input
    ''' on each tick. When ReportInCounter has reached zero it sends poll command &amp;H1C and sets
    ''' the counter to 1, so later ticks send nothing more until the counter is back at zero.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If Port_Ready = False Then Exit Sub
        Sleep(50)
        If myDeviceDetected Then
            UsbInputRead()
        Else
            ' With no device the counter is forced to zero, but the poll below also needs
            ' myDeviceDetected, so nothing is sent.
            ReportInCounter = 0
        End If
        If ((ReportInCounter = 0) And (myDeviceDetected = True) And (Factory_Test = False)) Then
            Send_Oder_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_CONNECT_CHECK)
            ReportInCounter = 1
            Sleep(10)
        End If
    End Sub

    Private Sub Button_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Clear.Click
        TextBox_Debug.Text = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TextBox1.Text = ""
    End Sub

    ''' <summary>
    ''' Lists the attached HID interfaces and opens each one without read or write access to read
    ''' its attributes. It stops at the first interface with vendor ID 65535 and product ID 4096.
    ''' For that device it registers for notifications, reads the capabilities, and opens an
    ''' overlapped read handle and a separate write handle. The result is also stored in
    ''' myDeviceDetected.
    ''' </summary>
    Private Function FindTheHid() As Boolean

        Dim deviceFound As Boolean
        Dim hidGuid As System.Guid
        Dim pathIndex As Integer
        Dim memberIndex As Integer
        Dim result As Boolean

        Dim devicePathName(127) As String


        ' Reset first so the search loop runs, and so a failed search reports False even if an
        ' earlier call had found the unit.
        myDeviceDetected = False


        ' ***
        '  API function: HidD_GetHidGuid

        'Purpose:       Get the GUID for HIDClass devices.

        'Accepts:       A System.Guid object for storing the GUID.

        'Returns:       Nothing.
        ' ***

        HidD_GetHidGuid(hidGuid)

        'Fill an array with the device path names of all attached HIDs.

        deviceFound = FindDeviceFromGuid(hidGuid, devicePathName)

        If (deviceFound = True) Then

            memberIndex = 0
            pathIndex = 0

            ' Stops at the first empty entry in devicePathName or as soon as the unit matches. On
            ' each pass the test reads the entry that memberIndex is about to open.
            Do While Not (devicePathName(pathIndex) = Nothing) And Not myDeviceDetected
                pathIndex = pathIndex + 1

                'Open a handle to the device.
                'Requires a PathName to a device that is obtained with SetupDi...,
                'which returns a HIDClass device's PathName along with other device-specific information.

                ' ***
                '  API function: CreateFile

                'Purpose:       Retrieves a handle to a device.
                'Accepts:       A device path name returned by SetupDiGetDeviceInterfaceDetail
                '               The type of access requested (read/write)
                '               FILE_SHARE attributes to allow other processes to access the device while this handle is open
                '               A Security structure or IntPtr.Zero.
                '               A creation disposition value. Use OPEN_EXISTING for devices.
                '               Flags and attributes for files. We won't use them here.
                '               Handle to a template file. Not used here.

                'Returns:       A handle without read or write access.
                '               This enables obtaining information about all HIDs, even system 
                '               keyboards and mice. 
                '               Separate handles are used for reading and writing.
                ' ***

                hidHandle = CreateFile(devicePathName(memberIndex), 0, 3, IntPtr.Zero, 3, 0, 0)

                ' ***
                '                    API function: HidD_GetAttributes

                '                    Purpose:      retrieves a HIDD_ATTRIBUTES structure containing the Vendor ID, 
                '                                  Product ID, and Product Version Number for a device.

                '                   Accepts:        A handle to the device.
                '                                   A pointer to a HIDD_ATTRIBUTES structure.

                '                    Returns:        True on success, False on failure.
                ' ***


                If Not (hidHandle.IsInvalid) Then

                    ' Size must hold the structure's byte size before the call, as
                    ' HidD_GetAttributes expects.
                    DeviceAttributes.Size = Marshal.SizeOf(DeviceAttributes)

                    result = HidD_GetAttributes(hidHandle, DeviceAttributes)

                    ' Is it the desired device?
                    If (result And (DeviceAttributes.VendorID = 65535) And (DeviceAttributes.ProductID = 4096)) Then
                        ' Yes

                        myDeviceDetected = True
                        ' Save the DevicePathName for OnDeviceChange().

                        myDevicePathName = devicePathName(memberIndex)
                    Else

                        'Is it not myDevice.
                        hidHandle.Close()

                    End If
                End If

                ' memberIndex advances after every attempt, matched or not, so it always points at
                ' the next path to try.
                memberIndex = memberIndex + 1

            Loop

        End If

        ' hidHandle still holds the matched device's handle here, because the loop closes only
        ' handles that do not match.
        If (myDeviceDetected = True) Then

            ' ***
            '  API function: RegisterForDeviceNotifications

            'Purpose:       Requests to receive a notification when a device is attached or removed.
            '               Applications can also register to receive notifications of other 
            '               events, including changes to another application's handle to the device.

            'Accepts:       PathName of the device
            '               A form or service that will handle the notifications
            '               A filter to indicate the type of handles 
            '               to monitor (not used here - set to 0)
            '               A handle that's returned for device notifications.
            '               Create and destroy this handle with RegisterDeviceNotification...
            '                                                   and UnregisterDeviceNotification.

            'Returns:       True on success, False on failure.
            ' ***

            result = RegisterForDeviceNotifications(myDevicePathName, Me.Handle, hidGuid, deviceNotificationHandle)


            ' ***
            '  API function: GetDeviceCapabilities

            'Purpose:       retrieves a HIDP_CAPS structure containing a collection of information
            '               about a device.

            'Accepts:       A handle to the device.
            'Returns:       True on success, False on failure.
            ' ***

            Capabilities = GetDeviceCapabilities(hidHandle)

            ' ***
            ' API function: HidP_GetCaps

            '   Purpose:       Find out if the device is a system mouse or keyboard.

            '   Accepts:       A pointer to a buffer containing the device's preparsed data.
            '   Returns:       Nothing.
            ' ***

            If (result) Then

                ' Get the device's capabilities.

                hidUsage = GetHidUsage(Capabilities)

                ' Get the Input report buffer size

                GetInputReportBufferSize()

                ' ***
                ' API function: CreateFile

                'Purpose:        Retrieves a handle to a device. We need a handle to
                '                write a report.

                'Accepts:        A device path name returned by SetupDiGetDeviceInterfaceDetail
                '                The type of access requested (read/write).
                '                FILE_SHARE attributes to allow other processes to access the device 
                '                while this handle is open.
                '                A Security structure or IntPtr.Zero. 
                '                A creation disposition value. Use OPEN_EXISTING for devices.
                '                Flags and attributes for files. We won't use them here.
                '                Handle to a template file. Not used here.

                'Returns:        A handle that enables reading and writing to the device.

                '               For Windows 2000 and Windows XP, obtain exclusive access to the Input 
                '               report by setting dwShareMode = 0, preventing other 
                '               applications from reading and writing the Input report.
                '               Exclusive access to the Input report isn't available 
                '               for the mouse and keyboard in Windows 98 SE.
                ' ***
                readHandle = CreateFile(myDevicePathName, GENERIC_READ, 3, IntPtr.Zero, 3, FILE_FLAG_OVERLAPPED, 0)

                ' An invalid read handle is reported as exclusive access held by the system; in
                ' that case no write handle is opened and the queue is not flushed.
                If (readHandle.IsInvalid) Then
                    exclusiveAccess = True
                    TextBox_Debug.Text = "The device is a system " & hidUsage & "." & vbCrLf & _
                    "Windows 2000 and Windows XP obtain exclusive access to Input and Output reports for this devices." & vbCrLf & _
                    "Applications can access Feature reports only."
                Else

                    ' ***
                    '  API function: CreateFile
                    'Set the Share Mode to allow other access.

                    writeHandle = CreateFile(myDevicePathName, GENERIC_WRITE, 3, _
                        IntPtr.Zero, 3, 0, 0)
                    FlushQueue(readHandle)
                End If
            End If
        Else
            ' Shown on every failed search, including the searches started by Save, Write and
            ' Connect.
            MsgBox("XJ-1000FR doesn't exist !" & vbCrLf & vbCrLf & "Please check:" & vbCrLf & vbCrLf & "1.USB's cable." & vbCrLf & "2. Power switch.", MsgBoxStyle.Critical, "USB Information")
            If DEBUG_EN = True Then
                TextBox_Debug.Text = TextBox_Debug.Text & "Device not found." & vbCrLf
            End If
        End If

        ' The same value is kept in myDeviceDetected, which Timer1_Tick checks on every tick.
        Return myDeviceDetected

    End Function


    ''' <summary>
    ''' Shows a message box with the exception message, the given module name and the name of the
    ''' method in e.TargetSite. Being Shared, it needs no form instance.
    ''' </summary>
    Public Shared Sub DisplayException(ByVal moduleName As String, ByVal e As Exception)
        Dim message As String
        Dim caption As String

        'Create an error message.
        message = "Exception: " & e.Message & ControlChars.CrLf & _
             "Module: " & moduleName & ControlChars.CrLf & _
             "Method: " & e.TargetSite.Name
        caption = "Unexpected Exception"
        MessageBox.Show(message, caption, MessageBoxButtons.OK)

    End Sub


End Class
