' Checks that a logged start shows the state the unit reported. The values come from the report
' whose second and third bytes are &H24 and &H12, together with the report after it. Each label is
' compared with its conversion of those bytes.
Imports System.Windows.Forms
Imports Xunit

Public Class StartTests
    <Fact>
    Sub Start_ShowsTheStateTheUnitSends()
        Dim reports As List(Of Byte()) = Nothing
        Dim f As XJ1000FR.Form1 = StartLogged(reports)
        Dim i As Integer = reports.FindIndex(Function(r) r(1) = &H24 AndAlso r(2) = &H12)
        Dim u As New List(Of Byte)(reports(i).Skip(4).Take(5))
        u.AddRange(reports(i + 1).Skip(1))
        Assert.Equal(If(u(0) = 80, " 0", "-" & (80 - u(0))), TextOf(f, "LAB_Vol_L_Value"))
        Assert.Equal(If(u(1) = 80, " 0", "-" & (80 - u(1))), TextOf(f, "LAB_Vol_R_Value"))
        Assert.Equal(CStr(u(3) + 15), TextOf(f, "LAB_Subsonic_Freq"))
        ' Str pads positive numbers with a leading space, so a slope byte of 1 expects "- 12".
        Assert.Equal("-" & Str(u(6) * 6 + 6), TextOf(f, "LAB_Crossover_Slope"))
        Assert.Equal(CStr(u(7) * 45), TextOf(f, "LAB_Phase_Value"))
        Dim modes() As String = {"Def", "Music", "Movie", "Dynamic", "Impact", "User"}
        Assert.True(Ctl(Of RadioButton)(f, "RadioButton_EQ_" & modes(u(8))).Checked)
        Assert.Equal("LINK: OK!", TextOf(f, "Label_link"))
        Assert.Equal("DSP: READY.", TextOf(f, "Label_dsp"))
        Finish(f)
    End Sub
End Class
