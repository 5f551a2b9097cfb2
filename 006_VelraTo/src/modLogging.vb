''' <summary>
''' Appends timestamped lines to a monthly log file in the application directory and deletes old log
''' files. A module-wide threshold set by SetLogLevel decides which messages LogEvent writes, and
''' CheckLogLevel applies the same test. When the file cannot be written, LogEvent keeps the line in
''' LogCache and writes every cached line ahead of the next line that succeeds. CleanupLogFiles
''' reports through LogEvent, so its own messages follow the same threshold.
''' </summary>
Public Module modLogging

    ''' <summary>
    ''' Levels rise from Debugging to ErrorOnly, and a message is kept when its level is at or above
    ''' the current threshold.
    ''' </summary>
    Public Enum LogLevel
        Debugging
        Standard
        ErrorOnly
    End Enum

    ''' <summary>
    ''' Defaults to Standard, so Debugging messages are dropped until SetLogLevel lowers the
    ''' threshold.
    ''' </summary>
    Private _LogLevel As Integer = LogLevel.Standard
    Private _LogHandle As Integer

    ' Set the verbosity of logging.
    Public Sub SetLogLevel(ByVal Level As LogLevel)
        _LogLevel = Level
    End Sub

    Public Function CheckLogLevel(ByVal Level As modLogging.LogLevel) As Boolean
        If Level < _LogLevel Then Return False Else Return True
    End Function

    <System.Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining Or Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub LogEvent(ByVal EventDesc As String, Optional ByVal _Level As LogLevel = LogLevel.Standard)
        If _Level < _LogLevel Then Exit Sub

        If System.Diagnostics.Debugger.IsAttached Then
            Debug.Write(vbTab)
            Debug.Write(" LogEvent: ")
            Debug.Write(_Level.ToString)
            Debug.Write(" -> ")
            Debug.Write(EventDesc)
            Debug.Write(vbCrLf)
        End If

        ' A bare line break is written as a blank line with no timestamp.
        If EventDesc = vbCrLf Then EventDesc = ""

        Try
            ' There is one file per month, named by year and month. It is opened in append mode
            ' and closed after every message.
            Using logout As New System.IO.StreamWriter(My.Application.Info.DirectoryPath.TrimEnd({"\"c}) & "\" & Format(Now(), "yyyy_MM") & ".log", True)
                ' Cached lines are written first and in order, keeping them ahead of the new line.
                ' The cache is cleared only after all of them are written.
                If LogCache IsNot Nothing AndAlso LogCache.Count > 0 Then
                    For Each cachedString As String In LogCache
                        If cachedString Is Nothing = False Then logout.WriteLine(cachedString)
                    Next
                    LogCache.Clear()
                End If

                If EventDesc.Length > 0 Then
                    logout.WriteLine(Now().ToString("MM/dd/yyyy hh:mm:ss tt") & ":  " & vbTab & My.Computer.Name & "  " & vbTab & EventDesc)
                Else
                    logout.WriteLine("")
                End If

                logout.Flush()
                logout.Close()
            End Using
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(vbTab & "-->  Exception occured. Description=" & ex.Message)
            ' On any write failure, the line is kept with its original timestamp and written by
            ' the next successful call.
            If LogCache Is Nothing Then LogCache = New List(Of String)
            If EventDesc.Length > 0 Then
                LogCache.Add(Now().ToString("MM/dd/yyyy hh:mm:ss tt") & ":  " & vbTab & My.Computer.Name & "  " & vbTab & EventDesc)
            Else
                LogCache.Add("")
            End If
        End Try
    End Sub

    Friend LogCache As List(Of String)

    ' Clean up log files more than 3 months old
    <System.Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining Or Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    Public Sub CleanupLogFiles()
        LogEvent("Checking for log files to cleanup.", LogLevel.Debugging)
        Try
            ' Every .log file in the application directory is checked, not only the monthly files
            ' LogEvent writes.
            For Each logFilePath As String In System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.log")
                Dim logFile As New IO.FileInfo(logFilePath)
                ' DateDiff counts calendar month boundaries crossed. A file last written in month
                ' 1 is deleted once the current month is 5 or later, but is kept during month 4.
                If DateDiff(DateInterval.Month, logFile.LastWriteTime, Now) > 3 Then
                    ' A failure on one file is logged, and the loop goes on to the remaining
                    ' files.
                    Try
                        System.IO.File.Delete(logFilePath)
                        LogEvent("Removed log file: " & logFile.Name & ", Dated: " & logFile.LastWriteTime.ToLongDateString, LogLevel.Debugging)
                    Catch ex As Exception
                        LogEvent("Failed to delete old log file [" & logFilePath & "]. Description=" & ex.Message, LogLevel.Standard)
                    End Try
                End If
            Next
        Catch ex As Exception
            LogEvent("Failed to run log file cleanup. Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
        End Try
    End Sub

End Module
