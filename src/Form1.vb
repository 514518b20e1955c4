''' <summary>
''' Records a chosen studio or TV stream to a dated file by running MPlayer with its dump options,
''' then ends it after a set number of hours and minutes. Each setting the user changes is written
''' at once to its own text file in a Settings folder. Form1_Load reads those files back, and
''' assigning them to controls may raise the change handlers again. A recording starts from Button1,
''' or from Form1_Load when the command line is "Start"; both paths map the channel to an address
''' and extension, build the file name from the folder, the show name and today's date, and start
''' Timer1, whose ticks count RecTime down to zero before MPlayer is ended.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Folder holding one small text file per setting, each deleted and rewritten by the handler
    ''' that owns it.
    ''' </summary>
    Private CD As String = My.Computer.FileSystem.CurrentDirectory + "\Settings"
    ''' <summary>
    ''' Until a folder is chosen, recordings go to the current directory.
    ''' </summary>
    Private OutputFolder As String = My.Computer.FileSystem.CurrentDirectory
    ''' <summary>
    ''' Address and Extension come from the channel table repeated in three handlers, and are saved
    ''' so they survive a restart.
    ''' </summary>
    Private Address As String
    Private Extension As String
    ''' <summary>
    ''' Holds the broadcast name with a leading backslash, so OutputFolder &amp; ShowName forms a
    ''' path inside the chosen folder.
    ''' </summary>
    Private ShowName As String
    ''' <summary>
    ''' Hours and Minutes keep the spin box values as text; they convert implicitly when RecTime is
    ''' computed.
    ''' </summary>
    Private Hours As String
    Private Minutes As String
    ''' <summary>
    ''' This is set again with Day at the moment recording starts, while the year is taken each
    ''' time the file name is built.
    ''' </summary>
    Private MonthNum As String = Month(Date.Today)
    Private Day As String
    Private Day1 As String
    Private Day2 As String
    Private Day3 As String
    Private TickCount As String
    ''' <summary>
    ''' MPlayer process of the current recording, ended by Timer1_Tick or replaced by the next
    ''' Button1 click.
    ''' </summary>
    Private Recording As Process
    Private Quit As String
    ''' <summary>
    ''' Recording length in seconds, reduced by one on each Timer1 tick; the recording ends when it
    ''' reaches zero.
    ''' </summary>
    Private RecTime As String

    Public Sub New()
        ' The designer's spin box values are saved into this folder, so it must exist first.
        If My.Computer.FileSystem.DirectoryExists(CD) = False Then
            My.Computer.FileSystem.CreateDirectory(CD)
        End If
        InitializeComponent()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Stop()

        ' Assigning SelectedItem raises SelectedIndexChanged, which sets Address and Extension and
        ' rewrites the channel files.
        If My.Computer.FileSystem.FileExists(CD & "\Channel.txt") = True Then
            Dim Selected As String = My.Computer.FileSystem.ReadAllText(CD & "\Channel.txt")
            ComboBox1.SelectedItem = Selected
        End If

        If My.Computer.FileSystem.FileExists(CD & "\OutputFiles.txt") = True Then
            OutputFolder = My.Computer.FileSystem.ReadAllText(CD & "\OutputFiles.txt")
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Broadcast.txt") = True Then
            ShowName = My.Computer.FileSystem.ReadAllText(CD & "\Broadcast.txt")
            ' The file keeps the leading backslash that ShowName carries, so the first character
            ' is dropped for display.
            TextBox1.Text = ShowName.Remove(0, 1)
        Else
            TextBox1.Text = "The Apocalypse Chronicles"
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Address.txt") = True Then
            Address = My.Computer.FileSystem.ReadAllText(CD & "\Address.txt")
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Extension.txt") = True Then
            Extension = My.Computer.FileSystem.ReadAllText(CD & "\Extension.txt")
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Hours.txt") = True Then
            Hours = My.Computer.FileSystem.ReadAllText(CD & "\Hours.txt")
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Minutes.txt") = True Then
            Minutes = My.Computer.FileSystem.ReadAllText(CD & "\Minutes.txt")
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Exit.txt") = True Then
            Quit = My.Computer.FileSystem.ReadAllText(CD & "\Exit.txt")
            ' The saved integer is turned back into a CheckState; if it differs from the current
            ' state, CheckedChanged saves it again.
            CheckBox1.CheckState = CInt(Quit)
        End If

        ' A "Start" command-line argument records at once with the loaded settings, following the
        ' same steps as Button1_Click.
        If Command() = "Start" Then

            Dim Selected As String = ComboBox1.SelectedItem

            If Selected = Nothing Then
                MsgBox("Select a studio to record from!")
                Exit Sub
            End If

            If ShowName = Nothing Then
                MsgBox("Please enter the name of the broadcast!")
                Exit Sub
            End If

            ' Converts to seconds: with Hours "1" and Minutes "30" this is 60 * (1 * 60 + 30) =
            ' 5400.
            RecTime = 60 * (Hours * 60 + Minutes)

            If Selected = "Studio A --- Winamp -------- 16k" Then
                Address = "http://203.0.113.10:9450"
                Extension = ".mp3"
            ElseIf Selected = "Studio A === WMedia Player = 32k" Then
                Address = "mms://wm.stream.example/studio-a"
                Extension = ".wma"
            ElseIf Selected = "Studio B --- Winamp -------- 24k" Then
                Address = "http://203.0.113.10:9448"
                Extension = ".mp3"
            ElseIf Selected = "ZENDAFEN TV ==== Win Media ===== Broadband" Then
                Address = "http://tv.stream.example/live"
                Extension = ".wmv"
            ElseIf Selected = "ZENDAFEN TV ---- Win Media ----- Dialup" Then
                Address = "http://tv.stream.example/live2"
                Extension = ".wmv"
            End If

            ' Deleting first means the append mode of WriteAllText leaves only the new value in
            ' the file; every settings file is written this way.
            If My.Computer.FileSystem.FileExists(CD & "\Address.txt") = True Then
                My.Computer.FileSystem.DeleteFile(CD & "\Address.txt")
            End If
            My.Computer.FileSystem.WriteAllText(CD & "\Address.txt", Address, True)

            If My.Computer.FileSystem.FileExists(CD & "\Extension.txt") = True Then
                My.Computer.FileSystem.DeleteFile(CD & "\Extension.txt")
            End If
            My.Computer.FileSystem.WriteAllText(CD & "\Extension.txt", Extension, True)

            ' Timer1 is stopped in Form1_Load and only starts here, once a recording begins.
            Timer1.Enabled = True
            Timer1.Start()

            Day1 = Nothing
            Day2 = Nothing
            Day3 = Nothing

            If My.Computer.FileSystem.FileExists(CD & "\Date.txt") = True Then
                My.Computer.FileSystem.DeleteFile(CD & "\Date.txt")
            End If
            ' The date is written as month/day/year whatever the culture, so splitting on "/" and
            ' taking the second field gives the day.
            My.Computer.FileSystem.WriteAllText(CD & "\Date.txt", Date.Today.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture), True)
            Dim objReader As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(CD & "\Date.txt")
            objReader.SetDelimiters("/")
            Dim Arr() As String
            Arr = objReader.ReadFields
            Dim Item As String
            ' ReadFields gives month, day and year in that order, and each empty slot is filled in
            ' turn; clearing the slots above lets a repeated start fill them afresh.
            For Each Item In Arr
                If Day1 = Nothing Then
                    Day1 = Item
                ElseIf Day2 = Nothing Then
                    Day2 = Item
                ElseIf Day3 = Nothing Then
                    Day3 = Item
                End If
            Next
            Day = Day2
            MonthNum = Month(Date.Today)

            objReader.Close()
            objReader.Dispose()

            Dim MPlayerStart As New ProcessStartInfo

            With MPlayerStart

                .FileName = "MPlayer.exe"

            End With

            ' With folder C:\Rec, ShowName \Show, the fifth of March and .mp3, the dump path is
            ' C:\Rec\Show - March 5, then the year and .mp3; the quotes keep its spaces in one
            ' argument.
            MPlayerStart.Arguments = Address & " -dumpstream -dumpfile " & """" & OutputFolder & ShowName & " - " & MonthName(MonthNum) & " " & Day & ", " & Year(Today) & Extension & """"

            ' No earlier recording is ended here, since Recording is still unset when the form
            ' loads.
            Recording = System.Diagnostics.Process.Start(MPlayerStart)

        End If

    End Sub

    ''' <summary>
    ''' Saves the chosen channel together with its address and extension whenever the selection
    ''' changes, including the selection restored by Form1_Load.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Dim Selected As String = ComboBox1.SelectedItem

        ' A selection not in this list leaves Address and Extension as they were last loaded or
        ' set.
        If Selected = "Studio A --- Winamp -------- 16k" Then
            Address = "http://203.0.113.10:9450"
            Extension = ".mp3"
        ElseIf Selected = "Studio A === WMedia Player = 32k" Then
            Address = "mms://wm.stream.example/studio-a"
            Extension = ".wma"
        ElseIf Selected = "Studio B --- Winamp -------- 24k" Then
            Address = "http://203.0.113.10:9448"
            Extension = ".mp3"
        ElseIf Selected = "ZENDAFEN TV ==== Win Media ===== Broadband" Then
            Address = "http://tv.stream.example/live"
            Extension = ".wmv"
        ElseIf Selected = "ZENDAFEN TV ---- Win Media ----- Dialup" Then
            Address = "http://tv.stream.example/live2"
            Extension = ".wmv"
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Address.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Address.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Address.txt", Address, True)

        If My.Computer.FileSystem.FileExists(CD & "\Extension.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Extension.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Extension.txt", Extension, True)

        If My.Computer.FileSystem.FileExists(CD & "\Channel.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Channel.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Channel.txt", Selected, True)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' A studio must be chosen before a folder can be picked.
        If ComboBox1.SelectedItem = Nothing Then
            MsgBox("Please select a studio to record from!")
            Exit Sub
        End If

        Dim FolderGrabber As New FolderBrowserDialog

        If FolderGrabber.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The folder path is joined to the file name through ShowName's leading backslash.
            OutputFolder = FolderGrabber.SelectedPath

            If My.Computer.FileSystem.FileExists(CD & "\OutputFiles.txt") = True Then
                My.Computer.FileSystem.DeleteFile(CD & "\OutputFiles.txt")
            End If
            My.Computer.FileSystem.WriteAllText(CD & "\OutputFiles.txt", OutputFolder, True)

        End If

    End Sub

    ''' <summary>
    ''' Starts a recording from the current choices: checks the channel and name, saves the channel
    ''' files, starts the countdown, works out today's day and month, and launches MPlayer.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Selected As String = ComboBox1.SelectedItem

        If Selected = Nothing Then
            MsgBox("Select a studio to record from!")
            Exit Sub
        End If

        If ShowName = Nothing Then
            MsgBox("Please enter the name of the broadcast!")
            Exit Sub
        End If

        RecTime = 60 * (Hours * 60 + Minutes)

        If Selected = "Studio A --- Winamp -------- 16k" Then
            Address = "http://203.0.113.10:9450"
            Extension = ".mp3"
        ElseIf Selected = "Studio A === WMedia Player = 32k" Then
            Address = "mms://wm.stream.example/studio-a"
            Extension = ".wma"
        ElseIf Selected = "Studio B --- Winamp -------- 24k" Then
            Address = "http://203.0.113.10:9448"
            Extension = ".mp3"
        ElseIf Selected = "ZENDAFEN TV ==== Win Media ===== Broadband" Then
            Address = "http://tv.stream.example/live"
            Extension = ".wmv"
        ElseIf Selected = "ZENDAFEN TV ---- Win Media ----- Dialup" Then
            Address = "http://tv.stream.example/live2"
            Extension = ".wmv"
        End If

        If My.Computer.FileSystem.FileExists(CD & "\Address.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Address.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Address.txt", Address, True)

        If My.Computer.FileSystem.FileExists(CD & "\Extension.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Extension.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Extension.txt", Extension, True)

        Timer1.Enabled = True
        Timer1.Start()

        Day1 = Nothing
        Day2 = Nothing
        Day3 = Nothing

        If My.Computer.FileSystem.FileExists(CD & "\Date.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Date.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Date.txt", Date.Today.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture), True)
        Dim objReader As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(CD & "\Date.txt")
        objReader.SetDelimiters("/")
        Dim Arr() As String
        Arr = objReader.ReadFields
        Dim Item As String
        For Each Item In Arr
            If Day1 = Nothing Then
                Day1 = Item
            ElseIf Day2 = Nothing Then
                Day2 = Item
            ElseIf Day3 = Nothing Then
                Day3 = Item
            End If
        Next
        Day = Day2
        MonthNum = Month(Date.Today)

        objReader.Close()
        objReader.Dispose()

        Dim MPlayerStart As New ProcessStartInfo

        With MPlayerStart

            .FileName = "MPlayer.exe"

        End With

        MPlayerStart.Arguments = Address & " -dumpstream -dumpfile " & """" & OutputFolder & ShowName & " - " & MonthName(MonthNum) & " " & Day & ", " & Year(Today) & Extension & """"

        ' A recording still running from an earlier Start is ended, as this one replaces it.
        If Recording IsNot Nothing AndAlso Not Recording.HasExited Then Recording.Kill()
        Recording = System.Diagnostics.Process.Start(MPlayerStart)

    End Sub

    ''' <summary>
    ''' Each edit rewrites Broadcast.txt and ShowName with the leading backslash, so ShowName is
    ''' never empty once the box has been edited.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        If My.Computer.FileSystem.FileExists(CD & "\Broadcast.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Broadcast.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Broadcast.txt", "\" & TextBox1.Text, True)

        ShowName = "\" & TextBox1.Text

    End Sub

    ''' <summary>
    ''' The timer keeps running after zero, but RecTime then goes negative, so the stop block runs
    ''' only once per recording.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        RecTime -= 1

        If RecTime = 0 Then
            ' Ending MPlayer ends the dump, and whatever has been written stays in the file. MPlayer
            ' may have ended already, for example when the stream could not be reached.
            If Not Recording.HasExited Then Recording.Kill()

            ' The message shows the same path given to MPlayer as the dump file.
            MsgBox("The broadcast, " & TextBox1.Text & ", " & "has been recorded and saved as """ & OutputFolder & ShowName & " - " & MonthName(MonthNum) & " " & Day & ", " & Year(Today) & Extension & """")

            ' With the box checked the application closes after the message; otherwise the form
            ' stays open for another recording.
            If CheckBox1.Checked = True Then
                Application.Exit()
            Else
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Saves the hours as text and keeps them in Hours for the next RecTime calculation.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

        If My.Computer.FileSystem.FileExists(CD & "\Hours.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Hours.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Hours.txt", NumericUpDown1.Value, True)

        Hours = NumericUpDown1.Value

    End Sub

    ''' <summary>
    ''' Saves the minutes as text and keeps them in Minutes for the next RecTime calculation.
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged

        If My.Computer.FileSystem.FileExists(CD & "\Minutes.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Minutes.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Minutes.txt", NumericUpDown2.Value, True)

        Minutes = NumericUpDown2.Value

    End Sub


    ''' <summary>
    ''' Saves the check state as its integer value so Form1_Load can restore it with CInt.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        If My.Computer.FileSystem.FileExists(CD & "\Exit.txt") = True Then
            My.Computer.FileSystem.DeleteFile(CD & "\Exit.txt")
        End If
        My.Computer.FileSystem.WriteAllText(CD & "\Exit.txt", CheckBox1.CheckState, True)

        Quit = CheckBox1.CheckState

    End Sub

End Class
