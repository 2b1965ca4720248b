' Writes timestamped, semicolon-separated lines to a daily or monthly CSV file beside the
' executable, logs each write, and can also forward the same text as UDP datagrams to one or two
' hosts. WriteCSV drives the sequence: OpenFile sets the module-level streams and csvday, the line
' is written, and CloseFile releases the streams. Logging and the optional UDP send happen after
' the file is closed. The log message reads csvday, which OpenFile leaves set.
Option Explicit On
Imports System
Imports System.IO
Imports System.Text
Imports System.Net.Sockets

Module csvWriter
    Dim fileStream As FileStream
    Dim streamWriter As StreamWriter
    Dim sendbytes() As Byte
    Dim format As String
    Dim csvday As String
    Private Sub OpenFile()
        ' choose either a daily or a monthly csv file name
        If dvbtlogger.ComboBox2.SelectedIndex = 0 Then
            ' The daily name follows the current culture's short date format, so it changes with
            ' locale; slashes in it would make folders, so they become dots.
            csvday = CType(DateTime.Now.Date, String).Replace("/", ".")
        Else
            csvday = DateTime.Now.ToString("MM.yyyy")
        End If
        Dim csvFilePath As String = Application.StartupPath & "\" & csvday & ".dvbtlogger.csv"
        ' Append keeps earlier rows and writes after them; Create starts an empty file.
        If File.Exists(csvFilePath) Then
            ' append existing csv file
            fileStream = New FileStream(csvFilePath, FileMode.Append, FileAccess.Write)
        Else
            ' create new csv file
            fileStream = New FileStream(csvFilePath, FileMode.Create, FileAccess.Write)
        End If
        streamWriter = New StreamWriter(fileStream)
    End Sub
    Public Sub WriteCSV(ByVal strComments As String)
        ' The trailing semicolon makes date and time the first two CSV fields, ahead of whatever
        ' strComments holds.
        format = "dd.MM.yy;HH:mm:ss;"
        Call OpenFile()
        streamWriter.WriteLine(DateTime.Now.ToString(format) & strComments)
        Call CloseFile()
        Call logWriter.WriteLog("... >>> " & csvday & ".dvbtlogger.csv", True)
        If dvbtlogger.CheckBox3.Checked Then
            Call WriteUDP(strComments)
        End If
    End Sub
    Public Sub WriteUDP(ByVal strComments As String)
        Try
            Using udpSender As UdpClient = New UdpClient(0)
                format = "dd.MM.yyyy HH:mm:ss "
                ' Connect fixes the default destination, so Send needs no address; 514 is the
                ' standard syslog port.
                udpSender.Connect(dvbtlogger.TextBox3.Text, 514)
                sendbytes = Encoding.ASCII.GetBytes("[dvbtlogger] " & DateTime.Now.ToString(format) & dvbtlogger.TextBox1.Text & " " & strComments)
                udpSender.Send(sendbytes, sendbytes.Length)
                ' A value of "0" turns off the second destination; the message is rebuilt here, so
                ' its timestamp is taken again.
                If dvbtlogger.TextBox4.Text <> "0" Then
                    udpSender.Connect(dvbtlogger.TextBox4.Text, 514)
                    sendbytes = Encoding.ASCII.GetBytes("[dvbtlogger] " & DateTime.Now.ToString(format) & dvbtlogger.TextBox1.Text & " " & strComments)
                    udpSender.Send(sendbytes, sendbytes.Length)
                End If
            End Using
        Catch e As SocketException
            ' Only socket errors are caught here; any other exception goes up to WriteCSV's
            ' caller.
            Call logWriter.WriteLog("UDP Error: " & e.Message, True)
        End Try
    End Sub
    Private Sub CloseFile()
        ' Closing the writer flushes its buffered text into the stream.
        streamWriter.Close()
        fileStream.Close()
    End Sub
End Module
