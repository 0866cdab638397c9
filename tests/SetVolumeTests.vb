''' <summary>SetVolume's window, driven as a user drives it.</summary>
Public Class SetVolumeTests
    ''' <summary>
    ''' Only the first line of the warning is kept, because the message goes on after trailing
    ''' spaces and a line break; the tests compare it with StartsWith.
    ''' </summary>
    Private Const Warning As String = "请选择一个不同的时间"
    Private ReadOnly Minute As DateTime = ThisMinute()

    ''' <summary>Opens the window, answering what its start shows.</summary>
    Private Shared Function Open(Optional shown As List(Of String) = Nothing) As Form
        ' Show raises Load, and a stored 激活 of 1 checks the box, which runs checktime and its
        ' message box; Answering closes that box, and its text goes into shown.
        Dim window As New SetVolume.Form1()
        Dim texts = Answering(Sub() window.Show())
        If shown IsNot Nothing Then shown.AddRange(texts)
        Return window
    End Function

    ''' <summary>A control of the window by name, late bound as the program's own code reads it.</summary>
    Private Shared Function Child(window As Form, name As String) As Object
        ' Returning Object makes calls such as SelectedItem and Value late bound, as the program's
        ' own comparisons are.
        Return window.Controls(name)
    End Function

    Private Shared Function Save(window As Form) As List(Of String)
        ' Menus are reached by position; the first item of the second top-level menu is the one
        ' these tests treat as saving.
        Return Answering(Sub() window.Menu.MenuItems(1).MenuItems(0).PerformClick())
    End Function

    Private Shared Function Activate(window As Form, state As CheckState) As List(Of String)
        ' Setting CheckState raises CheckStateChanged: checking runs checktime and shows one
        ' message, while unchecking clears the schedule without a message.
        Return Answering(Sub() Child(window, "CheckBox1").CheckState = state)
    End Function

    Private Shared Sub Choose(window As Form, volume1 As String, volume2 As String)
        ' Each selection raises SelectedIndexChanged, which rewrites that profile's label.
        Child(window, "ComboBox1").SelectedItem = volume1
        Child(window, "ComboBox2").SelectedItem = volume2
    End Sub

    <Fact>
    Public Sub FirstStartCreatesTheKeyAndProposesNowAndHalfAnHourLater()
        Reset()
        Dim before = Now
        Dim shown As New List(Of String)
        ' With no key, Load's CreateSubKey creates it; parsing the missing times throws, so the
        ' catches propose now and now plus 30 minutes; the missing flag leaves the box unchecked.
        Using window = Open(shown)
            Using key = Registry.CurrentUser.OpenSubKey(KeyName)
                Assert.NotNull(key)
            End Using
            Assert.InRange(CDate(Child(window, "DateTimePicker1").Value), before, Now)
            Assert.InRange(CDate(Child(window, "DateTimePicker2").Value), before.AddMinutes(30), Now.AddMinutes(30))
            Assert.Empty(shown)
            Assert.Empty(LogLines())
        End Using
    End Sub

    <Fact>
    Public Sub StartShowsSavedSettingsAndReschedulesWhenActive()
        Reset()
        ' The times are stored on a fixed date, and Load keeps only their time of day, added to
        ' today.
        Store("profile1volume", "正常    ", "profile1time", New DateTime(2026, 1, 2, 7, 0, 0).ToString,
              "profile2volume", "低  ", "profile2time", New DateTime(2026, 1, 2, 22, 0, 0).ToString, "激活    ", 1)
        Using window = Open()
            Assert.Equal("正常    ", Child(window, "ComboBox1").SelectedItem)
            Assert.Equal("配置1: 正常         ", Child(window, "Label1").Text)
            Assert.Equal("低  ", Child(window, "ComboBox2").SelectedItem)
            Assert.Equal("配置2: 低       ", Child(window, "Label2").Text)
            Assert.Equal(Today.AddHours(7), Child(window, "DateTimePicker1").Value)
            Assert.Equal(Today.AddHours(22), Child(window, "DateTimePicker2").Value)
            Assert.True(Child(window, "CheckBox1").Checked)
            ' Only the path and the year of the scheduled date are compared, so this holds
            ' whichever profile checktime picks for the current clock.
            Assert.StartsWith(App & NextAt(Today.AddHours(7)).ToString("yyyy-"), Assert.Single(LogLines()))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenVolumeShowsInItsProfileLabel()
        Reset()
        Using window = Open()
            Choose(window, "中等    ", "最高       ")
            Assert.Equal("配置1: 中等         ", Child(window, "Label1").Text)
            Assert.Equal("配置2: 最高            ", Child(window, "Label2").Text)
        End Using
    End Sub

    <Fact>
    Public Sub EqualTimesAreRefusedAndMovedAnHourOn()
        Reset()
        Using window = Open()
            Choose(window, "关闭 ", "高   ")
            ' Activating runs checktime, which saves both profiles, so saved holds profile 2's
            ' time before the clash.
            Activate(window, CheckState.Checked)
            Dim saved = Stored("profile2time")
            ClearLog()
            Dim time1 As DateTime = Child(window, "DateTimePicker1").Value
            ' Copying picker 1's value into picker 2 trips the equal-time check, which moves
            ' picker 2 an hour on; the moved value no longer clashes, so only one warning appears.
            Dim warned = Answering(Sub() Child(window, "DateTimePicker2").Value = time1)
            Assert.StartsWith(Warning, Assert.Single(warned))
            Assert.Equal(time1.AddHours(1), Child(window, "DateTimePicker2").Value)
            ' The refusal path neither saves nor schedules.
            Assert.Equal(saved, Stored("profile2time"))
            Assert.Empty(LogLines())
        End Using
    End Sub

    <Fact>
    Public Sub SaveStoresBothProfilesOnlyWhileActive()
        Reset()
        Using window = Open()
            Choose(window, "低  ", "正常    ")
            ' While the box is unchecked, Save reaches no checktime call, so it shows nothing and
            ' writes no values into the key that Load created.
            Assert.Empty(Save(window))
            Assert.Null(Stored("profile1volume"))
            Assert.Empty(LogLines())

            Activate(window, CheckState.Checked)
            ClearLog()
            Choose(window, "高   ", "关闭 ")
            ' Two hours past this minute differs from picker 1's proposed time, so no warning is
            ' shown.
            Child(window, "DateTimePicker2").Value = Minute.AddHours(2)
            Assert.Single(Save(window))
            Assert.Equal("高   ", Stored("profile1volume"))
            Assert.Equal(Child(window, "DateTimePicker1").Value.ToString, Stored("profile1time"))
            Assert.Equal("关闭 ", Stored("profile2volume"))
            Assert.Equal(Minute.AddHours(2).ToString, Stored("profile2time"))
            ' Which profile comes next depends on the time of day the test runs.
            Assert.Contains(Stored("下一个 "), {1, 2})
            Assert.StartsWith(App, Assert.Single(LogLines()))
        End Using
    End Sub

    <Fact>
    Public Sub ActivatingSchedulesAndDeactivatingClears()
        Reset()
        Using window = Open()
            Choose(window, "低  ", "高   ")
            Assert.Single(Activate(window, CheckState.Checked))
            Assert.Equal(1, Stored("激活    "))
            ' The path's backslashes are escaped for the pattern, and the four digits match the
            ' year-first date in the log line.
            Assert.Matches("^" & App.Replace("\", "\\") & "\d{4}-", Assert.Single(LogLines()))
            ClearLog()
            ' Unchecking passes a null time, which the log records as cleared.
            Activate(window, CheckState.Unchecked)
            Assert.Equal(0, Stored("激活    "))
            Assert.Equal({App & "cleared"}, LogLines())
        End Using
    End Sub

    <Fact>
    Public Sub ActivatingWithNoVolumeChosenSavesEmptyVolumesAndStartsAgain()
        Reset()
        Using window = Open()
            ' With no selection, checktime saves Convert.ToString of Nothing, which is an empty
            ' string.
            Assert.Single(Activate(window, CheckState.Checked))
        End Using
        Assert.Equal("", Stored("profile1volume"))
        Assert.Equal("", Stored("profile2volume"))
        ' A fresh window reads 激活 as 1 and checks the box again, so empty volumes do not stop a
        ' restart.
        Using window = Open()
            Assert.True(Child(window, "CheckBox1").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgram()
        Reset()
        Using window = Open()
            Dim shown = Answering(Sub() window.Menu.MenuItems(1).MenuItems(1).PerformClick())
            Assert.Contains("SetVolume", Assert.Single(shown))
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Reset()
        Dim window = Open()
        ' Application.Exit closes every open form, and closing a form that was opened with Show
        ' disposes it.
        window.Menu.MenuItems(0).PerformClick()
        Assert.True(window.IsDisposed)
    End Sub

    ''' <summary>
    ''' Profile times are whole hours from this minute, so which comes next after now is the same
    ''' at any time of day: 1 and 2 hours ahead, one behind and one ahead, or both behind (next
    ''' due tomorrow), with profile 1 earlier and later than profile 2.
    ''' </summary>
    <Theory>
    <InlineData(1, 2, 1)>
    <InlineData(-1, 1, 2)>
    <InlineData(-2, -1, 1)>
    <InlineData(2, 1, 2)>
    <InlineData(1, -1, 1)>
    <InlineData(-1, -2, 2)>
    Public Sub SwitchIsScheduledForTheProfileDueNext(hours1 As Integer, hours2 As Integer, due As Integer)
        Reset()
        Dim time1 = Minute.AddHours(hours1), time2 = Minute.AddHours(hours2)
        Using window = Open()
            Choose(window, "低  ", "高   ")
            ' Both pickers are set before activating, so checktime sees the final times; the hours
            ' differ, so no warning is shown.
            Child(window, "DateTimePicker1").Value = time1
            Child(window, "DateTimePicker2").Value = time2
            Activate(window, CheckState.Checked)
            ' For example, at 10:00 with offsets -1 and 1, the times are 09:00 and 11:00; profile
            ' 1 is earlier and already past, so profile 2 is scheduled for today.
            Assert.Equal({Logged(NextAt(If(due = 1, time1, time2)))}, LogLines())
            Assert.Equal(due, Stored("下一个 "))
        End Using
    End Sub
End Class
