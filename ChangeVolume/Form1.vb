' Runs without showing its form on Windows CE. Each launch reads which of two profiles in the
' Software\SetVolume registry key is due, sets the wave-out volume from it, and schedules this
' program to start again at the other profile's time. The due profile number switches between 1
' and 2, so the two profiles alternate. DateTimePicker1 only holds the next run time until it is
' written back to the registry.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Class Form1

#Region "Structures"

    ''' <summary>
    ''' The field order and 16-bit widths follow the native SYSTEMTIME layout, which CeRunAppAtTime
    ''' reads by reference, so reordering the fields would misplace the date.
    ''' </summary>
    Public Structure SystemTime
        Public m_year As Short
        Public m_month As Short
        Public m_dayOfWeek As Short
        Public m_day As Short
        Public m_hour As Short
        Public m_minute As Short
        Public m_second As Short
        Public m_milliseconds As Short

        Public Sub New(ByVal value As DateTime)
            Me.m_year = CType(value.Year, Short)
            Me.m_month = CType(value.Month, Short)
            Me.m_dayOfWeek = CType(value.DayOfWeek, Short)
            Me.m_day = CType(value.Day, Short)
            Me.m_hour = CType(value.Hour, Short)
            Me.m_minute = CType(value.Minute, Short)
            Me.m_second = CType(value.Second, Short)
            Me.m_milliseconds = CType(value.Millisecond, Short)
        End Sub 'New
    End Structure

#End Region

#Region "Enumerations"
    ''' <summary>
    ''' The low word of each value sets the left channel and the high word the right, so each level
    ''' sets both channels equally, in steps of &amp;H3333 (a fifth of &amp;HFFFF).
    ''' </summary>
    Enum Volumes
        OFF = &H0
        LOW = &H33333333
        NORMAL = &H66666666
        MEDIUM = &H99999999
        HIGH = &HCCCCCCCC
        VERY_HIGH = &HFFFFFFFF
    End Enum
#End Region

#Region "P/Invokes"
    <DllImport("coredll.dll", EntryPoint:="waveOutSetVolume", SetLastError:=True)> _
    Shared Function waveOutSetVolume(ByVal device As IntPtr, ByVal volume As Integer) As Integer
    End Function

    <DllImport("coredll.dll", EntryPoint:="waveOutGetVolume", SetLastError:=True)> _
    Shared Function waveOutGetVolume(ByVal device As IntPtr, ByRef volume As Integer) As Integer
    End Function

    ''' <summary>
    ''' Registers the named executable to be started by the system at lpTime.
    ''' </summary>
    <DllImport("coredll", EntryPoint:="CeRunAppAtTime")> _
    Protected Shared Function CeRunAppAtTime(ByVal pwszAppName As String, _
    ByRef lpTime As SystemTime) As Boolean
    End Function
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Application.Run loads the default Form1 instance, and its Load handler does all the work.
    ''' </summary>
    Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.Form1)
    End Sub

    ''' <summary>
    ''' Expects the key to exist with all five values it reads. Environment.Exit then ends the
    ''' process before the form is ever displayed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Check and Set Profile
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SetVolume", True)
        ' Any 下一个 value other than 1 or 2 changes nothing and schedules no further run.
        If regkey.GetValue("下一个 ") = 1 Then
            vol("profile1volume")
            ' The next run belongs to the other profile. profile leaves that run's date and time
            ' in DateTimePicker1, and the next line stores it.
            profile(regkey.GetValue("profile2time"))
            regkey.SetValue("profile2time", DateTimePicker1.Value.ToString)
            regkey.SetValue("下一个 ", 2)
        ElseIf regkey.GetValue("下一个 ") = 2 Then
            vol("profile2volume")
            profile(regkey.GetValue("profile1time"))
            regkey.SetValue("profile1time", DateTimePicker1.Value.ToString)
            regkey.SetValue("下一个 ", 1)
        End If
        regkey.Close()
        Environment.Exit(0)
    End Sub

    Private Sub profile(ByVal storedTime As String)

        'Converter for next string
        DateTimePicker1.Value = CDate(storedTime)

        Dim span As TimeSpan
        Dim time As SystemTime

        ' Only the time of day of the stored value is compared. Its date is ignored.
        If DateTime.Now.TimeOfDay < DateTimePicker1.Value.TimeOfDay Then
            span = DateTimePicker1.Value.TimeOfDay - Now.TimeOfDay

            time = New SystemTime(DateTime.Now.Add(span))
            CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", time)
        Else
            span = DateTimePicker1.Value.TimeOfDay - Now.TimeOfDay

            ' Here span is zero or negative, so tomorrow's current time plus span gives tomorrow
            ' at the stored time. For example, now 22:00 and stored 07:00 give span −15 hours,
            ' which is 07:00 tomorrow.
            time = New SystemTime(DateTime.Now.AddDays(1).Add(span))
            DateTimePicker1.Value = DateTime.Now.AddDays(1).Add(span)
            CeRunAppAtTime("\Program Files\SetVolume\ChangeVolume.exe", time)
        End If
    End Sub

    ''' <summary>
    ''' Each stored text must match exactly, trailing spaces included. An unknown value leaves the
    ''' volume unchanged.
    ''' </summary>
    Private Sub vol(ByVal valueName As String)
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SetVolume", True)
        If regkey.GetValue(valueName) = "关闭 " Then
            Form1.waveOutSetVolume(IntPtr.Zero, Form1.Volumes.OFF)
        ElseIf regkey.GetValue(valueName) = "低  " Then
            Form1.waveOutSetVolume(IntPtr.Zero, Form1.Volumes.LOW)
        ElseIf regkey.GetValue(valueName) = "正常    " Then
            Form1.waveOutSetVolume(IntPtr.Zero, Form1.Volumes.NORMAL)
        ElseIf regkey.GetValue(valueName) = "中等    " Then
            Form1.waveOutSetVolume(IntPtr.Zero, Form1.Volumes.MEDIUM)
        ElseIf regkey.GetValue(valueName) = "高   " Then
            Form1.waveOutSetVolume(IntPtr.Zero, Form1.Volumes.HIGH)
        ElseIf regkey.GetValue(valueName) = "最高       " Then
            Form1.waveOutSetVolume(IntPtr.Zero, Form1.Volumes.VERY_HIGH)
        End If
    End Sub
End Class
