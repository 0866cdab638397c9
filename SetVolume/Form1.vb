' Lets the user define two daily volume profiles, each a time of day and a level picked from a
' combo box, and keeps them under HKCU\Software\SetVolume. When the auto-switch check box is on,
' checktime picks whichever profile time comes next and registers ChangeVolume.exe with
' CeRunAppAtTime for that moment. It also records in the registry which profile (1 or 2) is due.
' Form1_Load must run first, because it creates the key that the check box handler and checktime
' open for writing. Every path that edits a time keeps the two profile times unequal by moving the
' edited one an hour later.
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Class Form1

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    ' Volume
    Public Enum Volumes
        ''' <summary>
        ''' Each value repeats one 16-bit level in both halves of the 32-bit word. waveOutSetVolume
        ''' reads the low word as the left channel and the high word as the right, so both channels
        ''' get the same level. The levels rise in even steps of &amp;H3333 from silence to full.
        ''' </summary>
        OFF = &H0
        LOW = &H33333333
        NORMAL = &H66666666
        MEDIUM = &H99999999
        HIGH = &HCCCCCCCC
        VERY_HIGH = &HFFFFFFFF
    End Enum

    'Sets waveout volume
    <DllImport("coredll.dll", SetLastError:=True)> _
    Public Shared Function waveOutSetVolume(ByVal device As IntPtr, _
    ByVal volume As Integer) As Integer
    End Function

    'Gets current waveout volume
    <DllImport("coredll.dll", SetLastError:=True)> _
    Public Shared Function waveOutGetVolume(ByVal device As IntPtr, _
    ByRef volume As Integer) As Integer
    End Function

    'CeRunAppAtTime
    Public Structure SystemTime
        ''' <summary>
        ''' Fields follow the order of the Win32 SYSTEMTIME structure, eight 16-bit values, so the
        ''' structure can be marshalled by reference to CeRunAppAtTime. Reordering them or changing
        ''' their types would break that layout.
        ''' </summary>
        Public m_year As Short
        Public m_month As Short
        Public m_dayOfWeek As Short
        Public m_day As Short
        Public m_hour As Short
        Public m_minute As Short
        Public m_second As Short
        Public m_milliseconds As Short

        ''' <summary>
        ''' DayOfWeek converts with Sunday as 0, the numbering SYSTEMTIME uses. The value is copied
        ''' as given, with no conversion between local and universal time.
        ''' </summary>
        Public Sub New(ByVal value As DateTime)
            m_year = CShort(value.Year)
            m_month = CShort(value.Month)
            m_dayOfWeek = CShort(value.DayOfWeek)
            m_day = CShort(value.Day)
            m_hour = CShort(value.Hour)
            m_minute = CShort(value.Minute)
            m_second = CShort(value.Second)
            m_milliseconds = CShort(value.Millisecond)
        End Sub
    End Structure
    ''' <summary>
    ''' Passing the structure ByRef gives the native function the pointer to a time that it expects.
    ''' </summary>
    <DllImport("coredll")> _
    Protected Shared Function CeRunAppAtTime(ByVal pwszAppName As String, ByRef lpTime As SystemTime) As Boolean
    End Function
    ' A NULL time clears the pending run.
    <DllImport("coredll")> _
    Protected Shared Function CeRunAppAtTime(ByVal pwszAppName As String, ByVal lpTime As IntPtr) As Boolean
    End Function
#Region "menu"
    
    ''' <summary>
    ''' Exits without clearing a pending CeRunAppAtTime registration, so a scheduled run stays
    ''' registered after the form closes.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Application.Exit()
    End Sub

#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' HH shows a 24-hour clock, with the tt designator beside it. ShowUpDown replaces the
        ' calendar drop-down with a spinner, since only the time is edited.
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        DateTimePicker1.CustomFormat = "HH:mm tt"
        DateTimePicker1.ShowUpDown = True
        DateTimePicker2.Format = DateTimePickerFormat.Custom
        DateTimePicker2.CustomFormat = "HH:mm tt"
        DateTimePicker2.ShowUpDown = True

        ' Opened writable, or created on a first start, so that the handlers below find it.
        Dim myregistry As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\SetVolume")
        ' GetValue returns Nothing when the value is absent, which leaves the combo box without a
        ' selection. Setting SelectedItem raises SelectedIndexChanged, which updates Label1.
        ComboBox1.SelectedItem = myregistry.GetValue("profile1volume")
        Try
            ' The stored string is a full date and time; only its time of day is kept and moved
            ' onto today. A missing or unparsable value throws, and the catch falls back to now.
            DateTimePicker1.Value = Today.Add(DateTime.Parse(myregistry.GetValue("profile1time")).TimeOfDay)
        Catch
            DateTimePicker1.Value = Now
        End Try
        ComboBox2.SelectedItem = myregistry.GetValue("profile2volume")
        Try
            DateTimePicker2.Value = Today.Add(DateTime.Parse(myregistry.GetValue("profile2time")).TimeOfDay)
        Catch
            ' When both pickers fall back, the 30-minute offset keeps the two profile times from
            ' starting out equal.
            DateTimePicker2.Value = Now.AddMinutes(30)
        End Try
        ' If the box was unchecked, setting it to Checked raises CheckStateChanged. That handler
        ' writes the flag again and calls checktime, so starting with switching active reschedules
        ' at once and shows the schedule message.
        If myregistry.GetValue("激活    ") = 1 Then
            CheckBox1.CheckState = CheckState.Checked
        Else : CheckBox1.Checked = False
        End If
        myregistry.Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' SelectedItem is compared as a string, so each item text, trailing spaces included, must
        ' match exactly. An item that matches none leaves the label as it was.
        If ComboBox1.SelectedItem = "" Then
            Label1.Text = "配置1     "
        ElseIf ComboBox1.SelectedItem = "关闭 " Then
            Label1.Text = "配置1: 关闭      "
        ElseIf ComboBox1.SelectedItem = "低  " Then
            Label1.Text = "配置1: 低       "
        ElseIf ComboBox1.SelectedItem = "正常    " Then
            Label1.Text = "配置1: 正常         "
        ElseIf ComboBox1.SelectedItem = "中等    " Then
            Label1.Text = "配置1: 中等         "
        ElseIf ComboBox1.SelectedItem = "高   " Then
            Label1.Text = "配置1: 高        "
        ElseIf ComboBox1.SelectedItem = "最高       " Then
            Label1.Text = "配置1: 最高            "
        End If 'Selected index of named pulldown menu
    End Sub
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        ' When the times are equal, picker 2 moves an hour later. That change raises this handler
        ' again, but the times then differ, so it stops after one pass. Example: both at 08:00
        ' moves picker 2 to 09:00.
        If DateTimePicker2.Value.TimeOfDay = DateTimePicker1.Value.TimeOfDay Then
            DateTimePicker2.Value = DateTimePicker2.Value.AddHours(1)
            MsgBox("请选择一个不同的时间                    " & vbCrLf & "两个配置文件中不能是相同的                   ")
        End If
    End Sub


    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' Applies the same equal-time guard before saving. Scheduling runs only when switching is
        ' active.
        If DateTimePicker2.Value.TimeOfDay = DateTimePicker1.Value.TimeOfDay Then
            DateTimePicker2.Value = DateTimePicker2.Value.AddHours(1)
            MsgBox("请选择一个不同的时间                    " & vbCrLf & "两个配置文件中不能是相同的                   ")
        Else
            If CheckBox1.Checked = True Then
                checktime()
            End If
        End If
    End Sub

    Private Sub CheckBox1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        ' OpenSubKey with write access returns Nothing if the key is absent; Form1_Load creates
        ' the key before the user can reach this handler.
        Dim myregistry As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SetVolume", True)
        If CheckBox1.Checked = True Then
            myregistry.SetValue("激活    ", 1)
            checktime()
        Else
            myregistry.SetValue("激活    ", 0)
            ' if autoswitch is deactivated, set the registry entry and delete the CeRunAppAtTime queue
            CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", IntPtr.Zero)
        End If
        myregistry.Close()
    End Sub

    ''' <summary>
    ''' Schedules the companion program for whichever profile time comes next after now, records
    ''' which profile that is (1 or 2) in the registry, and saves both profiles. Only the time of
    ''' day of each picker is compared; their date parts are ignored. The Software\SetVolume key
    ''' must already exist. A combo box with no selection is saved as an empty string, for which
    ''' ChangeVolume leaves the volume unchanged.
    ''' </summary>
    Private Sub checktime()
        Dim myregistry As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SetVolume", True)
        ' Equal times fall into the Else branch, which treats profile 2 as the earlier one.
        If DateTimePicker1.Value.TimeOfDay < DateTimePicker2.Value.TimeOfDay Then 'First alarm earlier than second alarm
            If DateTime.Now.TimeOfDay < DateTimePicker1.Value.TimeOfDay Then 'now is before first alarm
                Dim seconds As TimeSpan 'time till first alarm
                ' Adding this span to now yields today at the picker's time of day. Example:
                ' profile 1 at 07:00 and now 06:10 give 00:50, so the run is set for 07:00 today.
                seconds = DateTimePicker1.Value.TimeOfDay - Now.TimeOfDay
                Dim schedule = New SystemTime(DateTime.Now.Add(seconds))
                CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", schedule)
                myregistry.SetValue("下一个 ", 1)
                MsgBox("现在时间是:      " & vbCrLf & Now.ToShortTimeString & vbCrLf & "设置下一个配置至: 今日              " & vbCrLf & DateTime.Now.Add(seconds).ToString)
            ElseIf DateTime.Now.TimeOfDay < DateTimePicker2.Value.TimeOfDay Then 'now is before second alarm
                Dim seconds As TimeSpan 'time till second alarm
                seconds = DateTimePicker2.Value.TimeOfDay - Now.TimeOfDay
                Dim schedule = New SystemTime(DateTime.Now.Add(seconds))
                CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", schedule)
                myregistry.SetValue("下一个 ", 2)
                MsgBox("现在时间是:      " & vbCrLf & Now.ToShortTimeString & vbCrLf & "设置下一个配置至: 今日              " & vbCrLf & DateTime.Now.Add(seconds).ToString)
            Else 'now is after both alarms
                Dim seconds As TimeSpan 'time till first alarm
                ' Here the span is negative, so a day is added first. Example: profile 1 at 07:00
                ' and now 23:30 give −16:30, and now + 1 day − 16:30 is 07:00 tomorrow.
                seconds = DateTimePicker1.Value.TimeOfDay - Now.TimeOfDay
                Dim schedule = New SystemTime(DateTime.Now.AddDays(1).Add(seconds))
                CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", schedule)
                myregistry.SetValue("下一个 ", 1)
                MsgBox("现在时间是:      " & vbCrLf & Now.ToShortTimeString & vbCrLf & "设置下一个配置至: 明天                 " & vbCrLf & DateTime.Now.AddDays(1).Add(seconds).ToString)
            End If
        Else 'First alarm later than second alarm
            If DateTime.Now.TimeOfDay < DateTimePicker2.Value.TimeOfDay Then 'now is before second alarm
                Dim seconds As TimeSpan 'time till second alarm
                seconds = DateTimePicker2.Value.TimeOfDay - Now.TimeOfDay
                Dim schedule = New SystemTime(DateTime.Now.Add(seconds))
                CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", schedule)
                myregistry.SetValue("下一个 ", 2)
                MsgBox("现在时间是:      " & vbCrLf & Now.ToShortTimeString & vbCrLf & "设置下一个配置至: 今日              " & vbCrLf & DateTime.Now.Add(seconds).ToString)
            ElseIf DateTime.Now.TimeOfDay < DateTimePicker1.Value.TimeOfDay Then 'now is before first alarm
                Dim seconds As TimeSpan 'time till first alarm
                seconds = DateTimePicker1.Value.TimeOfDay - Now.TimeOfDay
                Dim schedule = New SystemTime(DateTime.Now.Add(seconds))
                CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", schedule)
                myregistry.SetValue("下一个 ", 1)
                MsgBox("现在时间是:      " & vbCrLf & Now.ToShortTimeString & vbCrLf & "设置下一个配置至: 今日              " & vbCrLf & DateTime.Now.Add(seconds).ToString)
            Else 'now is after both first and second alarm
                Dim seconds As TimeSpan 'time till second alarm
                seconds = DateTimePicker2.Value.TimeOfDay - Now.TimeOfDay
                ' Same wrap to tomorrow as above, this time for profile 2, which is the earlier
                ' time in this branch.
                Dim schedule = New SystemTime(DateTime.Now.AddDays(1).Add(seconds))
                CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", schedule)
                myregistry.SetValue("下一个 ", 2)
                MsgBox("现在时间是:      " & vbCrLf & Now.ToShortTimeString & vbCrLf & "设置下一个配置至: 明天                " & vbCrLf & DateTime.Now.AddDays(1).Add(seconds).ToString)
            End If
        End If
        ' Both profiles are saved only after scheduling. The times are written as full date-time
        ' strings in the current culture, and Form1_Load parses them back for their time of day.
        myregistry.SetValue("profile1volume", Convert.ToString(ComboBox1.SelectedItem))
        myregistry.SetValue("profile1time", DateTimePicker1.Value.ToString)
        myregistry.SetValue("profile2volume", Convert.ToString(ComboBox2.SelectedItem))
        myregistry.SetValue("profile2time", DateTimePicker2.Value.ToString)
        myregistry.Close()
    End Sub

    ''' <summary>
    ''' Mirror of the picker 2 guard: an equal time moves picker 1 an hour later, and the second
    ''' ValueChanged pass then finds the times different.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If DateTimePicker1.Value.TimeOfDay = DateTimePicker2.Value.TimeOfDay Then
            DateTimePicker1.Value = DateTimePicker1.Value.AddHours(1)
            MsgBox("请选择一个不同的时间                    " & vbCrLf & "两个配置文件中不能是相同的                   ")
        End If
    End Sub

    ''' <summary>
    ''' Same exact-string matching as ComboBox1, here updating Label2; an unmatched item leaves the
    ''' label unchanged.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If ComboBox2.SelectedItem = "" Then
            Label2.Text = "配置2     "
        ElseIf ComboBox2.SelectedItem = "关闭 " Then
            Label2.Text = "配置2: 关闭      "
        ElseIf ComboBox2.SelectedItem = "低  " Then
            Label2.Text = "配置2: 低       "
        ElseIf ComboBox2.SelectedItem = "正常    " Then
            Label2.Text = "配置2: 正常         "
        ElseIf ComboBox2.SelectedItem = "中等    " Then
            Label2.Text = "配置2: 中等         "
        ElseIf ComboBox2.SelectedItem = "高   " Then
            Label2.Text = "配置2: 高        "
        ElseIf ComboBox2.SelectedItem = "最高       " Then
            Label2.Text = "配置2: 最高            "
        End If 'Selected index of named pulldown menu
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        MsgBox("telveVel SetVolume" & vbCrLf & "汉化：renbeto                           ")
    End Sub
End Class
