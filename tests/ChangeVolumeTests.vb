''' <summary>ChangeVolume started as the phone starts it, in a process of its own.</summary>
Public Class ChangeVolumeTests
    ''' <summary>
    ''' Truncated to the whole minute so that times stored with ToString parse back without loss and
    ''' the scheduled times match NextAt exactly.
    ''' </summary>
    Private ReadOnly Minute As DateTime = ThisMinute()

    Private Shared Function Run() As Integer
        ' ChangeVolume runs under mono in a child process of its own; its Load ends with
        ' Environment.Exit(0), so an exit code of 0 means Load ran through.
        Dim start As New ProcessStartInfo("mono", """" & GetType(ChangeVolume.Form1).Assembly.Location & """") With {.UseShellExecute = False}
        Using child = Process.Start(start)
            child.WaitForExit()
            Return child.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub TimedRunSetsTheDueVolumeAndSchedulesTheOtherProfile()
        Reset()
        Dim time1 = Minute.AddHours(-1), time2 = Minute.AddHours(1)
        Store("profile1volume", "正常    ", "profile1time", time1.ToString,
              "profile2volume", "最高       ", "profile2time", time2.ToString, "下一个 ", 1)

        Assert.Equal(0, Run())
        ' With 下一个 at 1, profile 1's 正常 is applied as NORMAL, and profile 2, an hour ahead, is
        ' scheduled for today.
        Assert.Equal({"waveOutSetVolume 0x66666666", Logged(NextAt(time2))}, LogLines())
        Assert.Equal(time2.TimeOfDay, DateTime.Parse(Stored("profile2time")).TimeOfDay)
        Assert.Equal(2, Stored("下一个 "))

        ClearLog()
        Assert.Equal(0, Run())
        ' The flag now reads 2, so 最高 is applied and profile 1, an hour behind, is scheduled for
        ' tomorrow.
        Assert.Equal({"waveOutSetVolume 0xFFFFFFFF", Logged(NextAt(time1))}, LogLines())
        Assert.Equal(time1.TimeOfDay, DateTime.Parse(Stored("profile1time")).TimeOfDay)
        Assert.Equal(1, Stored("下一个 "))
    End Sub

    <Fact>
    Public Sub UnknownDueProfileChangesNothing()
        Reset()
        Store("profile1volume", "正常    ", "profile1time", Minute.ToString,
              "profile2volume", "低  ", "profile2time", Minute.AddHours(1).ToString, "下一个 ", 3)
        Assert.Equal(0, Run())
        ' A flag of 3 matches neither branch, so no volume is set, nothing is scheduled and
        ' nothing is rewritten.
        Assert.Empty(LogLines())
        Assert.Equal(3, Stored("下一个 "))
        Assert.Equal(Minute.ToString, Stored("profile1time"))
    End Sub
End Class
