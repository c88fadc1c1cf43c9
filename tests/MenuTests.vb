' Runs the Load, Save, Write, Connect, About and Exit menu commands on a live window and answers
' each dialog the command opens. SettingsFile and Banks build a file that Load accepts. Each test
' then reads the outcome from labels, sliders and private fields. Answer waits for each command to
' finish before the next one starts, so chained commands such as Load then Write act on settled
' data.
Imports System.Windows.Forms
Imports Xunit

''' <summary>The menu commands, with their message boxes and file dialogs answered as a user does.</summary>
Public Class MenuTests
    ''' <summary>Five lines of 45 hex bytes and the low byte of their sum, CRLF between lines.</summary>
    Shared Function SettingsFile(ByVal rows As Byte()()) As String
        Dim path As String = IO.Path.GetTempFileName()
        Dim lines As New List(Of String)
        For Each row As Byte() In rows
            ' Hex writes uppercase with no leading zeros. The last token is the row's byte sum
            ' modulo 256, so a row holding only 5 and 171 would end in B0.
            lines.Add(String.Join(" ", row.Select(Function(b) Hex(b))) & " " & Hex(row.Sum(Function(b) CInt(b)) Mod 256))
        Next
        ' The rows are joined without a final CRLF, so splitting on CRLF gives exactly five rows.
        IO.File.WriteAllText(path, String.Join(vbCrLf, lines))
        Return path
    End Function

    ''' <summary>Low-pass at position 100, subsonic on at 5, User EQ with gains 11 to 13.</summary>
    Shared Function Banks() As Byte()()
        Dim rows(4)() As Byte
        For b As Integer = 0 To 4
            rows(b) = New Byte(44) {}
            ' Within the first 14 bytes, only byte 0 differs between rows: it is 60 plus the row
            ' index, which tells the rows apart. The last row starts with 64.
            Array.Copy(New Byte() {CByte(60 + b), 61, 1, 5, 1, 100, 2, 3, 5, 1, 0, 0, 0, 0}, rows(b), 14)
            For i As Integer = 14 To 44
                ' Mod binds tighter than +, so the gains from byte 14 onward run 13, 11, 12, and
                ' so on. Band 0 gets 13 and band 1 gets 11.
                rows(b)(i) = CByte(11 + i Mod 3)
            Next
        Next
        Return rows
    End Function

    <Fact>
    Sub Load_ShowsAGoodFile()
        Dim f As XJ1000FR.Form1 = Start()
        Dim said As String = Answer(f, AddressOf MenuItemOf(f, "LoadToolStripMenuItem").PerformClick, FileName(SettingsFile(Banks())))
        Assert.Equal("Successfully loaded file .", said)
        ' -16 is 80 minus the fifth row's first byte, 64, so the panel shows that row.
        Assert.Equal("-16", TextOf(f, "LAB_Vol_L_Value"))
        Assert.Equal("530", TextOf(f, "LAB_Crossover_Freq"))
        Assert.True(Ctl(Of RadioButton)(f, "RadioButton_EQ_User").Checked)
        ' For this row the band range is 1 to 13. Band 0 falls outside it, so slider g1 parks at
        ' 10 instead of 13, while g2 shows band 1's 11.
        Assert.Equal(CByte(1), GetField(f, "freq_head"))
        Assert.Equal(CByte(13), GetField(f, "freq_tail"))
        Assert.Equal(10, Ctl(Of TrackBar)(f, "TrackBar_g1").Value)
        Assert.Equal(11, Ctl(Of TrackBar)(f, "TrackBar_g2").Value)
        ' Volume stays disabled after a load and is enabled only once the file is written.
        Assert.False(Ctl(Of GroupBox)(f, "GroupBox_Volume").Enabled)
        Finish(f)
    End Sub

    <Theory>
    <InlineData("checksum")>
    <InlineData("lines")>
    <InlineData("tokens")>
    Sub Load_RefusesABadFile(ByVal fault As String)
        Dim f As XJ1000FR.Form1 = Start()
        Dim before As String = TextOf(f, "LAB_Vol_L_Value")
        Dim path As String = SettingsFile(Banks())
        Dim text As String = IO.File.ReadAllText(path)
        ' Each fault leaves the rest of the file intact. "3D" turns row 0's first byte from 3C
        ' (60) into 61 but keeps the old sum token. Cutting at the last CRLF leaves four rows. A
        ' leading "0 " gives row 0 47 tokens.
        If fault = "checksum" Then text = "3D" & text.Substring(2)
        If fault = "lines" Then text = text.Substring(0, text.LastIndexOf(vbCrLf))
        If fault = "tokens" Then text = "0 " & text
        IO.File.WriteAllText(path, text)
        Dim said As String = Answer(f, AddressOf MenuItemOf(f, "LoadToolStripMenuItem").PerformClick, FileName(path))
        Assert.Equal("An error occurred opening file data .", said)
        ' A refused file must leave the panel and Load_Status as they were.
        Assert.Equal(before, TextOf(f, "LAB_Vol_L_Value"))
        Assert.False(GetField(f, "Load_Status"))
        Finish(f)
    End Sub

    <Fact>
    Sub Save_WritesTheUnitsBanksInTheLoadFormat()
        Dim f As XJ1000FR.Form1 = Start()
        ' 33 is hex 21, the token the saved fifth row must begin with.
        Drag(f, "TrackBar_VolumeL", 33)
        Settle(f)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        ' The click returns before the dialog opens, so the test waits for the status strip's
        ' first item to show. It then answers dialogs until the file exists.
        OnUi(f, AddressOf MenuItemOf(f, "SaveToolStripMenuItem").PerformClick)
        Assert.True(Pump(Function() Ctl(Of StatusStrip)(f, "StatusStrip1").Items(0).Visible))
        AnswerUntil(Function() IO.File.Exists(path), FileName(path))
        Assert.True(IO.File.Exists(path))
        Dim rows() As String = IO.File.ReadAllText(path).Split(New String() {vbCrLf}, StringSplitOptions.None)
        Assert.Equal(5, rows.Length)
        Assert.Equal("21", rows(4).Split(" "c)(0))
        ' Reloading the saved file shows that Save writes what Load accepts.
        Dim said As String = Answer(f, AddressOf MenuItemOf(f, "LoadToolStripMenuItem").PerformClick, FileName(path))
        Assert.Equal("Successfully loaded file .", said)
        Settle(f)
        Finish(f)
    End Sub

    <Fact>
    Sub Write_SendsALoadedFileToTheUnit()
        Dim f As XJ1000FR.Form1 = Start()
        ' Without a loaded file, Write only shows a message.
        Assert.Equal("Please load the data file.", Answer(f, AddressOf MenuItemOf(f, "WriteToolStripMenuItem").PerformClick))
        Answer(f, AddressOf MenuItemOf(f, "LoadToolStripMenuItem").PerformClick, FileName(SettingsFile(Banks())))
        Answer(f, AddressOf MenuItemOf(f, "WriteToolStripMenuItem").PerformClick)
        Settle(f)
        Assert.True(Ctl(Of GroupBox)(f, "GroupBox_Volume").Enabled)
        Assert.Equal("-16", TextOf(f, "LAB_Vol_L_Value"))
        ' Recalling memory 2 shows row 1, whose first byte 61 gives -19.
        Click(f, "RadioButton_Mem2")
        Click(f, "Button_Recall")
        Assert.True(Pump(Function() TextOf(f, "LAB_Vol_L_Value") = "-19"))
        Finish(f)
    End Sub

    <Fact>
    Sub Connect_DownloadsTheStateAgainOrSaysTheUnitIsMissing()
        Dim f As XJ1000FR.Form1 = Start()
        Dim shown As String = TextOf(f, "LAB_Phase_Value")
        ' Blanking the label means the old text can come back only if Connect downloads the state
        ' again.
        OnUi(f, Sub() Ctl(Of Label)(f, "LAB_Phase_Value").Text = "")
        Answer(f, AddressOf MenuItemOf(f, "ConnectToolStripMenuItem").PerformClick)
        Assert.True(Pump(Function() TextOf(f, "LAB_Phase_Value") = shown))
        Finish(f)
        ' The variable makes the unit absent for windows opened after it is set. It is cleared
        ' only after the second Connect has answered.
        Environment.SetEnvironmentVariable("XJ1000FR_UNPLUGGED", "1")
        Dim said As String = Nothing
        Dim g As XJ1000FR.Form1 = Open(said)
        Assert.StartsWith("XJ-1000FR doesn't exist !", said)
        said = Answer(g, AddressOf MenuItemOf(g, "ConnectToolStripMenuItem").PerformClick)
        Environment.SetEnvironmentVariable("XJ1000FR_UNPLUGGED", Nothing)
        Assert.StartsWith("XJ-1000FR doesn't exist !", said)
        Assert.False(Ctl(Of GroupBox)(g, "GroupBox_Volume").Enabled)
        OnUi(g, AddressOf g.Close)
    End Sub

    <Fact>
    Sub About_ShowsTheUnitsChecksumAndFuse()
        Dim reports As List(Of Byte()) = Nothing
        Dim f As XJ1000FR.Form1 = StartLogged(reports)
        ' The unit's replies are picked out by their second and third bytes.
        Dim cks As Byte() = reports.Find(Function(r) r(1) = &H24 AndAlso r(2) = &H15)
        Dim fuse As Byte() = reports.Find(Function(r) r(1) = &H24 AndAlso r(2) = &H16)
        Dim said As String = Answer(f, AddressOf MenuItemOf(f, "AboutToolStripMenuItem").PerformClick)
        ' FW pads each byte to two hex digits. Config uses Hex, which does not pad.
        Assert.Contains("FW: " & cks(3).ToString("X2") & cks(4).ToString("X2"), said)
        Assert.Contains("Config: " & Hex(fuse(3)) & Hex(fuse(4)) & Hex(fuse(5)), said)
        Finish(f)
    End Sub

    <Fact>
    Sub Exit_EndsTheProgram()
        ' Windows already titled XJ-1000FR are excluded so the new program's window can be told
        ' apart.
        Dim others() As String = Xdotool("search --name ^XJ-1000FR$")
        Dim exe As String = GetType(XJ1000FR.Form1).Assembly.Location
        Dim program As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
        Dim window As String = Nothing
        Assert.True(Pump(Function()
                             window = Xdotool("search --onlyvisible --name ^XJ-1000FR$").Except(others).FirstOrDefault()
                             Return window IsNot Nothing
                         End Function))
        Threading.Thread.Sleep(3000)
        ' Sends Alt+F, waits one second, then sends x, all to that window.
        Xdotool("key --window " & window & " alt+f sleep 1 key --window " & window & " x")
        Dim ended As Boolean = program.WaitForExit(20000)
        ' A program still running after 20 seconds is killed so it does not outlive the test,
        ' which still fails.
        If Not ended Then program.Kill()
        Assert.True(ended)
    End Sub

    Shared Function Xdotool(ByVal args As String) As String()
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Output is read to the end before waiting, so a full output pipe cannot stall the child.
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Split(New Char() {CChar(vbLf)}, StringSplitOptions.RemoveEmptyEntries)
    End Function
End Class
