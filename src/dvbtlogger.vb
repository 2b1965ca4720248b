' Monitors up to four DVB-T frequencies with one tuner, logging signal loss and recovery. Start
' opens the device chosen in ComboBox1, tunes channel 1 and starts two timers. Timer1 polls the
' tuner's statistics every 500 ms on BackgroundWorker2 into the shared resultWrapper, which the
' display reads. On each Timer2 interval, checkChannel judges the channel tuned since the last
' tick, writes LOSS and OK transitions through csvWriter, and tunes the next channel in a rotation
' set by the timer2next bitmask. Compression pauses both timers, and after an automatic
' compression the zips are sent over FTP; settings round-trip through the XML file confname.
Imports System.Math
Imports Ionic.Zip
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Reflection
Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic.FileIO

Public Class dvbtlogger
    ''' <summary>
    ''' Set by Start only after channel 1 is tuned and both timers run, and cleared by Button2.
    ''' BackgroundWorker4's completion restarts the timers only while this is set.
    ''' </summary>
    Dim working As Boolean
    Const confname As String = "dvbtlogger.conf"

    ''' <summary>
    ''' Per-channel countdown of consecutive failed checks, reloaded from NumericTextBox5. Being
    ''' SByte, the setting must lie in -128..127, or Convert.ToSByte raises an OverflowException.
    ''' </summary>
    Dim errcount1, errcount2, errcount3, errcount4 As SByte
    ''' <summary>
    ''' Per-channel latch. It turns true when a LOSS line is written and false when the matching OK
    ''' line is written, so each transition is written once.
    ''' </summary>
    Dim issignalloss1, issignalloss2, issignalloss3, issignalloss4 As Boolean
    ''' <summary>
    ''' timer2next is a bitmask of the enabled channels: 1 for channel 1, which is always on, plus
    ''' 2, 4 and 8 for channels 2 to 4. timer2next_temp is the position within that rotation.
    ''' Example: channels 1 and 3 enabled gives 1 + 4 = 5.
    ''' </summary>
    Dim timer2next, timer2next_temp As Byte
    ''' <summary>
    ''' The channel that the tuner was last set to, whose statistics the display polls.
    ''' </summary>
    Dim tunedChannel As SByte


    ''' <summary>
    ''' Marks a compression started by Button3, so its completion skips the upload. It is reset
    ''' after every completion.
    ''' </summary>
    Dim button3click As Boolean = False

    ''' <summary>
    ''' Steps run in order. The device list is filled before SelectedIndex is set. Saved settings
    ''' then override the designer defaults. The optional -start runs last, so it uses the loaded
    ''' settings.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
        Me.Text = Me.Text & " " & Convert.ToString(Reflection.Assembly.GetExecutingAssembly().GetName().Version)
        logWriter.WriteLog(Me.Text & " loaded.", True)
        ' Each line is inserted at index 0, so the lines appear in reverse order of these calls.
        ListBox1.Items.Insert(0, "Available command line options: -start")
        ListBox1.Items.Insert(0, "")
        ListBox1.Items.Insert(0, "StreamReader.dll: StreamReaderEx for BDA Tuners © 2010-2014 Tuner Dev <tunerdev@mail.example>")
        ListBox1.Items.Insert(0, "Ionic.Zip.dll: DotNetZip library v1.9.1.8 http://dotnetzip.codeplex.com")
        ListBox1.Items.Insert(0, My.Application.Info.AssemblyName & ".exe: DVB-T logger © Lorronex Talnovex, 2014")
        ListBox1.Items.Insert(0, "DVB and the DVB logos are trademarks of the DVB Project http://www.dvb.org")
        ListBox1.Items.Insert(0, "")
        ' The 0..200000 range matches the displayed level 100000 - pStrength, for pStrength
        ' between -100000 and 100000. Quality is a 0..100 percentage.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 200000
        ProgressBar2.Minimum = 0
        ProgressBar2.Maximum = 100
        ' Stop stays disabled until a run starts. The delete button stays disabled until the form
        ' is double-clicked.
        Button2.Enabled = False
        Button6.Enabled = False
        Button6.ForeColor = System.Drawing.Color.Red


        ' Without the tuner DLL, Start is disabled and a placeholder item is added, so the
        ' SelectedIndex = 0 below still has an item to select.
        If IO.File.Exists(Application.StartupPath & "\" & "StreamReader.dll") = False Then
            Button1.Enabled = False
            ComboBox1.Items.Add("пусто")
            logWriter.WriteLog("StreamReader.dll not found.", True)
        Else
            checkDVB()
        End If

        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ' Runs after checkDVB has filled ComboBox1, because the saved "dev" index is applied only
        ' when that index exists in the list.
        xmlLoad()

        ' Only manual compression and the automatic-zip option are switched off here; Button4's
        ' upload stays available.
        If System.IO.File.Exists(Application.StartupPath & "\" & "DotNetZip.dll") = False Then
            Button3.Enabled = False
            CheckBox1.Checked = False
            CheckBox1.Enabled = False
            logWriter.WriteLog("DotNetZip.dll not found.", True)
        End If

        ' Element 0 is the program path. The option must match "-start" exactly, including case,
        ' and Start then runs before the form is shown.
        Dim Args() As String = Environment.GetCommandLineArgs()
        For Each Arg As String In Args
            If Arg = "-start" Then
                Start()
                Me.Text = Me.Text & " (-start)"
            End If
        Next
    End Sub


    ''' <summary>
    ''' True locks every tuning and scheduling input for a run, so the boxes the timers read cannot
    ''' change mid-run; False unlocks them. The check boxes are never locked.
    ''' </summary>
    Private Sub visibleButtons(ByVal start As Boolean)
        If start Then
            Button1.Enabled = False
            Button2.Enabled = True


            NumericTextBox1.Enabled = False
            NumericTextBox2.Enabled = False
            ComboBox1.Enabled = False

            NumericTextBox3.Enabled = False
            NumericTextBox4.Enabled = False
            NumericTextBox5.Enabled = False

            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            TextBox4.Enabled = False

            NumericTextBox6.Enabled = False
            NumericTextBox7.Enabled = False
            NumericTextBox8.Enabled = False
            NumericTextBox9.Enabled = False

            ComboBox2.Enabled = False

            NumericTextBox10.Enabled = False
            NumericTextBox11.Enabled = False

        Else
            Button1.Enabled = True
            Button2.Enabled = False

            NumericTextBox1.Enabled = True
            NumericTextBox2.Enabled = True
            ComboBox1.Enabled = True

            NumericTextBox3.Enabled = True
            NumericTextBox4.Enabled = True
            NumericTextBox5.Enabled = True

            TextBox1.Enabled = True
            TextBox2.Enabled = True
            TextBox3.Enabled = True
            TextBox4.Enabled = True

            NumericTextBox6.Enabled = True
            NumericTextBox7.Enabled = True
            NumericTextBox8.Enabled = True
            NumericTextBox9.Enabled = True

            ComboBox2.Enabled = True

            NumericTextBox10.Enabled = True
            NumericTextBox11.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Callback invoked by CheckForDVBEx for each device. The numeric index becomes the ComboBox1
    ''' item that Start converts back to a device index.
    ''' </summary>
    Private Sub infoCB(ByVal index As Integer, ByVal name As String)
        ComboBox1.Items.Add(index)
        logWriter.WriteLog("Index " & index & " - " & name, True)
    End Sub

    Private Sub checkDVB()
        ' On failure the placeholder item is added, and Start is disabled for this session.
        Dim result As Boolean = dllModule.CheckForDVBEx(AddressOf infoCB)
        If result = True Then
            logWriter.WriteLog("Check devices done.", True)
        Else
            logWriter.WriteLog("Check devices fail.", True)
            Button1.Enabled = False
            ComboBox1.Items.Add("пусто")
        End If
    End Sub

    ''' <summary>
    ''' Maps channel numbers 1..4 to their frequency and bandwidth boxes. Any other number leaves
    ''' both values "0". tunedChannel changes only on success. On failure the device is stopped and
    ''' the inputs are unlocked, but the timers are left to the caller: Start returns before
    ''' starting them, and checkChannel stops them.
    ''' </summary>
    Private Function tuneChannel(ByVal channel As SByte) As Boolean
        Dim frq As String = "0"
        Dim band As String = "0"

        Select Case channel
            Case 1
                frq = NumericTextBox1.Text
                band = NumericTextBox2.Text
            Case 2
                frq = NumericTextBox6.Text
                band = NumericTextBox7.Text
            Case 3
                frq = NumericTextBox8.Text
                band = NumericTextBox9.Text
            Case 4
                frq = NumericTextBox10.Text
                band = NumericTextBox11.Text
        End Select

        If dllModule.SetChannel2(Convert.ToInt32(frq), Convert.ToInt32(band)) Then
            tunedChannel = channel
            logWriter.WriteLog("Set channel _" & channel.ToString & "_ " & frq & " kHz done.", True)
            Return True
        Else
            dllModule.StopDVB()
            logWriter.WriteLog("Set channel _" & channel.ToString & "_ " & frq & " kHz fail.", True)
            visibleButtons(False)
            Return False
        End If
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Start()
    End Sub

    Private Sub Start()
        ' Inputs are locked before the device opens and unlocked again if opening fails.
        visibleButtons(True)

        If dllModule.StartDVBEx(Convert.ToInt32(ComboBox1.SelectedItem)) = True Then
            logWriter.WriteLog("Starting DVB done.", True)
        Else
            logWriter.WriteLog("Starting DVB fail.", True)
            visibleButtons(False)
            Exit Sub
        End If

        ' All four countdowns begin at the configured count, so each channel needs that many
        ' consecutive failures before its first LOSS.
        errcount1 = Convert.ToSByte(NumericTextBox5.Text)
        errcount2 = Convert.ToSByte(NumericTextBox5.Text)
        errcount3 = Convert.ToSByte(NumericTextBox5.Text)
        errcount4 = Convert.ToSByte(NumericTextBox5.Text)

        issignalloss1 = False
        issignalloss2 = False
        issignalloss3 = False
        issignalloss4 = False

        timer2next = 1
        timer2next_temp = 0

        ' With both operands compared numerically, a channel joins the rotation only when its
        ' frequency and bandwidth are both nonzero. Example: channels 2 and 4 set gives 1 + 2 + 8
        ' = 11.
        If NumericTextBox6.Text <> 0 And NumericTextBox7.Text <> 0 Then
            timer2next = timer2next + 2
        End If

        If NumericTextBox8.Text <> 0 And NumericTextBox9.Text <> 0 Then
            timer2next = timer2next + 4
        End If

        If NumericTextBox10.Text <> 0 And NumericTextBox11.Text <> 0 Then
            timer2next = timer2next + 8
        End If

        ' Channel 1 is tuned before the timers start, so the first Timer2 tick judges statistics
        ' gathered on channel 1.
        If tuneChannel(1) = False Then Exit Sub

        Timer1.Interval = 500
        Timer1.Start()
        ' The interval is given in seconds, so 30 becomes 30000 ms. Timer.Interval rejects 0.
        Timer2.Interval = Convert.ToInt32(NumericTextBox3.Text) * 1000
        Timer2.Start()
        working = True
    End Sub

    ''' <summary>
    ''' Latest statistics. BackgroundWorker2 writes them, and both the display and checkChannel read
    ''' whatever the most recent poll left.
    ''' </summary>
    Dim resultWrapper As New sign

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' A tick is skipped while the previous poll still runs, so polls never overlap.
        If BackgroundWorker2.IsBusy = False Then
            BackgroundWorker2.RunWorkerAsync()
        End If
    End Sub

    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        ' A four-element array (indices 0..3) filled by Statistic. Index 0 is the lock flag, 1
        ' quality, 2 presence and 3 strength.
        Dim value(3) As Integer
        If dllModule.Statistic(value) = True Then
            resultWrapper.pStrength = value(3)
            resultWrapper.pQuality = value(1)
            resultWrapper.signallocked = value(0)
            resultWrapper.signalpresent = value(2)
        Else
            ' On a failed read, strength is forced so the displayed level becomes 0, the bar
            ' minimum, and the flags are cleared, so the check counts it as a failure.
            resultWrapper.pStrength = 100000
            resultWrapper.pQuality = 0
            resultWrapper.signallocked = 0
            resultWrapper.signalpresent = 0
        End If
    End Sub

    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
        ' Same level formula as checkChannel. Example: pStrength 30000 is shown as 70000.
        Label7.Text = -1 * resultWrapper.pStrength + 100000
        ProgressBar1.Value = (-1 * resultWrapper.pStrength + 100000)
        Label8.Text = resultWrapper.pQuality
        ProgressBar2.Value = resultWrapper.pQuality
        ' The first text is shown only for a flag of exactly 1; any other value shows the second.
        If resultWrapper.signallocked = 1 Then
            Label13.Text = "Да"
        Else
            Label13.Text = "Нет"
        End If
        If resultWrapper.signalpresent = 1 Then
            Label14.Text = "Да"
        Else
            Label14.Text = "Нет"
        End If
    End Sub

    ''' <summary>
    ''' Judges the channel that the tuner has been on since the last tick by the statistics polled
    ''' meanwhile, against the level threshold and the lock flag, then tunes the given channel for
    ''' the next tick. The four branches differ only in which counter, flag and frequency box they
    ''' use.
    ''' </summary>
    Private Sub checkChannel(ByVal nextChannel As SByte)
        ' The statistics belong to the channel tuned before this tick, not to nextChannel, which
        ' is tuned at the end.
        Dim channel As SByte = tunedChannel

        ' Example: pStrength 45000 gives 55000, which is a loss against a warn level of 60000 even
        ' when the signal is locked.
        Dim dBV As Integer = -1 * resultWrapper.pStrength + 100000
        Dim frq As String

        If channel = 1 Then
            frq = NumericTextBox1.Text
            ' Either a level below the warn level or a missing lock counts as a loss. The presence
            ' flag is not consulted.
            If dBV < Convert.ToInt32(NumericTextBox4.Text) Or resultWrapper.signallocked = 0 Then

                logWriter.WriteLog("SIGNAL LOSS _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                ' An error count of "0" turns off CSV lines, beeps and zipping for this channel.
                ' Only the log line remains.
                If NumericTextBox5.Text <> "0" Then

                    ' Example with a count of 3: consecutive failures take it 3, 2, 1, 0, and at 0
                    ' LOSS is written and the count is reloaded to 3.
                    errcount1 = errcount1 - 1

                    If errcount1 = 0 And issignalloss1 = False Then
                        csvWriter.WriteCSV("LOSS " & frq)
                        Beep()
                        issignalloss1 = True
                        errcount1 = Convert.ToSByte(NumericTextBox5.Text)

                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If

                    End If

                    ' While the loss is latched, further failures still decrement. At 0 the
                    ' counter is floored at 1, so it never goes below zero and no second LOSS is
                    ' written.
                    If errcount1 = 0 Then errcount1 = 1

                End If

            Else
                ' Any good check resets the countdown below, so failures must be consecutive
                ' checks of this channel. OK is written only when a loss was latched.
                logWriter.WriteLog("OK _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                If NumericTextBox5.Text <> "0" Then
                    If issignalloss1 = True Then
                        csvWriter.WriteCSV("OK " & frq)
                        Beep()
                        issignalloss1 = False
                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If

                    End If
                    errcount1 = Convert.ToSByte(NumericTextBox5.Text)
                End If
            End If
        ElseIf channel = 2 Then
            frq = NumericTextBox6.Text
            If dBV < Convert.ToInt32(NumericTextBox4.Text) Or resultWrapper.signallocked = 0 Then

                logWriter.WriteLog("SIGNAL LOSS _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                If NumericTextBox5.Text <> "0" Then

                    errcount2 = errcount2 - 1

                    If errcount2 = 0 And issignalloss2 = False Then
                        csvWriter.WriteCSV("LOSS " & frq)
                        Beep()
                        issignalloss2 = True
                        errcount2 = Convert.ToSByte(NumericTextBox5.Text)
                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If

                    End If

                    If errcount2 = 0 Then errcount2 = 1

                End If

            Else
                logWriter.WriteLog("OK _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                If NumericTextBox5.Text <> "0" Then
                    If issignalloss2 = True Then
                        csvWriter.WriteCSV("OK " & frq)
                        Beep()
                        issignalloss2 = False
                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If
                    End If
                    errcount2 = Convert.ToSByte(NumericTextBox5.Text)
                End If
            End If
        ElseIf channel = 3 Then
            frq = NumericTextBox8.Text
            If dBV < Convert.ToInt32(NumericTextBox4.Text) Or resultWrapper.signallocked = 0 Then

                logWriter.WriteLog("SIGNAL LOSS _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                If NumericTextBox5.Text <> "0" Then

                    errcount3 = errcount3 - 1

                    If errcount3 = 0 And issignalloss3 = False Then
                        csvWriter.WriteCSV("LOSS " & frq)
                        Beep()
                        issignalloss3 = True
                        errcount3 = Convert.ToSByte(NumericTextBox5.Text)
                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If
                    End If

                    If errcount3 = 0 Then errcount3 = 1

                End If

            Else
                logWriter.WriteLog("OK _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                If NumericTextBox5.Text <> "0" Then
                    If issignalloss3 = True Then
                        csvWriter.WriteCSV("OK " & frq)
                        Beep()
                        issignalloss3 = False
                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If
                    End If
                    errcount3 = Convert.ToSByte(NumericTextBox5.Text)
                End If
            End If

        ElseIf channel = 4 Then
            frq = NumericTextBox10.Text
            If dBV < Convert.ToInt32(NumericTextBox4.Text) Or resultWrapper.signallocked = 0 Then

                logWriter.WriteLog("SIGNAL LOSS _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                If NumericTextBox5.Text <> "0" Then

                    errcount4 = errcount4 - 1

                    If errcount4 = 0 And issignalloss4 = False Then
                        csvWriter.WriteCSV("LOSS " & frq)
                        Beep()
                        issignalloss4 = True
                        errcount4 = Convert.ToSByte(NumericTextBox5.Text)
                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If
                    End If

                    If errcount4 = 0 Then errcount4 = 1

                End If

            Else
                logWriter.WriteLog("OK _" & channel.ToString & "_ " & frq & " kHz. Strength: " & dBV.ToString & ", Quality: " & resultWrapper.pQuality.ToString & "%", True)
                If NumericTextBox5.Text <> "0" Then
                    If issignalloss4 = True Then
                        csvWriter.WriteCSV("OK " & frq)
                        Beep()
                        issignalloss4 = False
                        If CheckBox1.Checked = True Then
                            compressZip()
                        End If
                    End If
                    errcount4 = Convert.ToSByte(NumericTextBox5.Text)
                End If
            End If

        End If

        ' Tuning the next channel after judging means the polls during the coming interval belong
        ' to nextChannel. A failed tune has already stopped the device, so both timers stop too.
        If tuneChannel(nextChannel) = False Then
            Timer1.Stop()
            Timer2.Stop()
        End If
    End Sub

    ''' <summary>
    ''' The argument of each checkChannel call is the channel tuned next. Example for 5 (channels 1
    ''' and 3): ticks tune 1, 3, 1, 3…, while the channels judged are 1, 1, 3, 1, 3… because channel
    ''' 1 is already tuned at start. Since timer2next is always odd and between 1 and 15, every
    ''' possible value has a case.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Select Case timer2next
            Case 1
                checkChannel(1)

            Case 3
                If timer2next_temp = 0 Then
                    checkChannel(1)
                    timer2next_temp = 1
                Else
                    checkChannel(2)
                    timer2next_temp = 0
                End If

            Case 5
                If timer2next_temp = 0 Then
                    checkChannel(1)
                    timer2next_temp = 1
                Else
                    checkChannel(3)
                    timer2next_temp = 0
                End If

            Case 9
                If timer2next_temp = 0 Then
                    checkChannel(1)
                    timer2next_temp = 1
                Else
                    checkChannel(4)
                    timer2next_temp = 0
                End If

            Case 7
                If timer2next_temp = 0 Then
                    checkChannel(1)
                    timer2next_temp = 1
                ElseIf timer2next_temp = 1 Then
                    checkChannel(2)
                    timer2next_temp = 2
                ElseIf timer2next_temp = 2 Then
                    checkChannel(3)
                    timer2next_temp = 0
                End If

            Case 11
                If timer2next_temp = 0 Then
                    checkChannel(1)
                    timer2next_temp = 1
                ElseIf timer2next_temp = 1 Then
                    checkChannel(2)
                    timer2next_temp = 2
                ElseIf timer2next_temp = 2 Then
                    checkChannel(4)
                    timer2next_temp = 0
                End If

            Case 13
                If timer2next_temp = 0 Then
                    checkChannel(1)
                    timer2next_temp = 1
                ElseIf timer2next_temp = 1 Then
                    checkChannel(3)
                    timer2next_temp = 2
                ElseIf timer2next_temp = 2 Then
                    checkChannel(4)
                    timer2next_temp = 0
                End If

            Case 15
                If timer2next_temp = 0 Then
                    checkChannel(1)
                    timer2next_temp = 1
                ElseIf timer2next_temp = 1 Then
                    checkChannel(2)
                    timer2next_temp = 2
                ElseIf timer2next_temp = 2 Then
                    checkChannel(3)
                    timer2next_temp = 3
                ElseIf timer2next_temp = 3 Then
                    checkChannel(4)
                    timer2next_temp = 0
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The beep is skipped when disabled or when a beep is still sounding, so alarms never queue
    ''' up.
    ''' </summary>
    Private Sub Beep()
        If BackgroundWorker1.IsBusy = False And CheckBox2.Checked = True Then
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' 5000 Hz for 3000 ms. It blocks only the worker thread, not the form.
        Console.Beep(5000, 3000)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The timers stop before the device, so no new check or tune starts after StopDVB.
        Timer1.Stop()
        Timer2.Stop()
        working = False
        If dllModule.StopDVB() Then
            logWriter.WriteLog("Stopping DVB done.", True)
        Else
            logWriter.WriteLog("Stopping DVB fail.", True)
        End If

        ' The display is reset by hand, because no further poll will update it.
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        Label7.Text = "0"
        Label8.Text = "0"

        visibleButtons(False)

        Label13.Text = "Нет"
        Label14.Text = "Нет"
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        button3click = True
        compressZip()
    End Sub

    ''' <summary>
    ''' The timers stop so no check runs during zipping. If the worker is already busy, they stay
    ''' stopped until that run's completion restarts them while working.
    ''' </summary>
    Private Sub compressZip()
        Button3.Enabled = False
        Timer1.Stop()
        Timer2.Stop()
        logWriter.WriteLog("Compressing...", True)
        If BackgroundWorker4.IsBusy = False Then
            BackgroundWorker4.RunWorkerAsync()
        Else
            logWriter.WriteLog("Compressing files failed. Background worker is busy.", True)
            Button3.Enabled = True
        End If

    End Sub

    Private Sub BackgroundWorker4_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker4.DoWork
        Dim entries As String()
        Dim entry As String
        Dim filename As String
        ' Every matching CSV in the program folder is zipped, each into its own archive stored
        ' without a folder path. The CSVs are left in place, so every run zips all of them again.
        entries = System.IO.Directory.GetFiles(System.Windows.Forms.Application.StartupPath, "*.dvbtlogger.csv")
        For Each entry In entries
            filename = System.IO.Path.GetFileName(entry)
            Using zip As ZipFile = New ZipFile()
                zip.AddFile(entry, "")
                ' Saved in the program folder, where the upload looks for it.
                zip.Save(Application.StartupPath & "\" & TextBox1.Text & "." & filename & ".zip")
            End Using
            ' Reported to the UI thread, which logs the text through the ProgressChanged handler.
            BackgroundWorker4.ReportProgress(1, "... " & filename & " >>> " & TextBox1.Text & "." & filename & ".zip")
        Next

    End Sub

    Private Sub BackgroundWorker4_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker4.ProgressChanged
        logWriter.WriteLog(e.UserState.ToString, True)
    End Sub

    ''' <summary>
    ''' The timers restart only while a run is active, and the pause shifts the Timer2 schedule. The
    ''' upload follows any automatic compression, whether or not it failed.
    ''' </summary>
    Private Sub BackgroundWorker4_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker4.RunWorkerCompleted
        If working Then
            Timer1.Start()
            Timer2.Start()
        End If
        Button3.Enabled = True
        If e.Error IsNot Nothing Then
            logWriter.WriteLog("Compressing failed: " & e.Error.Message, True)
        Else
            logWriter.WriteLog("Compressing done.", True)
        End If
        If button3click = False Then
            sendFTP()
        End If
        button3click = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        sendFTP()
    End Sub

    ''' <summary>
    ''' Same busy guard as compressZip. Button4 is re-enabled by the completion handler or here when
    ''' the worker is busy.
    ''' </summary>
    Private Sub sendFTP()
        Button4.Enabled = False
        logWriter.WriteLog("Uploading...", True)
        If BackgroundWorker3.IsBusy = False Then
            BackgroundWorker3.RunWorkerAsync()
        Else
            logWriter.WriteLog("Uploading files failed. Background worker is busy.", True)
            Button4.Enabled = True
        End If
    End Sub

    Private Sub BackgroundWorker3_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork
        Dim entries As String()
        Dim entry As String
        Dim filename As String

        ' The pattern matches the prefix.name.dvbtlogger.csv.zip names produced by compression.
        entries = System.IO.Directory.GetFiles(System.Windows.Forms.Application.StartupPath, "*.dvbtlogger.csv.zip")
        Try
            For Each entry In entries
                filename = System.IO.Path.GetFileName(entry)
                BackgroundWorker3.ReportProgress(1, "... " & filename & " >>> " & "ftp://" & TextBox2.Text & filename)
                My.Computer.Network.UploadFile(entry, "ftp://" & TextBox2.Text & filename)
            Next

        Catch err As System.Net.WebException
            BackgroundWorker3.ReportProgress(2, "FTP Error: " & err.Message)
            e.Result = err
        End Try
    End Sub

    Private Sub BackgroundWorker3_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker3.ProgressChanged
        logWriter.WriteLog(e.UserState.ToString, True)
    End Sub

    ''' <summary>
    ''' Other exceptions arrive as e.Error. Success is logged only when neither an error nor a
    ''' caught WebException result is present.
    ''' </summary>
    Private Sub BackgroundWorker3_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker3.RunWorkerCompleted
        Button4.Enabled = True
        If e.Error IsNot Nothing Then
            logWriter.WriteLog("FTP Error: " & e.Error.Message, True)
        ElseIf e.Result Is Nothing Then
            logWriter.WriteLog("Uploading done.", True)
        End If
    End Sub

    ''' <summary>
    ''' Element names must match the Case labels in xmlLoad. "dev" and "day" store list indexes, and
    ''' the check boxes store "True" or "False".
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim xmldoc As New XmlDocument
        Dim xmlnode As XmlElement

        Dim xmldecl As XmlDeclaration
        xmldecl = xmldoc.CreateXmlDeclaration("1.0", "UTF-8", "yes")
        xmldoc.AppendChild(xmldecl)

        Dim xmlelem As XmlElement
        xmlelem = xmldoc.CreateElement("dvbtDefaults")  'root node

        xmlnode = xmldoc.CreateElement("freq1")  'next node
        xmlnode.InnerText = NumericTextBox1.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("band1")
        xmlnode.InnerText = NumericTextBox2.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("freq2")
        xmlnode.InnerText = NumericTextBox6.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("band2")
        xmlnode.InnerText = NumericTextBox7.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("freq3")
        xmlnode.InnerText = NumericTextBox8.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("band3")
        xmlnode.InnerText = NumericTextBox9.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("freq4")
        xmlnode.InnerText = NumericTextBox10.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("band4")
        xmlnode.InnerText = NumericTextBox11.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("dev")
        xmlnode.InnerText = ComboBox1.SelectedIndex.ToString
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("prefix")
        xmlnode.InnerText = TextBox1.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("ftpaddr")
        xmlnode.InnerText = TextBox2.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("interval")
        xmlnode.InnerText = NumericTextBox3.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("warnlevel")
        xmlnode.InnerText = NumericTextBox4.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("errcount")
        xmlnode.InnerText = NumericTextBox5.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("auto")
        xmlnode.InnerText = CheckBox1.Checked.ToString
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("beep")
        xmlnode.InnerText = CheckBox2.Checked.ToString
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("syslog")
        xmlnode.InnerText = CheckBox3.Checked.ToString
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("syslogaddr")
        xmlnode.InnerText = TextBox3.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("syslogaddr2")
        xmlnode.InnerText = TextBox4.Text
        xmlelem.AppendChild(xmlnode)

        xmlnode = xmldoc.CreateElement("day")
        xmlnode.InnerText = ComboBox2.SelectedIndex.ToString
        xmlelem.AppendChild(xmlnode)


        xmldoc.AppendChild(xmlelem)

        ' Written in the program folder, where xmlLoad reads it, replacing any existing file.
        Dim xmltextwriter As New XmlTextWriter(Application.StartupPath & "\" & confname, Encoding.UTF8)


        xmldoc.WriteTo(xmltextwriter)
        xmltextwriter.Close()
    End Sub

    ''' <summary>
    ''' Elements are matched by name while streaming. Unknown elements are ignored, and missing ones
    ''' keep their current values, so an older file still loads.
    ''' </summary>
    Private Sub xmlLoad()
        If IO.File.Exists(Application.StartupPath & "\" & confname) Then
            Using reader As New XmlTextReader(Application.StartupPath & "\" & confname)
                reader.WhitespaceHandling = WhitespaceHandling.None
                ' With no resolver, external DTDs and entities in the file are not fetched.
                reader.XmlResolver = Nothing

                Do While reader.Read
                    If reader.NodeType = XmlNodeType.Element Then
                        Select Case reader.Name
                            Case "freq1"
                                NumericTextBox1.Text = reader.ReadString
                            Case "band1"
                                NumericTextBox2.Text = reader.ReadString
                            Case "freq2"
                                NumericTextBox6.Text = reader.ReadString
                            Case "band2"
                                NumericTextBox7.Text = reader.ReadString
                            Case "freq3"
                                NumericTextBox8.Text = reader.ReadString
                            Case "band3"
                                NumericTextBox9.Text = reader.ReadString
                            Case "freq4"
                                NumericTextBox10.Text = reader.ReadString
                            Case "band4"
                                NumericTextBox11.Text = reader.ReadString
                            Case "dev"
                                ' The text is converted to Integer implicitly. Example: a saved 2
                                ' with two devices fails 2 >= 3, so the first device stays
                                ' selected.
                                Dim devint As Integer = reader.ReadString
                                If ComboBox1.Items.Count >= devint + 1 Then
                                    ComboBox1.SelectedIndex = devint
                                End If
                            Case "prefix"
                                TextBox1.Text = reader.ReadString
                            Case "ftpaddr"
                                TextBox2.Text = reader.ReadString
                            Case "interval"
                                NumericTextBox3.Text = reader.ReadString
                            Case "warnlevel"
                                NumericTextBox4.Text = reader.ReadString
                            Case "errcount"
                                NumericTextBox5.Text = reader.ReadString
                            Case "auto"
                                ' "True" and "False" written by Button5 convert back to Boolean
                                ' implicitly.
                                CheckBox1.Checked = reader.ReadString
                            Case "beep"
                                CheckBox2.Checked = reader.ReadString
                            Case "syslog"
                                CheckBox3.Checked = reader.ReadString
                            Case "syslogaddr"
                                TextBox3.Text = reader.ReadString
                            Case "syslogaddr2"
                                TextBox4.Text = reader.ReadString
                            Case "day"
                                ComboBox2.SelectedIndex = reader.ReadString
                        End Select
                    End If
                Loop

            End Using
            logWriter.WriteLog("dvbtlogger.conf loaded.", True)
        Else
            logWriter.WriteLog("dvbtlogger.conf not found. Using default settings.", True)
        End If
    End Sub

    ''' <summary>
    ''' Minimizing moves the window to the tray; clicking the tray icon restores it. While the icon
    ''' shows, a size change is the restore itself (Mono raises one in Show), not a new minimize.
    ''' </summary>
    Private Sub dvbtlogger_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized And NotifyIcon1.Visible = False Then
            Me.Hide()
            NotifyIcon1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The icon is hidden only after the state is Normal, so the size changes from Show are still
    ''' seen as the restore.
    ''' </summary>
    Private Sub NotifyIcon1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        NotifyIcon1.Visible = False
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim fileName As String
        Dim filesPath As String = Application.StartupPath
        Dim theFiles As ReadOnlyCollection(Of String)
        Dim onlyFileName As String

        ' The search covers every .zip and .csv in the program folder, not only this program's
        ' files, and not subfolders.
        theFiles = Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(filesPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.zip", "*.csv")
        Try

            For Each fileName In theFiles
                ' Files go to the Recycle Bin. If the user cancels the error dialog, no exception
                ' is raised. Any exception stops the remaining deletions and is logged.
                My.Computer.FileSystem.DeleteFile(fileName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                onlyFileName = Path.GetFileName(fileName)
                logWriter.WriteLog("Deleted: " & onlyFileName, True)
            Next

        Catch ex As Exception
            logWriter.WriteLog("Error: " & ex.Message, True)
        End Try


    End Sub


    ''' <summary>
    ''' The double-click toggles the delete button. A warning is shown only when it becomes enabled.
    ''' </summary>
    Private Sub dvbtlogger_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        If Button6.Enabled = False Then
            MessageBox.Show("Кнопка ""Удалить"" активна!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Button6.Enabled = True
        Else
            Button6.Enabled = False
        End If


    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Sends the text "TEST" through csvWriter.WriteUDP.
        csvWriter.WriteUDP("TEST")
    End Sub

    ''' <summary>
    ''' Two separator lines are drawn at fixed pixel positions tied to the designer layout. A
    ''' graphics object is created and disposed on every paint.
    ''' </summary>
    Private Sub dvbtlogger_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim q As Graphics = Me.CreateGraphics
        q.DrawLine(System.Drawing.Pens.Black, 112, 28, 112, 295)
        q.DrawLine(System.Drawing.Pens.Black, 23, 316, 526, 316)
        q.Dispose()
    End Sub

    Private Sub dvbtlogger_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' CloseReason is not checked, so any answer but Yes cancels every kind of close.
        If MessageBox.Show("Вы действительно хотите выйти?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Raw statistics. The display and checkChannel use 100000 - pStrength. The flags count as set
    ''' only when equal to 1.
    ''' </summary>
    Public Class sign
        Public pStrength As Integer
        Public pQuality As Integer
        Public signallocked As SByte
        Public signalpresent As SByte
    End Class

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' Only the on-screen list is cleared, including the lines added at load.
        ListBox1.Items.Clear()
    End Sub
 
End Class
