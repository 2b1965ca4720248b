Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' One test a job of the program, through its form as My.Application makes it.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' Start() removes any saved settings file before the form loads, so the form is expected to
    ''' report the missing dvbtlogger.conf and fall back to its defaults: device 0 in ComboBox1,
    ''' 642000 kHz for channel 1, and both Button1 and Button3 enabled.
    ''' </summary>
    <Fact>
    Sub StartShowsVersionDeviceAndDefaults()
        Dim form = Start()
        Dim version = GetType(Global.dvbtlogger.dvbtlogger).Assembly.GetName().Version.ToString()
        Assert.Equal("DVB-T logger " & version, Run(Function() form.Text))
        Assert.Equal(0, Run(Function() form.ComboBox1.SelectedItem))
        Assert.True(Logged(form, "dvbtlogger.conf not found. Using default settings."))
        Assert.Equal("642000", Run(Function() form.NumericTextBox1.Text))
        Assert.True(Run(Function() form.Button1.Enabled And form.Button3.Enabled))
    End Sub

    ''' <summary>
    ''' Clicking Button1 through Monitor is expected to lock the settings (NumericTextBox1 and
    ''' Button1 disabled), enable Button2 instead, and start both timers.
    ''' </summary>
    <Fact>
    Sub StartLocksSettingsAndStartsTimers()
        Dim form = Start()
        Monitor(form, "1")
        Assert.True(Run(Function() form.Timer1.Enabled And form.Timer2.Enabled And form.Button2.Enabled))
        Assert.False(Run(Function() form.NumericTextBox1.Enabled Or form.Button1.Enabled))
    End Sub

    ''' <summary>
    ''' The default signal line "642000 1 87 1 -5000" shows as level 100000 - (-5000) = 105000, a
    ''' quality bar of 87, and Да for both the second and fourth fields. The later line with 30000
    ''' shows as 70000, with quality 40 and Нет twice.
    ''' </summary>
    <Fact>
    Sub LiveDisplayFollowsSignalFile()
        Dim form = Start()
        Monitor(form, "1")
        Assert.True(WaitFor(Function() form.Label7.Text = "105000" And form.Label13.Text = "Да"))
        Assert.Equal(87, Run(Function() form.ProgressBar2.Value))
        Assert.Equal("Да", Run(Function() form.Label14.Text))
        File.WriteAllText(SignalFile, "642000 0 40 0 30000")
        Assert.True(WaitFor(Function() form.Label7.Text = "70000" And form.Label8.Text = "40"))
        Assert.Equal(70000, Run(Function() form.ProgressBar1.Value))
        Assert.Equal("Нет", Run(Function() form.Label13.Text))
        Assert.Equal("Нет", Run(Function() form.Label14.Text))
    End Sub

    ''' <summary>
    ''' The empty signal line reads as a failure on every check. With an error count of 2, exactly
    ''' two SIGNAL LOSS _1_ lines are expected in the list once the single LOSS row exists. Writing
    ''' a good line then appends the OK row as the second line of the same day file.
    ''' </summary>
    <Fact>
    Sub LossThenOkRowsInDayFile()
        Dim form = Start("")
        Monitor(form, "2")
        Dim csv = Path.Combine(Folder, DateTime.Now.ToShortDateString() & ".dvbtlogger.csv")
        Assert.True(WaitFor(Function() File.Exists(csv)))
        Assert.EndsWith(";LOSS 642000", File.ReadAllLines(csv).Single())
        Assert.Equal(2, Run(Function() form.ListBox1.Items.Cast(Of String)().Count(Function(line) line.Contains("SIGNAL LOSS _1_"))))
        File.WriteAllText(SignalFile, "642000 1 87 1 -5000")
        Assert.True(WaitFor(Function() File.ReadAllLines(csv).Length = 2))
        Assert.EndsWith(";OK 642000", File.ReadAllLines(csv)(1))
    End Sub

    <Fact>
    Sub SyslogSendsRowsAndTest()
        ' Port 514 is the syslog port. The long receive timeout covers the first datagram, while
        ' the short one proves that no second message follows the single LOSS row during further
        ' failures.
        Using listener As New UdpClient(New IPEndPoint(IPAddress.Loopback, 514))
            Dim remote As IPEndPoint = Nothing
            listener.Client.ReceiveTimeout = 5000
            Dim form = Start("")
            Run(Sub() form.CheckBox3.Checked = True)
            Monitor(form, "1")
            Assert.Contains("prefix LOSS 642000", Text.Encoding.ASCII.GetString(listener.Receive(remote)))
            listener.Client.ReceiveTimeout = 1500
            Assert.Throws(Of SocketException)(Function() listener.Receive(remote))
            listener.Client.ReceiveTimeout = 5000
            Run(Sub() form.Button7.PerformClick())
            ' Button7 is expected to send one datagram ending in "prefix TEST", even while
            ' monitoring runs.
            Assert.EndsWith("prefix TEST", Text.Encoding.ASCII.GetString(listener.Receive(remote)))
        End Using
    End Sub

    ''' <summary>
    ''' A handler on BackgroundWorker1.DoWork records whether the siren would start. In the unticked
    ''' pass, WaitFor gives up after 1 second and returns False, which must equal ticked. Each pass
    ''' calls Start again, so its cleaning removes the previous pass's CSV before the new row is
    ''' awaited.
    ''' </summary>
    <Fact>
    Sub SirenSoundsOnlyWhenTicked()
        For Each ticked In {True, False}
            Dim form = Start("")
            Dim sounded = False
            Run(Sub()
                    AddHandler form.BackgroundWorker1.DoWork, Sub() sounded = True
                    form.CheckBox2.Checked = ticked
                End Sub)
            Monitor(form, "1")
            Assert.True(WaitFor(Function() Directory.GetFiles(Folder, "*.dvbtlogger.csv").Any()))
            Assert.Equal(ticked, WaitFor(Function() sounded, 1))
        Next
    End Sub

    ''' <summary>
    ''' After a lock has been seen, Button2 is expected to stop both timers, reset level, bar and
    ''' lock to 0 and Нет, and unlock the settings.
    ''' </summary>
    <Fact>
    Sub StopResetsDisplayAndUnlocks()
        Dim form = Start()
        Monitor(form, "1")
        Assert.True(WaitFor(Function() form.Label13.Text = "Да"))
        Run(Sub() form.Button2.PerformClick())
        Assert.False(Run(Function() form.Timer1.Enabled Or form.Timer2.Enabled))
        Assert.Equal("0", Run(Function() form.Label7.Text))
        Assert.Equal(0, Run(Function() form.ProgressBar1.Value))
        Assert.Equal("Нет", Run(Function() form.Label13.Text))
        Assert.True(Run(Function() form.NumericTextBox1.Enabled And form.Button1.Enabled))
    End Sub

    ''' <summary>
    ''' Button3 is clicked with a foreign folder as the current directory. This shows compression
    ''' still reads and writes in the program folder, producing
    ''' prefix.&lt;name&gt;.dvbtlogger.csv.zip with the CSV as its only entry, and that compressing
    ''' alone does not upload.
    ''' </summary>
    <Fact>
    Sub CompressZipsEachCsv()
        Dim form = Start()
        File.WriteAllText(Path.Combine(Folder, "a.dvbtlogger.csv"), "a")
        File.WriteAllText(Path.Combine(Folder, "b.dvbtlogger.csv"), "b")
        Elsewhere(Sub()
                      Run(Sub() form.Button3.PerformClick())
                      Assert.True(WaitFor(Function() Logged(form, "Compressing done.")))
                  End Sub)
        For Each name In {"a", "b"}
            Using zip = Ionic.Zip.ZipFile.Read(Path.Combine(Folder, "prefix." & name & ".dvbtlogger.csv.zip"))
                Assert.Equal(name & ".dvbtlogger.csv", zip.Entries.Single().FileName)
            End Using
        Next
        Assert.False(Logged(form, "Uploading"))
    End Sub

    ''' <summary>
    ''' TextBox2 takes the FTP target as anonymous@host:port/. Port 1 on loopback is expected to
    ''' refuse the connection, which must appear in the list as an FTP Error line rather than escape
    ''' as an exception.
    ''' </summary>
    <Fact>
    Sub UploadSendsZipsAndLogsErrors()
        Using server As New FtpServer()
            Dim form = Start()
            File.WriteAllText(Path.Combine(Folder, "x.dvbtlogger.csv.zip"), "zip")
            Run(Sub() form.TextBox2.Text = server.Address)
            Run(Sub() form.Button4.PerformClick())
            Assert.True(WaitFor(Function() Logged(form, "Uploading done.")))
            Assert.Equal("zip", File.ReadAllText(Path.Combine(server.Folder, "x.dvbtlogger.csv.zip")))
            Run(Sub() form.TextBox2.Text = "anonymous@127.0.0.1:1/")
            Run(Sub() form.Button4.PerformClick())
            Assert.True(WaitFor(Function() Logged(form, "FTP Error: ")))
        End Using
    End Sub

    ''' <summary>
    ''' With CheckBox1 ticked, the day's LOSS row alone is expected to compress and upload the day
    ''' file, and Timer2 must keep running afterwards.
    ''' </summary>
    <Fact>
    Sub AutoCompressesAndUploadsEachRow()
        Using server As New FtpServer()
            Dim form = Start("")
            Run(Sub()
                    form.TextBox2.Text = server.Address
                    form.CheckBox1.Checked = True
                End Sub)
            Monitor(form, "1")
            Dim zip = Path.Combine(server.Folder, "prefix." & DateTime.Now.ToShortDateString() & ".dvbtlogger.csv.zip")
            Assert.True(WaitFor(Function() File.Exists(zip) AndAlso Logged(form, "Uploading done.")))
            Assert.True(Run(Function() form.Timer2.Enabled))
        End Using
    End Sub

    ''' <summary>
    ''' Button5 saves the settings, and a start without cleaning reads them back, with CheckBox1
    ''' coming back unticked. The Elsewhere part shows that both loading and saving use the program
    ''' folder rather than the current directory, since the third start sees 514000.
    ''' </summary>
    <Fact>
    Sub SettingsAreSavedAndReadBack()
        Dim form = Start()
        Run(Sub()
                form.NumericTextBox1.Text = "506000"
                form.NumericTextBox11.Text = "7000"
                form.NumericTextBox5.Text = "3"
                form.TextBox1.Text = "site"
                form.TextBox4.Text = "127.0.0.2"
                form.CheckBox2.Checked = True
                form.ComboBox2.SelectedIndex = 1
                form.Button5.PerformClick()
            End Sub)
        form = Start(clean:=False)
        Assert.True(Logged(form, "dvbtlogger.conf loaded."))
        Assert.Equal({"506000", "7000", "3", "site", "127.0.0.2"}, Run(Function() {form.NumericTextBox1.Text, form.NumericTextBox11.Text, form.NumericTextBox5.Text, form.TextBox1.Text, form.TextBox4.Text}))
        Assert.True(Run(Function() form.CheckBox2.Checked And form.ComboBox2.SelectedIndex = 1 And Not form.CheckBox1.Checked))
        Elsewhere(Sub()
                      form = Start(clean:=False)
                      Assert.Equal("506000", Run(Function() form.NumericTextBox1.Text))
                      Run(Sub()
                              form.NumericTextBox1.Text = "514000"
                              form.Button5.PerformClick()
                          End Sub)
                  End Sub)
        form = Start(clean:=False)
        Assert.Equal("514000", Run(Function() form.NumericTextBox1.Text))
    End Sub

    <Fact>
    Sub DeleteRemovesZipAndCsvOnly()
        Dim form = Start()
        ' Answer must be set up before the double-click, because Raise blocks inside the form's
        ' handler until the message box it shows is closed. The first double-click enables Button6
        ' and a second one disables it again.
        Run(Sub() Answer(DialogResult.OK))
        Raise(form, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0))
        Assert.True(Run(Function() form.Button6.Enabled))
        File.WriteAllText(Path.Combine(Folder, "a.csv"), "")
        File.WriteAllText(Path.Combine(Folder, "b.zip"), "")
        Run(Sub() form.Button6.PerformClick())
        ' Only .csv and .zip files are removed; signal.txt must survive, and each deletion is
        ' expected to be logged by its file name.
        Assert.False(File.Exists(Path.Combine(Folder, "a.csv")) Or File.Exists(Path.Combine(Folder, "b.zip")))
        Assert.True(File.Exists(SignalFile))
        Assert.True(Logged(form, "Deleted: a.csv"))
        Raise(form, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0))
        Assert.False(Run(Function() form.Button6.Enabled))
    End Sub

    ''' <summary>
    ''' Minimizing is expected to hide the form and show the tray icon. A click on the icon hides
    ''' the icon and restores the form to the Normal state.
    ''' </summary>
    <Fact>
    Sub TrayHidesAndRestores()
        Dim form = Start()
        Run(Sub() form.WindowState = FormWindowState.Minimized)
        Assert.True(WaitFor(Function() Not form.Visible And form.NotifyIcon1.Visible))
        Raise(form.NotifyIcon1, "OnClick", EventArgs.Empty)
        Assert.False(Run(Function() form.NotifyIcon1.Visible))
        Assert.True(WaitFor(Function() form.Visible And form.WindowState = FormWindowState.Normal))
    End Sub

    <Fact>
    Sub ClearEmptiesLog()
        Dim form = Start()
        Run(Sub() form.ToolStripMenuItem1.PerformClick())
        Assert.Equal(0, Run(Function() form.ListBox1.Items.Count))
    End Sub

    ''' <summary>
    ''' Closing asks first. The answer No must leave the form undisposed, while Yes lets the close
    ''' complete and dispose it.
    ''' </summary>
    <Fact>
    Sub ExitAsksFirst()
        Dim form = Start()
        Run(Sub()
                Answer(DialogResult.No)
                form.Close()
            End Sub)
        Assert.False(Run(Function() form.IsDisposed))
        Run(Sub()
                Answer(DialogResult.Yes)
                form.Close()
            End Sub)
        Assert.True(Run(Function() form.IsDisposed))
    End Sub

    ''' <summary>
    ''' WriteLog inserts each line at the top of ListBox1 and appends it at the end of the file, so
    ''' the timestamped list lines reversed must equal the file's lines. The oldest of them is
    ''' expected to be the start line holding "DVB-T logger".
    ''' </summary>
    <Fact>
    Sub LogFileHoldsTheListLines()
        Dim form = Start()
        Run(Sub() form.Button7.PerformClick())
        Dim listed = Run(Function() form.ListBox1.Items.Cast(Of String)().Where(Function(line) Text.RegularExpressions.Regex.IsMatch(line, "^\d\d\.\d\d\.\d\d \d\d:\d\d:\d\d ")).ToArray())
        Assert.Equal(listed.Reverse(), File.ReadAllLines(Path.Combine(Folder, "dvbtlogger.log")))
        Assert.Contains("DVB-T logger", listed.Last())
    End Sub

    ''' <summary>
    ''' Debian's pyftpdlib on a free loopback port, taking anonymous uploads into a folder of its own.
    ''' </summary>
    Private Class FtpServer
        Implements IDisposable
        ''' <summary>
        ''' Each server gets a fresh random temp folder, so uploads from different tests never meet.
        ''' </summary>
        ReadOnly Property Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ReadOnly Property Address As String
        Private ReadOnly process As Diagnostics.Process

        Sub New()
            Directory.CreateDirectory(Folder)
            ' Binding to port 0 makes the system choose a free loopback port. The probe is stopped
            ' right away so pyftpdlib can bind that same port.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Address = "anonymous@127.0.0.1:" & port & "/"
            ' -w gives the anonymous user write access and -d makes the new folder its root, so
            ' uploaded files land in Folder.
            process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & port & " -w -d " & Folder) With {.UseShellExecute = False, .RedirectStandardError = True})
            ' Process.Start returns before the server listens, so the constructor waits until a
            ' TCP connection to the port succeeds; each refused attempt raises SocketException and
            ' counts as not ready.
            Assert.True(WaitFor(Function()
                                    Try
                                        Using New TcpClient("127.0.0.1", port)
                                        End Using
                                        Return True
                                    Catch ex As SocketException
                                        Return False
                                    End Try
                                End Function))
        End Sub

        Sub Dispose() Implements IDisposable.Dispose
            ' Disposing kills the server process, so no server outlives its Using block.
            process.Kill()
        End Sub
    End Class
End Class
