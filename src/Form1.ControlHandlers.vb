Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the fifteen gain sliders from one page of the 30-entry Eq_Gain table. Page 0 maps
    ''' bands 0-14 onto g1..g15, and any other eq_page maps bands 15-29 onto the same sliders. A
    ''' band outside the freq_head..freq_tail range is parked at 10 and disabled. Each band inside
    ''' the range gets its stored gain. For example, with freq_head = 2 and freq_tail = 20, page 0
    ''' parks bands 0 and 1 and shows 2-14, and page 1 shows 15-20 and parks 21-29.
    ''' </summary>
    Public Sub Show_Eq_Page_TrackBar()
        ' eq_page must already hold the new page, because each slider's ValueChanged handler
        ' writes back into Eq_Gain at slot + 15 * eq_page.
        If eq_page = 0 Then
            ' The first four bands of page 0 are checked only against freq_head, not against
            ' freq_tail.
            If freq_head > 0 Then
                ' Setting Value raises ValueChanged, so a parked band's Eq_Gain entry is also
                ' overwritten with 10. Eq_Gain_Backup keeps the earlier value, because the handler
                ' copies into the backup only when Function_Key is True.
                TrackBar_g1.Value = 10
                TrackBar_g1.Enabled = False
            Else
                ' When a reload is requested, the gain saved from the last user edit is put back
                ' before the slider is set. This undoes any 10 written while the band was parked.
                If Reload_EQ_Data = True Then Eq_Gain(0) = Eq_Gain_Backup(0)
                ' The slider is assigned only after Eq_Gain is restored, since its ValueChanged
                ' handler stores the slider value straight back into Eq_Gain.
                TrackBar_g1.Value = Eq_Gain(0)
                TrackBar_g1.Enabled = True
            End If

            If freq_head > 1 Then
                TrackBar_g2.Value = 10
                TrackBar_g2.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(1) = Eq_Gain_Backup(1)
                TrackBar_g2.Value = Eq_Gain(1)
                TrackBar_g2.Enabled = True
            End If

            If freq_head > 2 Then
                TrackBar_g3.Value = 10
                TrackBar_g3.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(2) = Eq_Gain_Backup(2)
                TrackBar_g3.Value = Eq_Gain(2)
                TrackBar_g3.Enabled = True
            End If

            If freq_head > 3 Then
                TrackBar_g4.Value = 10
                TrackBar_g4.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(3) = Eq_Gain_Backup(3)
                TrackBar_g4.Value = Eq_Gain(3)
                TrackBar_g4.Enabled = True
            End If

            ' From band 4 on, both bounds apply: the band is shown only when freq_head <= index <=
            ' freq_tail.
            If freq_head > 4 Or freq_tail < 4 Then
                TrackBar_g5.Value = 10
                TrackBar_g5.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(4) = Eq_Gain_Backup(4)
                TrackBar_g5.Value = Eq_Gain(4)
                TrackBar_g5.Enabled = True
            End If

            If freq_head > 5 Or freq_tail < 5 Then
                TrackBar_g6.Value = 10
                TrackBar_g6.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(5) = Eq_Gain_Backup(5)
                TrackBar_g6.Value = Eq_Gain(5)
                TrackBar_g6.Enabled = True
            End If

            If freq_head > 6 Or freq_tail < 6 Then
                TrackBar_g7.Value = 10
                TrackBar_g7.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(6) = Eq_Gain_Backup(6)
                TrackBar_g7.Value = Eq_Gain(6)
                TrackBar_g7.Enabled = True
            End If

            If freq_head > 7 Or freq_tail < 7 Then
                TrackBar_g8.Value = 10
                TrackBar_g8.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(7) = Eq_Gain_Backup(7)
                TrackBar_g8.Value = Eq_Gain(7)
                TrackBar_g8.Enabled = True
            End If

            If freq_head > 8 Or freq_tail < 8 Then
                TrackBar_g9.Value = 10
                TrackBar_g9.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(8) = Eq_Gain_Backup(8)
                TrackBar_g9.Value = Eq_Gain(8)
                TrackBar_g9.Enabled = True
            End If

            If freq_head > 9 Or freq_tail < 9 Then
                TrackBar_g10.Value = 10
                TrackBar_g10.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(9) = Eq_Gain_Backup(9)
                TrackBar_g10.Value = Eq_Gain(9)
                TrackBar_g10.Enabled = True
            End If

            If freq_head > 10 Or freq_tail < 10 Then
                TrackBar_g11.Value = 10
                TrackBar_g11.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(10) = Eq_Gain_Backup(10)
                TrackBar_g11.Value = Eq_Gain(10)
                TrackBar_g11.Enabled = True
            End If

            If freq_head > 11 Or freq_tail < 11 Then
                TrackBar_g12.Value = 10
                TrackBar_g12.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(11) = Eq_Gain_Backup(11)
                TrackBar_g12.Value = Eq_Gain(11)
                TrackBar_g12.Enabled = True
            End If

            If freq_head > 12 Or freq_tail < 12 Then
                TrackBar_g13.Value = 10
                TrackBar_g13.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(12) = Eq_Gain_Backup(12)
                TrackBar_g13.Value = Eq_Gain(12)
                TrackBar_g13.Enabled = True
            End If

            If freq_head > 13 Or freq_tail < 13 Then
                TrackBar_g14.Value = 10
                TrackBar_g14.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(13) = Eq_Gain_Backup(13)
                TrackBar_g14.Value = Eq_Gain(13)
                TrackBar_g14.Enabled = True
            End If

            If freq_head > 14 Or freq_tail < 14 Then
                TrackBar_g15.Value = 10
                TrackBar_g15.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(14) = Eq_Gain_Backup(14)
                TrackBar_g15.Value = Eq_Gain(14)
                TrackBar_g15.Enabled = True
            End If

        Else

            ' On the second page, g1 shows band 15 and each later slider is one band higher, up to
            ' g15 showing band 29.
            If freq_head > 15 Or freq_tail < 15 Then
                TrackBar_g1.Value = 10
                TrackBar_g1.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(15) = Eq_Gain_Backup(15)
                TrackBar_g1.Value = Eq_Gain(15)
                TrackBar_g1.Enabled = True
            End If

            If freq_head > 16 Or freq_tail < 16 Then
                TrackBar_g2.Value = 10
                TrackBar_g2.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(16) = Eq_Gain_Backup(16)
                TrackBar_g2.Value = Eq_Gain(16)
                TrackBar_g2.Enabled = True
            End If

            If freq_head > 17 Or freq_tail < 17 Then
                TrackBar_g3.Value = 10
                TrackBar_g3.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(17) = Eq_Gain_Backup(17)
                TrackBar_g3.Value = Eq_Gain(17)
                TrackBar_g3.Enabled = True
            End If


            If freq_head > 18 Or freq_tail < 18 Then
                TrackBar_g4.Value = 10
                TrackBar_g4.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(18) = Eq_Gain_Backup(18)
                TrackBar_g4.Value = Eq_Gain(18)
                TrackBar_g4.Enabled = True
            End If

            If freq_head > 19 Or freq_tail < 19 Then
                TrackBar_g5.Value = 10
                TrackBar_g5.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(19) = Eq_Gain_Backup(19)
                TrackBar_g5.Value = Eq_Gain(19)
                TrackBar_g5.Enabled = True
            End If

            If freq_head > 20 Or freq_tail < 20 Then
                TrackBar_g6.Value = 10
                TrackBar_g6.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(20) = Eq_Gain_Backup(20)
                TrackBar_g6.Value = Eq_Gain(20)
                TrackBar_g6.Enabled = True
            End If

            If freq_head > 21 Or freq_tail < 21 Then
                TrackBar_g7.Value = 10
                TrackBar_g7.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(21) = Eq_Gain_Backup(21)
                TrackBar_g7.Value = Eq_Gain(21)
                TrackBar_g7.Enabled = True
            End If

            If freq_head > 22 Or freq_tail < 22 Then
                TrackBar_g8.Value = 10
                TrackBar_g8.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(22) = Eq_Gain_Backup(22)
                TrackBar_g8.Value = Eq_Gain(22)
                TrackBar_g8.Enabled = True
            End If

            If freq_head > 23 Or freq_tail < 23 Then
                TrackBar_g9.Value = 10
                TrackBar_g9.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(23) = Eq_Gain_Backup(23)
                TrackBar_g9.Value = Eq_Gain(23)
                TrackBar_g9.Enabled = True
            End If


            If freq_head > 24 Or freq_tail < 24 Then
                TrackBar_g10.Value = 10
                TrackBar_g10.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(24) = Eq_Gain_Backup(24)
                TrackBar_g10.Value = Eq_Gain(24)
                TrackBar_g10.Enabled = True
            End If

            If freq_head > 25 Or freq_tail < 25 Then
                TrackBar_g11.Value = 10
                TrackBar_g11.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(25) = Eq_Gain_Backup(25)
                TrackBar_g11.Value = Eq_Gain(25)
                TrackBar_g11.Enabled = True
            End If

            If freq_head > 26 Or freq_tail < 26 Then
                TrackBar_g12.Value = 10
                TrackBar_g12.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(26) = Eq_Gain_Backup(26)
                TrackBar_g12.Value = Eq_Gain(26)
                TrackBar_g12.Enabled = True
            End If

            If freq_head > 27 Or freq_tail < 27 Then
                TrackBar_g13.Value = 10
                TrackBar_g13.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(27) = Eq_Gain_Backup(27)
                TrackBar_g13.Value = Eq_Gain(27)
                TrackBar_g13.Enabled = True
            End If

            If freq_head > 28 Or freq_tail < 28 Then
                TrackBar_g14.Value = 10
                TrackBar_g14.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(28) = Eq_Gain_Backup(28)
                TrackBar_g14.Value = Eq_Gain(28)
                TrackBar_g14.Enabled = True
            End If

            If freq_head > 29 Or freq_tail < 29 Then
                TrackBar_g15.Value = 10
                TrackBar_g15.Enabled = False
            Else
                If Reload_EQ_Data = True Then Eq_Gain(29) = Eq_Gain_Backup(29)
                TrackBar_g15.Value = Eq_Gain(29)
                TrackBar_g15.Enabled = True
            End If
        End If
        ' The flag is cleared after one pass, so backups are restored into Eq_Gain at most once
        ' per request.
        Reload_EQ_Data = False
    End Sub

    ''' <summary>
    ''' Switches all fifteen band sliders and their layout panel on or off together. The EQ preset
    ''' handlers call it before Show_Eq_Page_TrackBar.
    ''' </summary>
    Public Sub TrackBar_EQ_Bar(ByVal en As Boolean)
        TrackBar_g1.Enabled = en
        TrackBar_g2.Enabled = en
        TrackBar_g3.Enabled = en
        TrackBar_g4.Enabled = en
        TrackBar_g5.Enabled = en
        TrackBar_g6.Enabled = en
        TrackBar_g7.Enabled = en
        TrackBar_g8.Enabled = en
        TrackBar_g9.Enabled = en
        TrackBar_g10.Enabled = en
        TrackBar_g11.Enabled = en
        TrackBar_g12.Enabled = en
        TrackBar_g13.Enabled = en
        TrackBar_g14.Enabled = en
        TrackBar_g15.Enabled = en

        ' Show_Eq_Page_TrackBar later sets Enabled = True on in-range sliders even for presets.
        ' The disabled TableLayoutPanel_Gain container still keeps those child sliders inert in
        ' Windows Forms.
        If en = True Then
            TableLayoutPanel_Gain.Enabled = True
        Else
            TableLayoutPanel_Gain.Enabled = False
        End If
        ' The gain group box stays enabled in both cases, so only the inner panel carries the
        ' on/off state.
        GroupBox_Gain.Enabled = True
    End Sub

    ''' <summary>
    ''' Turns a slider position into signed text centred on 10. For example, 7 gives -3, 10 gives "
    ''' 0" and 13 gives "+3". The parameter is untyped, so the result is a number below 10 and a
    ''' string otherwise.
    ''' </summary>
    Private Function Eq_Text(ByVal value)
        If value < 10 Then
            Return -(10 - value)
        ElseIf value = 10 Then
            Return " 0"
        Else
            ' The subtraction binds tighter than &, so value - 10 is worked out before the plus
            ' sign is prepended.
            Return ("+" & value - 10)
        End If
    End Function

    ''' <summary>
    ''' Marks the next value change as user-driven, so the ValueChanged handlers send it to the
    ''' device, then calls Sleep.
    ''' </summary>
    Private Sub Function_Key_Trigger()

        Function_Key = True
        Sleep(200)
    End Sub

    ''' <summary>
    ''' A status of 0 means sound on and shows SP_ON. Any other value shows SP_OFF.
    ''' </summary>
    Public Sub Chang_Mute_Icon(ByVal status)
        If status = 0 Then
            Button_Mute.BackgroundImage = My.Resources.SP_ON
        Else
            Button_Mute.BackgroundImage = My.Resources.SP_OFF
        End If
    End Sub

    ''' <summary>
    ''' Toggles mute between 0 and 1, updates the icon and sends command &amp;H34 with the new
    ''' state. Unlike slider changes, this is sent without checking Function_Key.
    ''' </summary>
    Private Sub Button_Mute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Mute.Click

        If mute_status = 1 Then
            mute_status = 0
        Else
            mute_status = 1
        End If

        Chang_Mute_Icon(mute_status)

        ReportInCounter = ReportInCounter + 1
        Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_VOLUME_DSP_MUTE, mute_status, &HFF)

    End Sub

    ''' <summary>
    ''' Scroll is raised only by user interaction with a slider, not by code assigning Value.
    ''' Setting Function_Key here lets the ValueChanged that follows send the new volume.
    ''' </summary>
    Private Sub TrackBar_Volume_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_VolumeL.Scroll, TrackBar_VolumeR.Scroll
        Function_Key = True

    End Sub

    ''' <summary>
    ''' Refreshes the left level label and mirrors the slider into Udata(0). The label shows the
    ''' distance below Maximum as a negative number. For example, with Maximum 40 and Value 35 it
    ''' reads "-5", and at Maximum it reads " 0".
    ''' </summary>
    Public Sub VolumeL_ValueChanged()
        If TrackBar_VolumeL.Value = TrackBar_VolumeL.Maximum Then
            LAB_Vol_L_Value.Text = " 0"
        Else
            LAB_Vol_L_Value.Text = "-" & TrackBar_VolumeL.Maximum - TrackBar_VolumeL.Value
        End If
        If Udata(0) <> TrackBar_VolumeL.Value Then
            Udata(0) = TrackBar_VolumeL.Value
        End If
    End Sub

    ''' <summary>
    ''' Runs for both user and programmatic changes. The label and Udata(0) are always updated, but
    ''' the device is told only when Function_Key is set.
    ''' </summary>
    Private Sub TrackBar_VolumeL_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_VolumeL.ValueChanged

        VolumeL_ValueChanged()

        'mute off
        If mute_status = 1 Then
            mute_status = 0
            Button_Mute.BackgroundImage = My.Resources.SP_ON
        End If


        ' Command &H30 always carries both channels, Udata(0) and Udata(1), so the device receives
        ' the pair together whichever slider moved.
        If Function_Key = True Then
            ReportInCounter = ReportInCounter + 1
            Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_VOLUME_IC_CH, Udata(0), Udata(1))
        End If
    End Sub

    ''' <summary>
    ''' Right-channel counterpart of VolumeL_ValueChanged. It fills Udata(1) and the right label the
    ''' same way.
    ''' </summary>
    Public Sub VolumeR_ValueChanged()
        If TrackBar_VolumeR.Value = TrackBar_VolumeR.Maximum Then
            LAB_Vol_R_Value.Text = " 0"
        Else
            LAB_Vol_R_Value.Text = "-" & TrackBar_VolumeR.Maximum - TrackBar_VolumeR.Value
        End If
        If Udata(1) <> TrackBar_VolumeR.Value Then
            Udata(1) = TrackBar_VolumeR.Value
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the left handler. It unmutes locally and sends both channel levels with &amp;H30
    ''' when Function_Key is set.
    ''' </summary>
    Private Sub TrackBar_VolumeR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_VolumeR.ValueChanged

        VolumeR_ValueChanged()

        'mute off
        If mute_status = 1 Then
            mute_status = 0
            Button_Mute.BackgroundImage = My.Resources.SP_ON
        End If


        If Function_Key = True Then
            ReportInCounter = ReportInCounter + 1
            Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_VOLUME_IC_CH, Udata(0), Udata(1))
        End If
    End Sub

    ''' <summary>
    ''' Steps both channels up by one only if neither is at Maximum, so the offset between them is
    ''' kept.
    ''' </summary>
    Private Sub Button_Vol_P_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Vol_P.Click

        If TrackBar_VolumeL.Value < TrackBar_VolumeL.Maximum And TrackBar_VolumeR.Value < TrackBar_VolumeR.Maximum Then
            TrackBar_VolumeL.Value = TrackBar_VolumeL.Value + 1
            ' Function_Key is raised between the two assignments. The right channel's change then
            ' sends &H30 with both new values already in Udata.
            Function_Key = True
            TrackBar_VolumeR.Value = TrackBar_VolumeR.Value + 1
        End If

    End Sub

    ''' <summary>
    ''' Steps both channels down by one only if neither is at Minimum, sending once in the same way
    ''' as the plus button.
    ''' </summary>
    Private Sub Button_Vol_M_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Vol_M.Click

        If TrackBar_VolumeL.Value > TrackBar_VolumeL.Minimum And TrackBar_VolumeR.Value > TrackBar_VolumeR.Minimum Then
            TrackBar_VolumeL.Value = TrackBar_VolumeL.Value - 1
            Function_Key = True
            TrackBar_VolumeR.Value = TrackBar_VolumeR.Value - 1
        End If

    End Sub

    ''' <summary>
    ''' Status 1 shows the high-pass icon and enables the subsonic slider. Any other value shows the
    ''' all-pass icon and disables the slider.
    ''' </summary>
    Public Sub Chang_Subsonic_Icon(ByVal status)

        If status = 1 Then
            Button_Subsonic.BackgroundImage = My.Resources.Hpass
            TrackBar_Subsonic.Enabled = True
            LAB_Subsonic_Freq.Enabled = True
        Else
            Button_Subsonic.BackgroundImage = My.Resources.Apass
            TrackBar_Subsonic.Enabled = False
            LAB_Subsonic_Freq.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' Toggles the subsonic filter flag in Udata(2) between 0 and 1. It then sends command &amp;H40
    ''' with the flag and the current frequency index from Udata(3).
    ''' </summary>
    Private Sub Button_Subsonic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Subsonic.Click
        If Udata(2) = 0 Then
            Udata(2) = 1

        Else
            Udata(2) = 0
        End If

        Chang_Subsonic_Icon(Udata(2))

        ' Filter commands raise ReportInCounter by 2 rather than the 1 used by volume and mute.
        ReportInCounter = ReportInCounter + 2
        Send_Data_Command(0, M_Command.COM_SUNSONIC_FILTER, Udata(2), Udata(3))

    End Sub

    ''' <summary>
    ''' Stores the slider index in Udata(3). The label shows index + 15, so index 5 is displayed as
    ''' 20.
    ''' </summary>
    Private Sub TrackBar_Subsonic_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Subsonic.ValueChanged

        Udata(3) = TrackBar_Subsonic.Value

        LAB_Subsonic_Freq.Text = Udata(3) + 15

        If Function_Key = True Then
            ReportInCounter = ReportInCounter + 2
            Send_Data_Command(0, M_Command.COM_SUNSONIC_FILTER, Udata(2), Udata(3))
        End If
    End Sub

    ''' <summary>
    ''' Updates the crossover controls for the three filter modes. The choice is made from Udata(4),
    ''' not from the status argument. Mode 0 disables the crossover slider and labels. Mode 1
    ''' enables them. Mode 2 also enables them and disables the subsonic group.
    ''' </summary>
    Public Sub Chang_Filter_Icon(ByVal status)
        If Udata(4) = 0 Then
            Button_Crossover.BackgroundImage = My.Resources.Apass
            TrackBar_Crossover.Enabled = False
            LAB_Crossover_Freq.Enabled = False
            LAB_Crossover_Slope.Enabled = False
            GroupBox_Subsonic.Enabled = True
        ElseIf Udata(4) = 1 Then
            Button_Crossover.BackgroundImage = My.Resources.Lpass
            TrackBar_Crossover.Enabled = True
            LAB_Crossover_Freq.Enabled = True
            LAB_Crossover_Slope.Enabled = True
            GroupBox_Subsonic.Enabled = True

        Else
            Button_Crossover.BackgroundImage = My.Resources.Hpass
            TrackBar_Crossover.Enabled = True
            LAB_Crossover_Freq.Enabled = True
            LAB_Crossover_Slope.Enabled = True
            GroupBox_Subsonic.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Cycles the crossover mode 0 to 1 to 2 and back to 0. Any value other than 0 or 1 wraps to 0.
    ''' It then sends command &amp;H41 with the mode and the frequency index in Udata(5).
    ''' </summary>
    Private Sub Button_Crossover_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Crossover.Click
        If Udata(4) = 0 Then
            Udata(4) = 1

        ElseIf Udata(4) = 1 Then
            Udata(4) = 2
        Else
            Udata(4) = 0

        End If

        Chang_Filter_Icon(Udata(4))

        ReportInCounter = ReportInCounter + 2
        Send_Data_Command(0, M_Command.COM_CROSSOVER_FILTER, Udata(4), Udata(5))

    End Sub

    ''' <summary>
    ''' Stores the crossover index in Udata(5), and Display_Filter_Frequency_Lable turns it into
    ''' label text. Command &amp;H41 is re-sent with the current mode only for user-driven changes.
    ''' </summary>
    Private Sub TrackBar_Crossover_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Crossover.ValueChanged
        Udata(5) = TrackBar_Crossover.Value
        Display_Filter_Frequency_Lable(Udata(5))

        If Function_Key = True Then
            ReportInCounter = ReportInCounter + 2
            Send_Data_Command(0, M_Command.COM_CROSSOVER_FILTER, Udata(4), Udata(5))
        End If
    End Sub

    ''' <summary>
    ''' The scroll bar is inverted: Udata(6) = 4 - Value. The label shows 6 * Udata(6) + 6 with a
    ''' leading minus. For example, Value 1 gives Udata(6) = 3 and "- 24", because Str puts a space
    ''' before positive numbers.
    ''' </summary>
    Private Sub VScrollBar_Slpoe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar_Slpoe.ValueChanged
        Udata(6) = 4 - VScrollBar_Slpoe.Value

        LAB_Crossover_Slope.Text = "-" & Str(Udata(6) * 6 + 6)

        If Function_Key = True Then

            ReportInCounter = ReportInCounter + 2
            Send_Data_Command(0, M_Command.COM_CROSSOVER_SLOPE, Udata(6), &HFF)
        End If

    End Sub

    ''' <summary>
    ''' Also inverted: Udata(7) = 7 - Value, and each step is worth 45 on the label. For example,
    ''' Value 3 gives Udata(7) = 4 and a label of 180.
    ''' </summary>
    Private Sub VScrollBar_Phase_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar_Phase.ValueChanged

        Udata(7) = 7 - VScrollBar_Phase.Value
        LAB_Phase_Value.Text = Udata(7) * 45

        If Function_Key = True Then
            ReportInCounter = ReportInCounter + 1
            Send_Data_Command(0, M_Command.COM_PHASE_EDGE, Udata(7), &HFF)

        End If

    End Sub

    ''' <summary>
    ''' Sends the trigger state with command &amp;H45. For a user click, Windows Forms raises
    ''' CheckedChanged before Click, so Udata(9) already holds the new state here.
    ''' </summary>
    Private Sub CheckBox_Trigger_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_Trigger.Click
        ReportInCounter = ReportInCounter + 1
        Send_Data_Command(0, M_Command.COM_TRIGGER, Udata(9), &HFF)

    End Sub

    ''' <summary>
    ''' Keeps Udata(9) at 1 when checked and 0 when unchecked, ready for the Click handler to send.
    ''' </summary>
    Private Sub CheckBox_Trigger_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_Trigger.CheckedChanged
        If CheckBox_Trigger.Checked = True Then
            Udata(9) = 1
        Else
            Udata(9) = 0
        End If
    End Sub

    ''' <summary>
    ''' Shared by all four memory buttons. CheckedChanged fires for both the button being cleared
    ''' and the one being set, so Frame_Memory_Display runs twice per switch.
    ''' </summary>
    Private Sub RadioButton_Mem1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_Mem1.CheckedChanged, RadioButton_Mem2.CheckedChanged, RadioButton_Mem3.CheckedChanged, RadioButton_Mem4.CheckedChanged

        Frame_Memory_Display()


    End Sub

    ''' <summary>
    ''' Command &amp;H47 with sub-code 0 stores the current settings in the slot held by
    ''' memory_index.
    ''' </summary>
    Private Sub Button_Store_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Store.Click

        ReportInCounter = ReportInCounter + 1
        Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_MEMORY, M_Command.MEM_STORE, memory_index)

    End Sub

    ''' <summary>
    ''' The same command with sub-code 1 recalls the slot. ReportInCounter is raised by 16 here, and
    ''' the Recall button is disabled before Sleep is called.
    ''' </summary>
    Private Sub Button_Recall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Recall.Click

        ReportInCounter = ReportInCounter + 16
        Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_MEMORY, M_Command.MEM_RECALL, memory_index)
        Button_Recall.Enabled = False
        Sleep(1000)
    End Sub

    ''' <summary>
    ''' Shared Click handler for the six EQ choices. It sends command &amp;H48 with the preset
    ''' number in Udata(8). When a new choice is made, its CheckedChanged handler has already run,
    ''' storing Udata(8) and setting Function_Key.
    ''' </summary>
    Private Sub RadioButton_EQ_Def_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_EQ_Def.Click, RadioButton_EQ_Music.Click, RadioButton_EQ_Movie.Click, RadioButton_EQ_Dynamic.Click, RadioButton_EQ_Impact.Click, RadioButton_EQ_User.Click

        If Function_Key = True Then
            ReportInCounter = ReportInCounter + 7
            Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_MODE, Udata(8), &HFF)
            Sleep(100)
        End If
    End Sub

    ''' <summary>
    ''' Each preset handler reacts only to the button becoming checked, not to it being cleared. It
    ''' locks the gain sliders, reloads the current page and records the preset number.
    ''' </summary>
    Private Sub RadioButton_EQ_Def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_EQ_Def.CheckedChanged
        If RadioButton_EQ_Def.Checked Then
            TrackBar_EQ_Bar(False)
            Show_Eq_Page_TrackBar()
            Udata(8) = 0
            Function_Key = True
        End If
    End Sub

    Private Sub RadioButton_EQ_Music_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_EQ_Music.CheckedChanged
        If RadioButton_EQ_Music.Checked Then
            TrackBar_EQ_Bar(False)
            Show_Eq_Page_TrackBar()
            Udata(8) = 1
            Function_Key = True
        End If
    End Sub

    Private Sub RadioButton_EQ_Movie_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_EQ_Movie.CheckedChanged
        If RadioButton_EQ_Movie.Checked Then
            TrackBar_EQ_Bar(False)
            Show_Eq_Page_TrackBar()
            Udata(8) = 2
            Function_Key = True
        End If
    End Sub

    Private Sub RadioButton_EQ_Dynamic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_EQ_Dynamic.CheckedChanged
        If RadioButton_EQ_Dynamic.Checked Then
            TrackBar_EQ_Bar(False)
            Show_Eq_Page_TrackBar()
            Udata(8) = 3
            Function_Key = True
        End If
    End Sub

    Private Sub RadioButton_EQ_Impact_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_EQ_Impact.CheckedChanged
        If RadioButton_EQ_Impact.Checked Then
            TrackBar_EQ_Bar(False)
            Show_Eq_Page_TrackBar()
            Udata(8) = 4
            Function_Key = True
        End If
    End Sub

    ''' <summary>
    ''' Only the user preset (5) unlocks the gain sliders for editing. The built-in presets 0-4
    ''' leave them disabled.
    ''' </summary>
    Private Sub RadioButton_EQ_User_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_EQ_User.CheckedChanged
        If RadioButton_EQ_User.Checked Then
            TrackBar_EQ_Bar(True)
            Show_Eq_Page_TrackBar()
            Udata(8) = 5
            Function_Key = True
        End If
    End Sub

    ''' <summary>
    ''' Any drag on one of the fifteen band sliders marks the following ValueChanged as user-driven,
    ''' so that band is sent to the device.
    ''' </summary>
    Private Sub TrackBar_EQ_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g15.Scroll, TrackBar_g14.Scroll, TrackBar_g13.Scroll, TrackBar_g12.Scroll, TrackBar_g11.Scroll, TrackBar_g10.Scroll, TrackBar_g9.Scroll, TrackBar_g8.Scroll, TrackBar_g7.Scroll, TrackBar_g6.Scroll, TrackBar_g5.Scroll, TrackBar_g4.Scroll, TrackBar_g3.Scroll, TrackBar_g2.Scroll, TrackBar_g1.Scroll
        Function_Key = True

    End Sub

    ''' <summary>
    ''' Stores the slider into Eq_Gain at slot + 15 * eq_page, so on page 1 this slider writes band
    ''' 15. The label text comes from Eq_Text.
    ''' </summary>
    Private Sub TrackBar_g1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g1.ValueChanged

        Eq_Gain(0 + 15 * eq_page) = TrackBar_g1.Value
        Label_g1.Text = Eq_Text(TrackBar_g1.Value)

        ' Only a user edit updates Eq_Gain_Backup. This lets a reload in Show_Eq_Page_TrackBar
        ' restore the value after the band was parked at 10.
        If Function_Key = True Then
            Eq_Gain_Backup(0 + 15 * eq_page) = Eq_Gain(0 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            ' Command &H49 carries the absolute band index and its gain: band 0 on page 0, band 15
            ' otherwise.
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 0, Eq_Gain(0))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 15, Eq_Gain(15))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same flow for the second slider: band 1 on page 0 and band 16 on the other page.
    ''' </summary>
    Private Sub TrackBar_g2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g2.ValueChanged
        Eq_Gain(1 + 15 * eq_page) = TrackBar_g2.Value
        Label_g2.Text = Eq_Text(TrackBar_g2.Value)
        If Function_Key = True Then
            Eq_Gain_Backup(1 + 15 * eq_page) = Eq_Gain(1 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 1, Eq_Gain(1))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 16, Eq_Gain(16))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Third slider, handling band 2 or band 17.
    ''' </summary>
    Private Sub TrackBar_g3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g3.ValueChanged
        Eq_Gain(2 + 15 * eq_page) = TrackBar_g3.Value
        Label_g3.Text = Eq_Text(TrackBar_g3.Value)
        If Function_Key = True Then
            Eq_Gain_Backup(2 + 15 * eq_page) = Eq_Gain(2 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 2, Eq_Gain(2))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 17, Eq_Gain(17))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fourth slider, handling band 3 or band 18.
    ''' </summary>
    Private Sub TrackBar_g4_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g4.ValueChanged
        Eq_Gain(3 + 15 * eq_page) = TrackBar_g4.Value
        Label_g4.Text = Eq_Text(TrackBar_g4.Value)
        If Function_Key = True Then
            Eq_Gain_Backup(3 + 15 * eq_page) = Eq_Gain(3 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 3, Eq_Gain(3))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 18, Eq_Gain(18))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fifth slider, handling band 4 or band 19. The backup and the send happen only for
    ''' user-driven changes.
    ''' </summary>
    Private Sub TrackBar_g5_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g5.ValueChanged
        Eq_Gain(4 + 15 * eq_page) = TrackBar_g5.Value
        Label_g5.Text = Eq_Text(TrackBar_g5.Value)
        If Function_Key = True Then
            Eq_Gain_Backup(4 + 15 * eq_page) = Eq_Gain(4 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 4, Eq_Gain(4))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 19, Eq_Gain(19))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sixth slider, handling band 5 or band 20.
    ''' </summary>
    Private Sub TrackBar_g6_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g6.ValueChanged
        Eq_Gain(5 + 15 * eq_page) = TrackBar_g6.Value
        Label_g6.Text = Eq_Text(TrackBar_g6.Value)
        If Function_Key = True Then
            Eq_Gain_Backup(5 + 15 * eq_page) = Eq_Gain(5 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 5, Eq_Gain(5))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 20, Eq_Gain(20))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Seventh slider, handling band 6 or band 21.
    ''' </summary>
    Private Sub TrackBar_g7_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g7.ValueChanged
        Eq_Gain(6 + 15 * eq_page) = TrackBar_g7.Value
        Label_g7.Text = Eq_Text(TrackBar_g7.Value)
        If Function_Key = True Then
            Eq_Gain_Backup(6 + 15 * eq_page) = Eq_Gain(6 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 6, Eq_Gain(6))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 21, Eq_Gain(21))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Eighth slider, handling band 7 or band 22. It follows the same index rule of slot + 15 *
    ''' eq_page.
    ''' </summary>
    Private Sub TrackBar_g8_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_g8.ValueChanged
        Eq_Gain(7 + 15 * eq_page) = TrackBar_g8.Value
        Label_g8.Text = Eq_Text(TrackBar_g8.Value)
        If Function_Key = True Then
            Eq_Gain_Backup(7 + 15 * eq_page) = Eq_Gain(7 + 15 * eq_page)

            ReportInCounter = ReportInCounter + 1
            If eq_page = 0 Then
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 7, Eq_Gain(7))
            Else
                Send_Data_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_EQ_GAIN, 22, Eq_Gain(22))
            End If
        End If
    End Sub
End Class
