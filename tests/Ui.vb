Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: AssemblyFixture(GetType(UiEnd))>

''' <summary>
''' After the last test, ends the UI thread, which Mono would otherwise abort at exit. The runner
''' starts a timer on a pool thread as it returns, and Mono fails an assertion when it shuts down
''' during that start, so shutdown waits a moment for it.
''' </summary>
Public NotInheritable Class UiEnd
    Implements IDisposable

    Sub Dispose() Implements IDisposable.Dispose
        Ui.Finish()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Thread.Sleep(500)
    End Sub
End Class

''' <summary>
''' Runs the program's form on a UI thread of its own and lets the tests act on it there. The
''' program folder is the tests' own folder, where the build puts the tuner stand-in.
''' </summary>
Friend Module Ui
    Friend ReadOnly Folder As String = Application.StartupPath
    Friend ReadOnly SignalFile As String = Path.Combine(Folder, "signal.txt")
    Private marshal As Control
    Private ReadOnly thread As Thread

    Sub New()
        Environment.SetEnvironmentVariable("DVBT_SIGNAL_FILE", SignalFile)
        Directory.SetCurrentDirectory(Folder)
        ' The UI thread must not touch this module while its initializer runs.
        Dim ready As New ManualResetEvent(False)
        Dim created As Control = Nothing
        thread = New Thread(Sub()
                              created = New Control()
                              created.Handle.ToString()
                              ready.Set()
                              Application.Run()
                          End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        ready.WaitOne()
        marshal = created
    End Sub

    Sub Finish()
        Run(Sub()
                Global.dvbtlogger.My.MyProject.Forms.dvbtlogger = Nothing
                Application.ExitThread()
            End Sub)
        thread.Join()
    End Sub

    Function Run(Of T)(ByVal f As Func(Of T)) As T
        Return DirectCast(marshal.Invoke(f), T)
    End Function

    Sub Run(ByVal a As Action)
        marshal.Invoke(a)
    End Sub

    ''' <summary>
    ''' Starts the program with the given signal file: the form that My.Application's
    ''' OnCreateMainForm takes, shown so that Form1_Load runs. With clean, the files that an earlier
    ''' start left in the program folder go first.
    ''' </summary>
    Function Start(Optional ByVal signal As String = "642000 1 87 1 -5000", Optional ByVal clean As Boolean = True) As Global.dvbtlogger.dvbtlogger
        Run(Sub() Global.dvbtlogger.My.MyProject.Forms.dvbtlogger = Nothing)
        If clean Then
            For Each name In Directory.GetFiles(Folder)
                If {".csv", ".zip", ".conf", ".log"}.Contains(Path.GetExtension(name)) Then File.Delete(name)
            Next
        End If
        File.WriteAllText(SignalFile, signal)
        Return Run(Function()
                       Dim form = Global.dvbtlogger.My.MyProject.Forms.dvbtlogger
                       form.Show()
                       Return form
                   End Function)
    End Function

    ''' <summary>
    ''' Sets the check interval in seconds, the error count and the channel boxes, then clicks Запуск.
    ''' </summary>
    Sub Monitor(ByVal form As Global.dvbtlogger.dvbtlogger, ByVal errors As String, Optional ByVal interval As String = "1", Optional ByVal freq2 As String = "0", Optional ByVal band3 As String = "0", Optional ByVal freq4 As String = "0")
        Run(Sub()
                form.NumericTextBox6.Text = freq2
                form.NumericTextBox9.Text = band3
                form.NumericTextBox10.Text = freq4
                form.NumericTextBox3.Text = interval
                form.NumericTextBox5.Text = errors
                form.Button1.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Writes one signal line, waits until the display shows its level and lock, then lets Timer2
    ''' check once.
    ''' </summary>
    Sub Check(ByVal form As Global.dvbtlogger.dvbtlogger, ByVal signal As String)
        Dim values = signal.Split(" "c)
        File.WriteAllText(SignalFile, signal)
        Tick(form, (100000 - CInt(values(4))).ToString(), If(values(1) = "1", "Да", "Нет"))
    End Sub

    ''' <summary>
    ''' Waits until the display shows the level and lock of the tuned channel, then lets Timer2
    ''' check once.
    ''' </summary>
    Sub Tick(ByVal form As Global.dvbtlogger.dvbtlogger, ByVal level As String, ByVal locked As String)
        Assert.True(WaitFor(Function() form.Label7.Text = level And form.Label13.Text = locked))
        Raise(form.Timer2, "OnTick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The rows of every CSV file in the program folder, without their date and time.
    ''' </summary>
    Function Rows() As String()
        Return Directory.GetFiles(Folder, "*.dvbtlogger.csv").SelectMany(Function(csv) File.ReadAllLines(csv)).Select(Function(row) row.Substring(18)).ToArray()
    End Function

    ''' <summary>
    ''' Runs the action with a fresh folder as the current directory, as when the program is started
    ''' from somewhere else, and removes that folder after.
    ''' </summary>
    Sub Elsewhere(ByVal action As Action)
        Dim other = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Directory.SetCurrentDirectory(other)
        Try
            action()
        Finally
            Directory.SetCurrentDirectory(Folder)
            Directory.Delete(other, True)
        End Try
    End Sub

    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            If Run(condition) Then Return True
            Thread.Sleep(50)
        Loop While DateTime.Now < until
        Return False
    End Function

    Function Logged(ByVal form As Global.dvbtlogger.dvbtlogger, ByVal text As String) As Boolean
        Return Run(Function() form.ListBox1.Items.Cast(Of Object)().Any(Function(item) item.ToString().Contains(text)))
    End Function

    ''' <summary>
    ''' On the UI thread: a timer answers the next message box, which Mono shows as a form of its own.
    ''' </summary>
    Sub Answer(ByVal result As DialogResult)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       If box.GetType().Name = "MessageBoxForm" Then
                                           timer.Stop()
                                           box.DialogResult = result
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Raises an event that a person's mouse raises, through the control's own On... method.
    ''' </summary>
    Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        Run(Sub() target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {e}))
    End Sub
End Module
