<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the registry key both programs use, the coredll stand-in's log, and
''' answering the message boxes that a job shows.
''' </summary>
Public Module Harness
    Public Const KeyName As String = "Software\SetVolume"
    Public Const App As String = "CeRunAppAtTime \Program Files\SetVolume\ChangeVolume.exe "

    ''' <summary>Removes the key and empties the log, as on a phone where nothing ran yet.</summary>
    Public Sub Reset()
        Registry.CurrentUser.DeleteSubKeyTree(KeyName, False)
        ClearLog()
    End Sub

    Public Sub ClearLog()
        File.WriteAllText(Environment.GetEnvironmentVariable("COREDLL_LOG"), "")
    End Sub

    Public Function LogLines() As String()
        Return File.ReadAllLines(Environment.GetEnvironmentVariable("COREDLL_LOG"))
    End Function

    ''' <summary>Writes values under the key and flushes them to disk, for another process.</summary>
    Public Sub Store(ParamArray pairs() As Object)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyName)
            For i As Integer = 0 To pairs.Length - 1 Step 2
                key.SetValue(pairs(i), pairs(i + 1))
            Next
            key.Flush()
        End Using
    End Sub

    ''' <summary>A value under the key, read afresh; Nothing when the key or value is missing.</summary>
    Public Function Stored(name As String) As Object
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyName)
            Return If(key Is Nothing, Nothing, key.GetValue(name))
        End Using
    End Function

    ''' <summary>
    ''' Runs a user's action and closes each modal form it opens, as a user answers a message
    ''' box; returns the messages' texts.
    ''' </summary>
    Public Function Answering(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms
                    If open.Modal Then
                        Dim text = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        texts.Add(If(text Is Nothing, open.Text, text.GetValue(open)))
                        open.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>The next time after now that the clock shows the time of day of the given time.</summary>
    Public Function NextAt(time As DateTime) As DateTime
        Dim at = Today.Add(time.TimeOfDay)
        Return If(at > Now, at, at.AddDays(1))
    End Function

    ''' <summary>The current minute, from one read of the clock.</summary>
    Public Function ThisMinute() As DateTime
        Dim clock = Now
        Return clock.AddTicks(-(clock.Ticks Mod TimeSpan.TicksPerMinute))
    End Function

    Public Function Logged(at As DateTime) As String
        Return App & at.ToString("yyyy-MM-dd HH:mm:ss")
    End Function
End Module
