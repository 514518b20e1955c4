''' <summary>
''' Drives Form1 as the program makes it, under Mono with MONO_IOMAP=all. Each test works in a
''' fresh working folder of its own, since the settings are files under the current directory.
''' </summary>
Public Class RecorderTests
    Implements IDisposable

    Private ReadOnly Work As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly Said As New List(Of String)
    Private ReadOnly Answerer As New Timer With {.Interval = 20}
    Private Recorder As Form1
    Private ReadOnly Culture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture

    Public Sub New()
        IO.Directory.CreateDirectory(Work)
        Environment.CurrentDirectory = Work
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
        Recorder?.Dispose()
        Threading.Thread.CurrentThread.CurrentCulture = Culture
    End Sub

    <Fact>
    Public Sub AFirstStartInAnEmptyFolderOpensAndSavesTheDefaultBroadcastName()
        Open()
        Assert.True(Recorder.Visible)
        Assert.Equal("\The Apocalypse Chronicles", Saved("Broadcast.txt"))
    End Sub

    <Fact>
    Public Sub OpeningRestoresTheStudioTheBroadcastNameAndCloseWhenFinished()
        Save("Channel.txt", "Studio B --- Winamp -------- 24k")
        Save("Broadcast.txt", "\Show")
        Save("Exit.txt", "1")
        Open()
        Assert.Equal("Studio B --- Winamp -------- 24k", Recorder.ComboBox1.SelectedItem)
        Assert.Equal("Show", Recorder.TextBox1.Text)
        Assert.True(Recorder.CheckBox1.Checked)
    End Sub

    <Fact>
    Public Sub ChoosingAStudioSavesItsAddressExtensionAndChannel()
        Open()
        Recorder.ComboBox1.SelectedIndex = 1
        Assert.Equal("mms://wm.stream.example/studio-a", Saved("Address.txt"))
        Assert.Equal(".wma", Saved("Extension.txt"))
        Assert.Equal("Studio A === WMedia Player = 32k", Saved("Channel.txt"))
    End Sub

    <Fact>
    Public Sub BrowseAsksForAStudioThenSavesTheChosenFolder()
        Open()
        Recorder.Button2.PerformClick()
        Assert.Equal("Please select a studio to record from!", Said.Single())
        Assert.False(IO.File.Exists("Settings/OutputFiles.txt"))
        Recorder.ComboBox1.SelectedIndex = 0
        Recorder.Button2.PerformClick()
        Assert.Equal(Work, Saved("OutputFiles.txt"))
    End Sub

    <Fact>
    Public Sub NamingTheBroadcastSavesItBehindABackslash()
        Open()
        Recorder.TextBox1.Text = "Show"
        Assert.Equal("\Show", Saved("Broadcast.txt"))
    End Sub

    <Fact>
    Public Sub SettingTheDurationSavesHoursAndMinutes()
        Open()
        Recorder.NumericUpDown1.Value = 2
        Recorder.NumericUpDown2.Value = 30
        Assert.Equal("2", Saved("Hours.txt"))
        Assert.Equal("30", Saved("Minutes.txt"))
    End Sub

    <Fact>
    Public Sub CloseWhenFinishedIsSavedAndClosesTheProgramOnceARecordingEnds()
        ' MPlayer ends before the countdown does, as when the stream can't be reached.
        FakeMPlayer("true")
        Open()
        Recorder.CheckBox1.Checked = True
        Assert.Equal("1", Saved("Exit.txt"))
        Record(0)
        Assert.True(Recorder.IsDisposed)
    End Sub

    <Fact>
    Public Sub StartRecordsWithMPlayerUntilTheCountdownEndsAndNamesTheFile()
        FakeMPlayer()
        Save("OutputFiles.txt", Work)
        Save("Broadcast.txt", "\Show")
        Open()
        Recorder.Button1.PerformClick()
        Assert.Equal("Select a studio to record from!", Said.Single())
        ' A culture whose short date is day.month.year still gives the day.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        ' A second Start ends the recording that the first one began.
        Recorder.ComboBox1.SelectedIndex = 2
        Recorder.Button1.PerformClick()
        Pump(Function() IO.File.Exists("MPlayer.txt"))
        Dim First = IO.File.ReadAllLines("MPlayer.txt")(0)
        IO.File.Delete("MPlayer.txt")
        Dim Arguments = Record(2)
        Dim File = Work & "\Show - " & Date.Today.ToString("MMMM d, yyyy") & ".mp3"
        Assert.Equal({"http://203.0.113.10:9448", "-dumpstream", "-dumpfile", File}, Arguments.Skip(1))
        For Each Recording In {First, Arguments(0)}
            Pump(Function() Not IO.Directory.Exists("/proc/" & Recording))
            Assert.False(IO.Directory.Exists("/proc/" & Recording), "MPlayer.exe still runs")
        Next
        Assert.Equal("The broadcast, Show, has been recorded and saved as """ & File & """", Said.Last())
        Assert.True(Recorder.Visible)
    End Sub

    <Fact>
    Public Sub LaunchingWithStartRecordsAtOnceFromTheSavedSettings()
        FakeMPlayer()
        Save("Channel.txt", "Studio A === WMedia Player = 32k")
        Save("Broadcast.txt", "\Show")
        ' No folder has been chosen, so the recording goes to the current directory.
        Using Program = Process.Start("mono", """" & GetType(Form1).Assembly.Location & """ Start")
            Pump(Function() IO.File.Exists("MPlayer.txt"))
            Program.Kill()
        End Using
        Dim Arguments = IO.File.ReadAllLines("MPlayer.txt")
        Process.GetProcessById(Arguments(0)).Kill()
        Dim File = Work & "\Show - " & Date.Today.ToString("MMMM d, yyyy") & ".wma"
        Assert.Equal({"mms://wm.stream.example/studio-a", "-dumpstream", "-dumpfile", File}, Arguments.Skip(1))
    End Sub

    ''' <summary>
    ''' Makes and shows the form on this thread, with the message boxes and folder browser it
    ''' shows answered here.
    ''' </summary>
    Private Sub Open()
        AddHandler Answerer.Tick, AddressOf Answer
        Answerer.Start()
        Recorder = New Form1
        Recorder.Show()
    End Sub

    ''' <summary>
    ''' Starts a one-minute recording from the studio at this index, runs the countdown quickly once
    ''' MPlayer.exe has begun, and returns MPlayer's process number and arguments.
    ''' </summary>
    Private Function Record(Studio As Integer) As String()
        Dim Messages = Said.Count
        Recorder.ComboBox1.SelectedIndex = Studio
        Recorder.NumericUpDown1.Value = 0
        Recorder.NumericUpDown2.Value = 1
        Recorder.Button1.PerformClick()
        Pump(Function() IO.File.Exists("MPlayer.txt"))
        Recorder.Timer1.Interval = 1
        Pump(Function() Said.Count > Messages)
        Return IO.File.ReadAllLines("MPlayer.txt")
    End Function

    ''' <summary>
    ''' Puts on PATH an MPlayer.exe that records its process number and arguments, one a line, and
    ''' then runs this command in their place.
    ''' </summary>
    Private Sub FakeMPlayer(Optional Runs As String = "sleep 60")
        IO.File.WriteAllText("MPlayer.exe", "#!/bin/sh" & vbLf & "printf '%s\n' $$ ""$@"" > MPlayer.tmp && mv MPlayer.tmp MPlayer.txt" & vbLf & "exec " & Runs & vbLf)
        Process.Start("chmod", "+x MPlayer.exe").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Work & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>
    ''' Answers a message box, keeping its text, and chooses the working folder in a folder browser;
    ''' Mono's dialog forms hold these in fields of their own.
    ''' </summary>
    Private Sub Answer(Sender As Object, E As EventArgs)
        For Each Shown As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim Text = Shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim Dialog = Shown.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
            If Text IsNot Nothing Then
                Said.Add(Text.GetValue(Shown))
                Shown.Close()
            ElseIf Dialog IsNot Nothing Then
                CType(Dialog.GetValue(Shown), FolderBrowserDialog).SelectedPath = Work
                Shown.AcceptButton.PerformClick()
            End If
        Next
    End Sub

    Private Sub Pump(Done As Func(Of Boolean))
        Dim Deadline = Date.Now.AddSeconds(10)
        Do Until Done() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    Private Sub Save(Name As String, Text As String)
        IO.Directory.CreateDirectory("Settings")
        IO.File.WriteAllText("Settings/" & Name, Text)
    End Sub

    Private Function Saved(Name As String) As String
        Return IO.File.ReadAllText("Settings/" & Name)
    End Function

End Class
