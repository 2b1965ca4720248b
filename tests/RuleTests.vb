''' <summary>
''' The rules that the jobs rest on: the checks, their counts and the branches of start and settings.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Good reads as lock 1, quality 87, presence 1 and level 100000 - (-5000) = 105000, while Lost
    ''' reads as level 100000 - 100000 = 0 with no lock.
    ''' </summary>
    Const Good As String = "642000 1 87 1 -5000"
    Const Lost As String = "642000 0 0 0 100000"

    <Fact>
    Sub OnlyUninterruptedFailuresWriteOneLossAndOneOk()
        Dim form = Start(Lost)
        ' An interval of 1000 seconds keeps Timer2 from ticking by itself, so only the explicit
        ' checks count. With an error count of 2, the first isolated failures write nothing, and
        ' the later run of losses writes one LOSS row, however long the run, then one OK on
        ' recovery.
        Monitor(form, "2", "1000")
        For Each signal In {Lost, Good, Lost}
            Check(form, signal)
        Next
        Assert.Empty(Rows())
        For Each signal In {Lost, Lost, Lost, Good, Good}
            Check(form, signal)
        Next
        Assert.Equal({"LOSS 642000", "OK 642000"}, Rows())
    End Sub

    <Fact>
    Sub CheckFailsUnderThresholdOrWithoutLock()
        Dim form = Start(Good)
        Monitor(form, "1", "1000")
        ' The level threshold sits between 79999 (100000 - 20001), which must fail, and 80000
        ' (100000 - 20000), which must pass. A good level without lock must still fail.
        For Each signal In {"642000 1 87 1 20001", "642000 1 87 1 20000", "642000 0 87 1 -5000"}
            Check(form, signal)
        Next
        Assert.Equal({"LOSS 642000", "OK 642000", "LOSS 642000"}, Rows())
    End Sub

    <Fact>
    Sub EachChannelIsJudgedByItsOwnSignal()
        Dim form = Start(Good)
        ' The signal file names 642000, so once Timer2 tunes channel 2 at 650000 the display is
        ' expected to drop to 0 and Нет. Only that channel's failure becomes a row, while channel
        ' 1 is logged as OK with its own strength.
        Monitor(form, "1", "1000", freq2:="650000")
        Tick(form, "105000", "Да")
        Tick(form, "105000", "Да")
        Tick(form, "0", "Нет")
        Assert.Equal({"LOSS 650000"}, Rows())
        Assert.True(Logged(form, "OK _1_ 642000 kHz. Strength: 105000"))
    End Sub

    <Fact>
    Sub DayAndMonthFilesAndErrorCountZero()
        Dim form = Start(Lost)
        ' The form's calls run in the culture of the test thread that makes them.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Only the steps that write the row run under en-US. The test then expects the day row to
        ' be found by Rows under the *.dvbtlogger.csv pattern.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Monitor(form, "1", "1000")
            Check(form, Lost)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal({"LOSS 642000"}, Rows())
        form = Start(Lost)
        ' ComboBox2 index 1 switches to one file per month, named MM.yyyy.dvbtlogger.csv.
        Run(Sub() form.ComboBox2.SelectedIndex = 1)
        Monitor(form, "1", "1000")
        Check(form, Lost)
        Assert.Equal("LOSS 642000", File.ReadAllLines(Path.Combine(Folder, DateTime.Now.ToString("MM.yyyy") & ".dvbtlogger.csv")).Single().Substring(18))
        form = Start(Lost)
        ' An error count of 0 still logs each SIGNAL LOSS but writes no CSV row at all.
        Monitor(form, "0", "1000")
        Check(form, Lost)
        Check(form, Lost)
        Assert.True(Logged(form, "SIGNAL LOSS _1_"))
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Sub ChannelsWithZeroFrequencyOrBandwidthAreNeverChecked()
        Dim form = Start()
        ' Channel 2 has no frequency and channel 3 no bandwidth, so both are skipped. Four ticks
        ' are expected to alternate between channels 1 and 4, tuning 650000 twice.
        Monitor(form, "1", "1000", freq2:="0", band3:="0", freq4:="650000")
        For i = 1 To 4
            Raise(form.Timer2, "OnTick", EventArgs.Empty)
        Next
        Assert.Equal(2, Run(Function() form.ListBox1.Items.Cast(Of String)().Count(Function(line) line.Contains("Set channel _4_ 650000 kHz done."))))
        Assert.False(Logged(form, "_2_") Or Logged(form, "_3_"))
    End Sub

    <Fact>
    Sub FailedStartOrTuningUnlocksSettings()
        Dim form = Start()
        Run(Sub()
                ' Device 5 is added by hand and selected, so starting the tuner on it is expected
                ' to fail. The frequency 0 then shows that a failed tuning likewise unlocks the
                ' settings and leaves Timer2 stopped.
                form.ComboBox1.Items.Add(5)
                form.ComboBox1.SelectedIndex = 1
            End Sub)
        Monitor(form, "1")
        Assert.True(Logged(form, "Starting DVB fail."))
        Assert.True(Run(Function() form.Button1.Enabled And form.NumericTextBox1.Enabled And Not form.Timer2.Enabled))
        form = Start()
        Run(Sub() form.NumericTextBox1.Text = "0")
        Monitor(form, "1")
        Assert.True(Logged(form, "Set channel _1_ 0 kHz fail."))
        Assert.True(Run(Function() form.Button1.Enabled And form.NumericTextBox1.Enabled And Not form.Timer2.Enabled))
    End Sub

    <Fact>
    Sub FailedSignalReadCountsAsLoss()
        Dim form = Start()
        Monitor(form, "1", "1000")
        Assert.True(WaitFor(Function() form.Label7.Text = "105000" And form.Label14.Text = "Да"))
        ' Deleting the signal file makes the reading fail. The display must fall to 0 and Нет in
        ' every field, and the check must count this as a LOSS.
        File.Delete(SignalFile)
        Tick(form, "0", "Нет")
        Assert.Equal({"0", "Нет"}, Run(Function() {form.Label8.Text, form.Label14.Text}))
        Assert.Equal({"LOSS 642000"}, Rows())
    End Sub

    <Fact>
    Sub SettingsSkipUnknownElementsAndMissingDevices()
        ' The unknown colour element is ignored and freq1 still loads. Device 3 is not in
        ' ComboBox1, so the selection stays at index 0.
        File.WriteAllText(Path.Combine(Folder, "dvbtlogger.conf"), "<dvbtDefaults><colour>red</colour><dev>3</dev><freq1>506000</freq1></dvbtDefaults>")
        Dim form = Start(clean:=False)
        Assert.Equal("506000", Run(Function() form.NumericTextBox1.Text))
        Assert.Equal(0, Run(Function() form.ComboBox1.SelectedIndex))
    End Sub

    <Fact>
    Sub NumericBoxTakesDigitsAndSpacesOnlyWhenAllowed()
        Dim box As New Global.dvbtlogger.NumericTextBox()
        Dim typed = Function(key As Char)
                        Dim e As New KeyPressEventArgs(key)
                        ' OnKeyPress is protected, so reflection calls it directly. A key counts
                        ' as taken when the handler leaves Handled False.
                        box.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {e})
                        Return Not e.Handled
                    End Function
        ' The digit and backspace (a control character) pass, while letters are refused and a
        ' space is refused until AllowSpace is True.
        Assert.Equal({True, True, False, False}, {typed("7"c), typed(ChrW(8)), typed("a"c), typed(" "c)})
        box.AllowSpace = True
        Assert.True(typed(" "c))
    End Sub
End Class

''' <summary>
''' The program launched on its own, as a person starts it.
''' </summary>
Public Class LaunchTests
    <Fact>
    Sub StartArgumentStartsMonitoringAtLaunch()
        ' Start is called only to clean the program folder and write the default signal line, so
        ' the launched program writes a fresh log.
        Start()
        Assert.True(Launched(Folder, "-start", "Set channel _1_ 642000 kHz done."))
    End Sub

    <Fact>
    Sub WithoutTunerLibraryStartIsDisabled()
        Dim bare = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(bare)
        ' The bare folder gets every DLL and the program except StreamReader.dll, so the program
        ' must detect the missing library at launch.
        For Each name In Directory.GetFiles(Folder, "*.dll").Concat({Path.Combine(Folder, "dvbtlogger.exe")})
            If Path.GetFileName(name) <> "StreamReader.dll" Then File.Copy(name, Path.Combine(bare, Path.GetFileName(name)))
        Next
        Assert.True(Launched(bare, "", "StreamReader.dll not found."))
        Directory.Delete(bare, True)
    End Sub

    ''' <summary>
    ''' Starts dvbtlogger.exe in the folder and waits until its log file holds the line.
    ''' </summary>
    Private Function Launched(ByVal where As String, ByVal arguments As String, ByVal line As String) As Boolean
        ' The program writes its log beside itself, in the folder it was started from.
        Dim log = Path.Combine(where, "dvbtlogger.log")
        Using program = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", "dvbtlogger.exe " & arguments) With {.WorkingDirectory = where, .UseShellExecute = False})
            Try
                Return WaitFor(Function()
                                   If Not File.Exists(log) Then Return False
                                   ' FileShare.ReadWrite lets the log be read while the running
                                   ' program may have it open for appending.
                                   Using reader As New StreamReader(New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                                       Return reader.ReadToEnd().Contains(line)
                                   End Using
                               End Function, 30)
            Finally
                ' The program is killed in every case, whether or not the line appeared within the
                ' 30 seconds.
                program.Kill()
            End Try
        End Using
    End Function
End Class
