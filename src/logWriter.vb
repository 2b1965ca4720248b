Imports System.IO

Module logWriter
    ''' <summary>
    ''' Puts the line with its time on top of the form's log list. With toFile, the line is also
    ''' appended to dvbtlogger.log in the program folder, which is opened and closed for every line.
    ''' </summary>
    Public Sub WriteLog(ByVal strComments As String, ByVal toFile As Boolean)
        Dim line As String = DateTime.Now.ToString("dd.MM.yy HH:mm:ss ") & strComments
        dvbtlogger.ListBox1.Items.Insert(0, line)
        If toFile Then
            Using streamWriter As New StreamWriter(Application.StartupPath & "\" & "dvbtlogger.log", True)
                streamWriter.WriteLine(line)
            End Using
        End If
    End Sub
End Module
