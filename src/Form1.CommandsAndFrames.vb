Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends a short command frame: header byte &amp;H23, then the device byte, then the command
    ''' byte. After the exchange it blocks the UI thread for 150 ms before returning, which also
    ''' spaces out back-to-back commands.
    ''' </summary>
    Public Sub Send_Oder_Command(ByVal device As Byte, ByVal command As Byte)
        Dim OutPutReport(3) As Byte

        OutPutReport(0) = M_Command.COM_LEAD_CHAR
        OutPutReport(1) = device
        OutPutReport(2) = command

        ' The array has four elements, but only the first three bytes are passed as the report
        ' length.
        ExchangeOutputReports(OutPutReport, 3)
        Function_Key = False
        Sleep(150)
        If DEBUG_EN = True Then
            ' Command &H1C is sent but not written to the debug log; every other command is.
            If OutPutReport(2) = M_Command.COM_CONNECT_CHECK Then

            Else
                ' New entries are prepended, so the newest line is always at the top of the log.
                TextBox_Debug.Text = "TX: " + Hex(OutPutReport(0)) + " " + Hex(OutPutReport(1)) + " " + Hex(OutPutReport(2)) + " " + vbNewLine + TextBox_Debug.Text
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same as Send_Oder_Command but with two data bytes after the command, giving a five-byte
    ''' frame sent as one report.
    ''' </summary>
    Public Sub Send_Data_Command(ByVal device As Byte, ByVal command As Byte, ByVal data1 As Byte, ByVal data2 As Byte)
        Dim OutPutReport(4) As Byte

        OutPutReport(0) = M_Command.COM_LEAD_CHAR
        OutPutReport(1) = device
        OutPutReport(2) = command
        OutPutReport(3) = data1
        OutPutReport(4) = data2
        ExchangeOutputReports(OutPutReport, 5)
        Function_Key = False
        Sleep(150)
        If DEBUG_EN = True Then
            TextBox_Debug.Text = "TX: " + Hex(OutPutReport(0)) + " " + Hex(OutPutReport(1)) + " " + Hex(OutPutReport(2)) + " " + Hex(OutPutReport(3)) + " " + Hex(OutPutReport(4)) + vbNewLine + TextBox_Debug.Text
        End If

    End Sub
    ''' <summary>
    ''' Sets the starting state, then probes for the HID device. A single &amp;H12 request is sent
    ''' to device &amp;HFF only when the device is found.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DEBUG_EN = False
        If DEBUG_EN = True Then

        Else
            ' Without debug the form is shrunk to hide the log pane. The width is three times the
            ' gain group's left offset plus its width, so an offset of 12 and a width of 500 give
            ' 536.
            Me.Width = GroupBox_Gain.Location.X * 3 + GroupBox_Gain.Size.Width
            ' The height ends 40 pixels below the bottom of the status strip.
            Me.Height = StatusStrip1.Location.Y + StatusStrip1.Size.Height + 40
            TextBox_Debug.Visible = False
            Button_Clear.Visible = False
            Button1.Visible = False
        End If

        Factory_Test = False
        sn_first_save = True
        Load_Status = False
        freq_head = 0
        freq_tail = 30
        eq_page = 0
        ' Fills the band labels for page 0 before any device data is needed.
        Show_Eq_Page_Freq()
        Port_Err = False
        myDeviceDetected = FindTheHid()
        If myDeviceDetected = True Then
            ' Port_Ready is only ever set to True here. If no device is found, nothing is sent.
            Port_Ready = True
        End If

        If Port_Ready = True Then
            Call Send_Oder_Command(M_Command.DEFUALT_DEVICE, M_Command.COM_LOAD_DATAS)
            ReportInCounter = 16
            ' Factory_Test was set to False above, so cks_link is not set on this path.
            If Factory_Test = True Then
                cks_link = True
            End If
            Sleep(50)
        End If
    End Sub
    ''' <summary>
    ''' Redraws every group from Udata in a fixed order, ending with the band labels for the current
    ''' EQ page.
    ''' </summary>
    Public Sub All_Frame_Display()
        Call Frame_Volume_Display()
        Call Frame_Subsonic_Display()
        Call Frame_Filter_Display()
        Call Frame_Phase_Display()
        Call Frame_ExternalTrigger_Display()
        Call Frame_Memory_Display()
        Call Frame_EqMode_Display()
        Call Show_Eq_Page_Freq()

    End Sub
    ''' <summary>
    ''' The parameter is an Object, so each Enabled assignment converts it to Boolean at run time.
    ''' </summary>
    Public Sub GroupBox_Enable(ByVal en As Object)
        GroupBox_Volume.Enabled = en

        GroupBox_Subsonic.Enabled = en

        GroupBox_Filter.Enabled = en

        GroupBox_Phase.Enabled = en

        GroupBox_ExternalTrigger.Enabled = en

        GroupBox_Memory.Enabled = en

        GroupBox_EqMode.Enabled = en

        GroupBox_Gain.Enabled = en
    End Sub
    ''' <summary>
    ''' TrackBar.ValueChanged fires only when Value really changes. When the bar already matches
    ''' Udata, the Else branch calls the update routine itself so the refresh still happens. A Udata
    ''' value outside the bar's Minimum to Maximum range throws on assignment.
    ''' </summary>
    Public Sub Frame_Volume_Display()
        If TrackBar_VolumeL.Value <> Udata(0) Then
            TrackBar_VolumeL.Value = Udata(0)
        Else
            Call VolumeL_ValueChanged()
        End If

        If TrackBar_VolumeR.Value <> Udata(1) Then
            TrackBar_VolumeR.Value = Udata(1)
        Else
            Call VolumeR_ValueChanged()
        End If

        Call Chang_Mute_Icon(mute_status)

        GroupBox_Volume.Enabled = True
    End Sub
    ''' <summary>
    ''' The label shows Udata(3) plus 15, so a stored 5 reads 20. When the bar already matches, no
    ''' change event fires, so the label is set here instead.
    ''' </summary>
    Public Sub Frame_Subsonic_Display()

        If TrackBar_Subsonic.Value <> Udata(3) Then
            TrackBar_Subsonic.Value = Udata(3)
        Else
            LAB_Subsonic_Freq.Text = Udata(3) + 15
        End If

        Call Chang_Subsonic_Icon(Udata(2))
        GroupBox_Subsonic.Enabled = True
    End Sub
    ''' <summary>
    ''' Positions up to 75 are linear: the label is the position plus 50, so 30 gives 80 and 75
    ''' gives 125. From 76 on, the position indexes the table from its start, so 76 gives 132 and
    ''' 135, the last of the 60 entries, gives 4000. A position above 135 is past the end of the
    ''' table.
    ''' </summary>
    Public Sub Display_Filter_Frequency_Lable(ByVal freq As Integer)
        Dim p As Integer
        Dim freqTable() As Integer = {132, 140, 150, 160, 170, 180, 190, 200, 212, 223, 236, 250, 265, 280, 297, 315, 334, 354, 375, 400, 420, 445, 472, 500, 530, 561, 595, 630, 667, 707, 750, 800, 841, 891, 944, 1000, 1060, 1120, 1190, 1250, 1330, 1410, 1500, 1600, 1680, 1780, 1890, 2000, 2120, 2230, 2360, 2500, 2650, 2800, 2970, 3150, 3340, 3540, 3750, 4000}
        If (freq > 75) Then
            p = freq - 76
            LAB_Crossover_Freq.Text = freqTable(p)
        Else
            LAB_Crossover_Freq.Text = freq + 50
        End If
    End Sub
    ''' <summary>
    ''' Uses the same match-or-refresh pattern as the volume bars for the crossover bar and the
    ''' slope bar.
    ''' </summary>
    Public Sub Frame_Filter_Display()
        If TrackBar_Crossover.Value <> Udata(5) Then
            TrackBar_Crossover.Value = Udata(5)
        Else
            Call Display_Filter_Frequency_Lable(Udata(5))
        End If

        ' The slope scroll bar is inverted: it holds 4 minus the stored slope, so stored 0 sits at
        ' position 4.
        If VScrollBar_Slpoe.Value <> (4 - Udata(6)) Then
            VScrollBar_Slpoe.Value = 4 - Udata(6)
        Else
            ' The slope is the stored value times 6 plus 6, giving 6 to 30 for 0 to 4. Str puts a
            ' space before a non-negative number, so stored 3 shows "- 24".
            LAB_Crossover_Slope.Text = "-" & Str(Udata(6) * 6 + 6)
        End If

        Call Chang_Filter_Icon(Udata(4))

        GroupBox_Filter.Enabled = True
    End Sub
    Public Sub Frame_Phase_Display()

        ' The phase scroll bar is inverted against Udata(7) with 7 as the top. The label is the
        ' stored step times 45, so step 3 shows 135.
        If VScrollBar_Phase.Value <> (7 - Udata(7)) Then
            VScrollBar_Phase.Value = 7 - Udata(7)
        Else
            LAB_Phase_Value.Text = Udata(7) * 45
        End If

        GroupBox_Phase.Enabled = True
    End Sub
    Public Sub Frame_ExternalTrigger_Display()

        ' Only the values 0 and 1 change the box; any other value leaves it as it is. Setting
        ' Checked can raise CheckedChanged.
        If (CheckBox_Trigger.Checked = True And Udata(9) = 0) Then
            CheckBox_Trigger.Checked = False

        ElseIf (CheckBox_Trigger.Checked = False And Udata(9) = 1) Then
            CheckBox_Trigger.Checked = True
        End If

        GroupBox_ExternalTrigger.Enabled = True
    End Sub
    ''' <summary>
    ''' Reads the slot from the UI radio buttons, not from Udata. Slot 4 can be recalled but not
    ''' stored. With no slot checked, both buttons are disabled and memory_index keeps its previous
    ''' value.
    ''' </summary>
    Public Sub Frame_Memory_Display()

        If (RadioButton_Mem1.Checked = True) Then         'Display Memory Enable !
            Button_Store.Enabled = True
            Button_Recall.Enabled = True
            memory_index = 0
        ElseIf (RadioButton_Mem2.Checked = True) Then
            Button_Store.Enabled = True
            Button_Recall.Enabled = True
            memory_index = 1
        ElseIf (RadioButton_Mem3.Checked = True) Then
            Button_Store.Enabled = True
            Button_Recall.Enabled = True
            memory_index = 2
        ElseIf (RadioButton_Mem4.Checked = True) Then
            Button_Store.Enabled = False
            Button_Recall.Enabled = True
            memory_index = 3
        Else
            Button_Store.Enabled = False
            Button_Recall.Enabled = False
        End If

        GroupBox_Memory.Enabled = True
    End Sub
    Public Sub Frame_EqMode_Display()

        ' For each mode 0 to 5: if its radio button is already checked, no CheckedChanged event
        ' will fire, so the bars are refreshed directly; otherwise checking the button is left to
        ' start the refresh. Only User mode passes True to TrackBar_EQ_Bar. A value above 5
        ' changes nothing.
        If Udata(8) = 0 Then 'Default
            If RadioButton_EQ_Def.Checked = True Then
                Call TrackBar_EQ_Bar(False)
                Call Show_Eq_Page_TrackBar()
            Else
                RadioButton_EQ_Def.Checked = True
            End If

        ElseIf Udata(8) = 1 Then 'Music
            If RadioButton_EQ_Music.Checked = True Then
                Call TrackBar_EQ_Bar(False)
                Call Show_Eq_Page_TrackBar()
            Else
                RadioButton_EQ_Music.Checked = True
            End If
        ElseIf Udata(8) = 2 Then 'Movie
            If RadioButton_EQ_Movie.Checked = True Then
                Call TrackBar_EQ_Bar(False)
                Call Show_Eq_Page_TrackBar()
            Else
                RadioButton_EQ_Movie.Checked = True
            End If
        ElseIf Udata(8) = 3 Then 'Dynamic
            If RadioButton_EQ_Dynamic.Checked = True Then
                Call TrackBar_EQ_Bar(False)
                Call Show_Eq_Page_TrackBar()
            Else
                RadioButton_EQ_Dynamic.Checked = True
            End If
        ElseIf Udata(8) = 4 Then 'Impact
            If RadioButton_EQ_Impact.Checked = True Then
                Call TrackBar_EQ_Bar(False)
                Call Show_Eq_Page_TrackBar()
            Else
                RadioButton_EQ_Impact.Checked = True
            End If
        ElseIf Udata(8) = 5 Then 'User
            If RadioButton_EQ_User.Checked = True Then
                Call TrackBar_EQ_Bar(True)
                Call Show_Eq_Page_TrackBar()
            Else
                RadioButton_EQ_User.Checked = True
            End If
        End If
        Function_Key = False
        GroupBox_EqMode.Enabled = True
    End Sub
    ''' <summary>
    ''' Toggles between the two pages, swaps the arrow image to point the other way, and then
    ''' redraws both the band labels and the bar positions for the new page.
    ''' </summary>
    Private Sub Button_EQ_Page_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_EQ_Page.Click
        If (eq_page = 0) Then
            eq_page = 1
            Button_EQ_Page.BackgroundImage = My.Resources.sig_left
        Else
            eq_page = 0
            Button_EQ_Page.BackgroundImage = My.Resources.sig_right
        End If
        Call Show_Eq_Page_Freq()
        Call Show_Eq_Page_TrackBar()
    End Sub
    ''' <summary>
    ''' Fifteen labels are shared by two pages of fifteen bands each. Page 0 covers 20 to 500 Hz and
    ''' page 1 covers 630 Hz to 16 kHz, both in third-octave steps. Any eq_page other than 0 shows
    ''' the upper page.
    ''' </summary>
    Public Sub Show_Eq_Page_Freq()
        If (eq_page = 0) Then
            Label_f1.Text = "20"
            Label_f2.Text = "25"
            Label_f3.Text = "31"
            Label_f4.Text = "40"
            Label_f5.Text = "50"
            Label_f6.Text = "63"
            Label_f7.Text = "80"
            Label_f8.Text = "100"
            Label_f9.Text = "125"
            Label_f10.Text = "160"
            Label_f11.Text = "200"
            Label_f12.Text = "250"
            Label_f13.Text = "315"
            Label_f14.Text = "400"
            Label_f15.Text = "500"
        Else
            Label_f1.Text = "630"
            Label_f2.Text = "800"
            ' On the upper page K stands for thousands, and a digit after the K continues the
            ' number, so "1K25" is 1250 and "3K15" is 3150.
            Label_f3.Text = "1K"
            Label_f4.Text = "1K25"
            Label_f5.Text = "1K6"
            Label_f6.Text = "2K"
            Label_f7.Text = "2K5"
            Label_f8.Text = "3K15"
            Label_f9.Text = "4K"
            Label_f10.Text = "5K"
            Label_f11.Text = "6K3"
            Label_f12.Text = "8K"
            Label_f13.Text = "10K"
            Label_f14.Text = "12K5"
            Label_f15.Text = "16K"
        End If
    End Sub

End Class
