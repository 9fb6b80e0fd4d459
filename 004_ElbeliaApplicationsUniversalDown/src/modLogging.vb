''' <summary>
''' Sets up the Visual Basic application log to write daily files, appended and flushed at once,
''' into a Logs folder under the user's application data. At setup it deletes .log files there that
''' have not been written for 100 days. Both WriteToLog overloads do nothing unless the
''' Logging_Enable setting is on. The message overload adds the current stack trace to Error and
''' Critical entries and swallows any write failure, while the exception overload records the
''' exception's message and stack trace.
''' </summary>
Public Module modLogging
    Public Sub modLogging_Init_Logging(ByVal basename As String, ByVal options As TraceOptions, ByVal level As SourceLevels)
        With My.Application.Log.DefaultFileLogWriter
            .Location = Microsoft.VisualBasic.Logging.LogFileLocation.Custom
            .CustomLocation = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "/Logs"
            IO.Directory.CreateDirectory(.CustomLocation)
            .BaseFileName = basename
            .AutoFlush = True
            .Append = True
            .LogFileCreationSchedule = Microsoft.VisualBasic.Logging.LogFileCreationScheduleOption.Daily
            .TraceOutputOptions = options
            'Delete logs older than 100 Day
            Clear_LogFolderUntil(Date.Now.Subtract(New TimeSpan(100, 0, 0, 0)))
        End With

        With My.Application.Log.TraceSource
            .Switch.Level = level
        End With
    End Sub
    Public Sub modLogging_WriteToLog(ByVal message As String, Optional ByVal typ As TraceEventType = TraceEventType.Information)
        If My.Settings.Logging_Enable = False Then Exit Sub
        Try
            ' Critical and Error are flag bits 1 and 2, so only those two types pass this test;
            ' Warning (4) and Information (8) do not.
            If (typ And (TraceEventType.Error Or TraceEventType.Critical)) <> 0 Then
                message &= New StackTrace().ToString
            End If
            My.Application.Log.WriteEntry(message, typ)
        Catch ex As Exception
            'Don't write to Logfile, something bad happens
        Finally
        End Try
    End Sub
    Public Sub modLogging_WriteToLog(ByVal ex As Exception)
        If My.Settings.Logging_Enable = False Then Exit Sub
        Dim trace As StackFrame = New StackTrace().GetFrame(1)
        Dim st As String = ex.Message & vbCrLf & ex.StackTrace.ToString
        My.Application.Log.WriteException(ex, TraceEventType.Error, st)
    End Sub
    Private Sub Clear_LogFolderUntil(ByVal datum As DateTime)
        ' Works in the folder of the current log file, so it must run after CustomLocation is set.
        Dim currentLog As New System.IO.FileInfo(My.Application.Log.DefaultFileLogWriter.FullLogFileName)
        Dim logDirectory As IO.DirectoryInfo = currentLog.Directory
        For Each oldLog As IO.FileInfo In logDirectory.GetFiles("*.log", IO.SearchOption.TopDirectoryOnly)
            If oldLog.LastWriteTime < datum Then
                oldLog.Delete()
            End If
        Next
    End Sub
End Module
