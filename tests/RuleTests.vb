' Checks Form1's display, band-range and save-format rules on a window that is constructed but
' never shown. Run calls private methods by reflection, and the field helpers read and set private
' state. No message loop runs, so the save test runs the save on its own thread while its dialog
' is answered.
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>The rules the panel and the menus rest on, worked on a window that is made but not started.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Finds an instance method of either visibility by name; args must match its parameters.
    ''' </summary>
    Shared Function Run(ByVal f As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(f, args)
    End Function

    <Fact>
    Sub EqText_SignsTheGainAroundTen()
        Using f As New XJ1000FR.Form1()
            Assert.Equal("-3", CStr(Run(f, "Eq_Text", 7)))
            ' Gain 10 means zero and gets a leading space in place of a sign.
            Assert.Equal(" 0", Run(f, "Eq_Text", 10))
            Assert.Equal("+3", Run(f, "Eq_Text", 13))
        End Using
    End Sub

    <Fact>
    Sub FilterFrequencyLabel_IsLinearTo75ThenFromTheTable()
        Using f As New XJ1000FR.Form1()
            Dim label As Label = Ctl(Of Label)(f, "LAB_Crossover_Freq")
            ' Up to position 75 the label is linear; from 76 on it comes from a table.
            f.Display_Filter_Frequency_Lable(75)
            Assert.Equal("125", label.Text)
            f.Display_Filter_Frequency_Lable(76)
            Assert.Equal("132", label.Text)
            f.Display_Filter_Frequency_Lable(135)
            Assert.Equal("4000", label.Text)
        End Using
    End Sub

    <Fact>
    Sub EqPage_ParksTheBandsOutsideTheRange()
        Using f As New XJ1000FR.Form1()
            SetField(f, "freq_head", CByte(2))
            SetField(f, "freq_tail", CByte(20))
            Dim gains As Byte() = CType(GetField(f, "Eq_Gain"), Byte())
            For i As Integer = 0 To 30
                ' Band i holds i Mod 7 + 5, so band 1 holds 6 and band 2 holds 7.
                gains(i) = CByte(i Mod 7 + 5)
            Next
            f.Show_Eq_Page_TrackBar()
            ' Band 1 lies below head 2, so its slider parks at 10, disabled, instead of showing 6.
            Assert.True(Ctl(Of TrackBar)(f, "TrackBar_g2").Value = 10 AndAlso Not Ctl(Of TrackBar)(f, "TrackBar_g2").Enabled)
            Assert.True(Ctl(Of TrackBar)(f, "TrackBar_g3").Value = 7 AndAlso Ctl(Of TrackBar)(f, "TrackBar_g3").Enabled)
            Assert.True(Ctl(Of TrackBar)(f, "TrackBar_g15").Enabled)
            SetField(f, "eq_page", CByte(1))
            f.Show_Eq_Page_TrackBar()
            ' On page 1, g6 holds band 20, the tail (20 Mod 7 + 5 = 11). Band 21, on g7, is past
            ' the tail and parked.
            Assert.True(Ctl(Of TrackBar)(f, "TrackBar_g6").Value = 11 AndAlso Ctl(Of TrackBar)(f, "TrackBar_g6").Enabled)
            Assert.True(Ctl(Of TrackBar)(f, "TrackBar_g7").Value = 10 AndAlso Not Ctl(Of TrackBar)(f, "TrackBar_g7").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Crossover mode 1 keeps bands 1 to 13 and mode 2 keeps 15 to 29. With subsonic and crossover
    ''' both off, bands 0 to 29 are all in range.
    ''' </summary>
    <Theory>
    <InlineData(1, 100, 1, 5, 1, 13)>
    <InlineData(2, 100, 1, 5, 15, 29)>
    <InlineData(0, 100, 0, 5, 0, 29)>
    Sub BandRange_FollowsTheFilters(ByVal mode As Byte, ByVal position As Byte, ByVal subsonic As Byte, ByVal subsonicFreq As Byte, ByVal head As Byte, ByVal tail As Byte)
        Using f As New XJ1000FR.Form1()
            Dim u As Byte() = Udata(f)
            u(2) = subsonic : u(3) = subsonicFreq : u(4) = mode : u(5) = position
            Run(f, "Set_EQ_Freq_Index")
            Assert.Equal(head, GetField(f, "freq_head"))
            Assert.Equal(tail, GetField(f, "freq_tail"))
        End Using
    End Sub

    <Fact>
    Sub SaveFormat_UppercaseHexNoLeadingZerosNoLastNewline()
        Using f As New XJ1000FR.Form1()
            Dim matrix As Byte(,) = CType(GetField(f, "Load_data_matrix"), Byte(,))
            ' Row 0's sum is 5 + 171 = 176, written B0. Row 4's sum is 255, written FF. Untouched
            ' rows are 45 zeros and a 0 sum.
            matrix(0, 0) = 5 : matrix(0, 1) = 171 : matrix(4, 44) = 255
            Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
            ' The save blocks in its file dialog, so it runs on its own thread, and the dialog is
            ' answered until that thread ends.
            Dim save As New Threading.Thread(AddressOf f.Save_Data_To_File)
            save.Start()
            AnswerUntil(Function() Not save.IsAlive, FileName(path))
            Dim zeros As Func(Of Integer, String) = Function(n) String.Concat(Enumerable.Repeat("0 ", n))
            Dim empty As String = zeros(45) & "0" & vbCrLf
            ' There is no CRLF after the last row.
            Assert.Equal("5 AB " & zeros(43) & "B0" & vbCrLf & empty & empty & empty & zeros(44) & "FF FF", IO.File.ReadAllText(path))
        End Using
    End Sub
End Class
