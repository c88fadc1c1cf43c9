Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real Form1 against the unit's stand-in the way a user does: the window runs its
''' own message loop, as the program's start runs it, and the test works its controls on that
''' loop through the events a user's action raises.
''' </summary>
Module TestHelpers
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>Mono's file dialog falls back to the desktop when its remembered folder is gone.</summary>
    Sub New()
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
    End Sub

    ''' <summary>Opens a window and waits until it has downloaded the unit's state.</summary>
    Function Start() As XJ1000FR.Form1
        Dim f As XJ1000FR.Form1 = Open(Nothing)
        Settle(f)
        Return f
    End Function

    ''' <summary>Opens a window on a thread of its own, answering what its start shows.</summary>
    Function Open(ByRef said As String) As XJ1000FR.Form1
        For Each left As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Finish(left)
        Next
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim f As XJ1000FR.Form1 = Nothing
        Dim shown As Boolean
        Dim ui As New Thread(Sub()
                                 f = New XJ1000FR.Form1()
                                 AddHandler f.Shown, Sub() shown = True
                                 Application.Run(f)
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        said = AnswerUntil(Function() shown, Nothing)
        Assert.True(shown)
        Return f
    End Function

    ''' <summary>Lets no poll start, reads what is still counted, then closes the window.</summary>
    Sub Finish(ByVal f As Form)
        SetField(f, "Factory_Test", True)
        Pump(Function() GetField(f, "ReportInCounter") = 0)
        Thread.Sleep(500)
        f.Invoke(New Action(AddressOf f.Close))
    End Sub

    Function Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > until
            Thread.Sleep(20)
        Loop
        Return done()
    End Function

    ''' <summary>Waits for a link poll answered after every reply counted before it.</summary>
    Sub Settle(ByVal f As Form)
        For i As Integer = 1 To 2
            OnUi(f, Sub() Ctl(Of Label)(f, "Label_link").Text = "")
            Assert.True(Pump(Function() TextOf(f, "Label_link") = "LINK: OK!"), "no link poll answered")
        Next
    End Sub

    Sub OnUi(ByVal f As Form, ByVal action As Action)
        f.Invoke(action)
    End Sub

    Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Function MenuItemOf(ByVal f As Form, ByVal name As String) As ToolStripMenuItem
        For Each top As ToolStripMenuItem In f.MainMenuStrip.Items
            For Each item As ToolStripItem In top.DropDownItems
                If item.Name = name Then Return CType(item, ToolStripMenuItem)
            Next
        Next
        Return Nothing
    End Function

    Function TextOf(ByVal f As Form, ByVal name As String) As String
        Return Ctl(Of Control)(f, name).Text
    End Function

    Function GetField(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, Hidden).GetValue(o)
    End Function

    Sub SetField(ByVal o As Object, ByVal name As String, ByVal value As Object)
        o.GetType().GetField(name, Hidden).SetValue(o, value)
    End Sub

    Function Udata(ByVal f As Form) As Byte()
        Return CType(GetField(f, "Udata"), Byte())
    End Function

    ''' <summary>A user's click on a button, radio button or check box.</summary>
    Sub Click(ByVal f As Form, ByVal name As String)
        Dim c As Control = Ctl(Of Control)(f, name)
        OnUi(f, Sub() c.GetType().GetMethod("OnClick", Hidden).Invoke(c, New Object() {EventArgs.Empty}))
    End Sub

    ''' <summary>A user's drag: the control's Scroll event, then its new value.</summary>
    Sub Drag(ByVal f As Form, ByVal name As String, ByVal value As Integer)
        Dim c As Control = Ctl(Of Control)(f, name)
        Dim args As Object = EventArgs.Empty
        If TypeOf c Is ScrollBar Then args = New ScrollEventArgs(ScrollEventType.ThumbPosition, value)
        OnUi(f, Sub()
                    c.GetType().GetMethod("OnScroll", Hidden).Invoke(c, New Object() {args})
                    c.GetType().GetProperty("Value").SetValue(c, value, Nothing)
                End Sub)
    End Sub

    ''' <summary>
    ''' Subsonic filter and crossover off, first EQ page, User mode: every band in range and each
    ''' slider's Enabled its own.
    ''' </summary>
    Sub Baseline(ByVal f As Form)
        If Not Ctl(Of RadioButton)(f, "RadioButton_EQ_User").Checked Then Click(f, "RadioButton_EQ_User")
        If Udata(f)(2) <> 0 Then Click(f, "Button_Subsonic")
        Do While Udata(f)(4) <> 0
            Click(f, "Button_Crossover")
        Loop
        If CByte(GetField(f, "eq_page")) <> 0 Then Click(f, "Button_EQ_Page")
        Settle(f)
    End Sub

    ''' <summary>Starts a window as Start does and gives the reports the unit sent meanwhile.</summary>
    Function StartLogged(ByRef reports As List(Of Byte())) As XJ1000FR.Form1
        Dim log As String = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("XJ1000FR_LOG", log)
        Dim f As XJ1000FR.Form1 = Start()
        Environment.SetEnvironmentVariable("XJ1000FR_LOG", Nothing)
        reports = New List(Of Byte())
        For Each line As String In IO.File.ReadAllLines(log)
            If line.StartsWith("send") Then reports.Add(Array.ConvertAll(line.Substring(5).Split(" "c), Function(h) Convert.ToByte(h, 16)))
        Next
        Return f
    End Function

    ''' <summary>
    ''' Starts an action on the window's loop; a file dialog it opens is answered with reply, each
    ''' message box with OK. Returns the text of the last message box once the action is done.
    ''' </summary>
    Function Answer(ByVal f As Form, ByVal action As Action, Optional ByVal reply As Action(Of Form) = Nothing) As String
        Dim run As IAsyncResult = f.BeginInvoke(action)
        Return AnswerUntil(Function() run.IsCompleted, reply)
    End Function

    ''' <summary>Answers what opens, as Answer does, until done.</summary>
    Function AnswerUntil(ByVal done As Func(Of Boolean), ByVal reply As Action(Of Form)) As String
        Dim shown As String = Nothing
        Dim answered As New List(Of Form)
        Pump(Function()
                 Dim open() As Form = {}
                 Try
                     open = Application.OpenForms.Cast(Of Form)().ToArray()
                 Catch ex As InvalidOperationException
                 End Try
                 For Each w As Form In open
                     If Not w.Modal OrElse Not w.Visible OrElse answered.Contains(w) Then Continue For
                     answered.Add(w)
                     Dim field As FieldInfo = w.GetType().GetField("msgbox_text", Hidden)
                     If field Is Nothing Then
                         w.Invoke(New Action(Sub() reply(w)))
                     Else
                         shown = field.GetValue(w)
                         w.Invoke(New Action(Sub() w.DialogResult = DialogResult.OK))
                     End If
                     Exit For
                 Next
                 Return done()
             End Function, 60)
        Return shown
    End Function

    ''' <summary>Fills a file dialog's name box and presses its Open or Save button.</summary>
    Function FileName(ByVal path As String) As Action(Of Form)
        Return Sub(w)
                   For Each c As Control In AllControls(w)
                       If c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = path
                   Next
                   For Each c As Control In AllControls(w)
                       If TypeOf c Is Button AndAlso (c.Text.Contains("Open") OrElse c.Text.Contains("Save")) Then CType(c, Button).PerformClick() : Return
                   Next
               End Sub
    End Function

    Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each c As Control In parent.Controls
            all.Add(c)
            all.AddRange(AllControls(c))
        Next
        Return all
    End Function
End Module
