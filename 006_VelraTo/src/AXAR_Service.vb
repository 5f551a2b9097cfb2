' Runs a Windows service that does its work on a repeating timer: each tick may clean up log
' files, check audit purging for every data source once a day, and run retention and workflow
' checks on each data source. OnStart sets the intervals and creates the licence client and unit
' timer. It then starts a fixed set of background retention runners, whose events come back to
' handlers here, and finally starts the worker timer. The _DoingWork flag keeps ticks from
' overlapping, and OnStop polls it to wait for a running tick. OnStop signals and waits for the
' runners, then aborts their threads, and can append unit-timing statistics to CSV files beside
' the executable.
Imports System.ServiceProcess
Imports System.Timers
Imports System.Collections.Specialized

Imports System.ComponentModel
Imports MigrationMaster
Imports ADODB
Imports Scripting
Imports Unit_Timing
Imports System.Threading
Imports XtenderSolutions.AxServices.TransferObjects.AXAR
Imports System.Web.Services.Protocols
Imports ImageMentorLicensing

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AXAR_Service
    Inherits System.ServiceProcess.ServiceBase

#Region "Service Control"
    ' ========================================================================
    '    This is the main worker class for the AXAR service.
    ' ========================================================================

    ''' <summary>
    ''' I am the entry point for the service.
    ''' To debug this, install the service and then attach to this with vs.net.
    ''' </summary>
    ''' <remarks></remarks>
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Shared Sub Main()
        ' Only one service instance is registered, so the array holds a single element.
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' Use this for real service.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New AXAR_Service}

        ' Run blocks and hands control to the Service Control Manager, which then calls OnStart,
        ' OnStop, OnPause and OnContinue on the instance.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

#End Region

#Region " Component Designer generated code "

    ''' <summary>
    ''' InitializeComponent sets the service name and allows pause/continue, shutdown and
    ''' session-change notifications.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' When True, extra event log entries are written for custom commands and for each data source
    ''' checked during the audit purge pass.
    ''' </summary>
    Dim DebugMode As Boolean

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CanHandleSessionChangeEvent = True
        Me.CanPauseAndContinue = True
        Me.CanShutdown = True
        Me.ServiceName = "VelraTo_Service"

    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class dispose even if disposing the components
        ' container throws.
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' The timer's Elapsed event is raised on a thread-pool thread, so a new tick can start while
    ''' the previous one is still running.
    ''' </summary>
    Private WithEvents WorkerTimer As System.Timers.Timer
    Private WithEvents ListenerHelper As System.Timers.Timer
    ''' <summary>
    ''' True while a tick is running; a tick that finds it set exits at once, and OnStop polls it to
    ''' wait for the current tick.
    ''' </summary>
    Private _DoingWork As Boolean
    Private TimerDelay As Integer
    Private TrickleSize As Integer = 1000

    Private WorkflowActionTimeout As Integer

    Private _CanRun As Boolean


    Private StopListener As Boolean

    ''' <summary>
    ''' Starting at MinValue makes the day difference large, so the first tick always cleans up the
    ''' log files.
    ''' </summary>
    Private LastLogFileCleanupDate As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Starting at MinValue puts the due time in the past, so the first tick always runs the audit
    ''' purge check.
    ''' </summary>
    Private NextAuditPurgeTime As DateTime = DateTime.MinValue
    Private AuditPurgeFrequency, RetentionCheckFrequency As TimeSpan
    Private LastDocIds As New NameValueCollection
    Private LastScanTime As New NameValueCollection
    Private PurgeBackupFolder As String

    Private ShouldStop As Boolean = False

    Friend MyTester As Unit_Timing.UnitTiming
    Friend _UnitTiming As Boolean = False

    ''' <summary>
    ''' These three arrays are parallel: index t pairs a thread with the runner it executes, and
    ''' HandleUnlockDocument depends on that pairing.
    ''' </summary>
    Private Threads As Threading.Thread()
    Private ThreadClasses As clsDocRetentionRunner()
    Private LastIds As String()
    ''' <summary>
    ''' Sets the size of the runner arrays in OnStart; with 3, slots 0 to 2 are created.
    ''' </summary>
    Private ThreadCount As Integer = 3

    Public ConStrings As Collection
    ''' <summary>
    ''' Every tick iterates these data sources for the purge, retention and workflow passes.
    ''' </summary>
    Public DbConfigs As New List(Of DbConfig)

    Dim _MyLicensing As LicensingClient
    Dim RetentionLicensed As Boolean = False
    Dim UndeleteLicensed As Boolean = False
    Dim AuditingLicensed As Boolean = False
    Dim WorkflowLicensed As Boolean = False


    ''' <summary>
    ''' Emptied in OnContinue, so no entries cached before a pause are kept once the service
    ''' resumes.
    ''' </summary>
    Private FieldNamesToIdCollection As Dictionary(Of Integer, NameValueCollection)

#Region "ServiceBase Overrides"
    ' ========================================================================
    '     Stubs for the ServiceBase class (that are exposed) and some events
    '        that the worker may need to handle.
    ' ========================================================================

    ''' <summary>
    ''' I handle custom commands to the service.
    ''' </summary>
    ''' <param name="command"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnCustomCommand(ByVal command As Integer)
        ' No command is acted on; the call is logged only when DebugMode is set.
        If DebugMode Then EventLog.WriteEntry("Custom Command [" & command.ToString & "] called, but not implemented.")
    End Sub

    ''' <summary>
    ''' I am called when the service starts: the settings, the licence client, the unit timer, the
    ''' retention runners (one thread each) and the worker timer, whose ticks do the work.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' The interval is in milliseconds, so 10000 gives a tick every 10 seconds.
        TimerDelay = 10000
        ' TimeSpan(1,0,0,0) is one day, zero hours, minutes and seconds, so audit purging and
        ' retention checks are spaced a day apart.
        AuditPurgeFrequency = New TimeSpan(1, 0, 0, 0)
        RetentionCheckFrequency = New TimeSpan(1, 0, 0, 0)
        ' Minutes back from now: running tasks not checked in since then are stale.
        WorkflowActionTimeout = -30
        SetLogLevel(LogLevel.Standard)
        _MyLicensing = New LicensingClient
        MyTester = New Unit_Timing.UnitTiming
        ' ReDim takes upper bounds, so ThreadCount - 1 yields exactly ThreadCount slots in each
        ' array.
        ReDim Threads(ThreadCount - 1), ThreadClasses(ThreadCount - 1), LastIds(ThreadCount - 1)
        For t As Integer = 0 To ThreadCount - 1
            Dim Runner As New clsDocRetentionRunner
            ' Handlers are attached before the thread starts, so no runner event can be raised
            ' before it is wired.
            AddHandler Runner.DocNeedsRetention, AddressOf HandleDocRetention
            AddHandler Runner.UnlockDocument, AddressOf HandleUnlockDocument
            ThreadClasses(t) = Runner
            ' Background threads do not keep the process alive if the service exits without
            ' reaching the abort in OnStop.
            Threads(t) = New Thread(AddressOf Runner.RunThread) With {.IsBackground = True}
            Threads(t).Start()
        Next
        LogEvent("***  Starting AXAR service.  ***", LogLevel.ErrorOnly)
        ' The timer is created only after the runners are running; a System.Timers.Timer
        ' auto-resets by default, so it keeps firing every TimerDelay.
        WorkerTimer = New System.Timers.Timer(TimerDelay)
        WorkerTimer.Start()
    End Sub

    ''' <summary>A runner's UnlockDocument, raised on that runner's own thread: unlocks through its data source.</summary>
    Private Sub HandleUnlockDocument(ByVal AppId As Integer, ByVal DocId As Long)
        ' The raising runner is found by matching the current thread against each slot. For
        ' example, an event raised on Threads(1) unlocks through ThreadClasses(1).Config.DbCon. An
        ' event raised on any other thread unlocks nothing.
        For t As Integer = 0 To ThreadCount - 1
            If Threads(t) Is Thread.CurrentThread Then UnlockDocument(ThreadClasses(t).Config.DbCon, AppId, DocId)
        Next
    End Sub

    ''' <summary>
    ''' I am called when the service is asked to stop.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStop()
        ShouldStop = True

        LogEvent("*************************************", LogLevel.Debugging)
        LogEvent("***  Shutting down AXAR service.  ***", LogLevel.ErrorOnly)
        LogEvent("*************************************", LogLevel.Debugging)

        ' Each runner is told to exit, and the loop then spins until it reports no pending work;
        ' Sleep(0) only yields the rest of the time slice.
        For t As Integer = 0 To ThreadCount - 1
            If ThreadClasses(t) IsNot Nothing Then
                ThreadClasses(t).ShouldExit = True
                While ThreadClasses(t).WorkPending
                    Thread.Sleep(0)
                End While
            End If
        Next
        LogEvent("Threads stopped.", LogLevel.Debugging)
        LogEvent("", LogLevel.Standard)

        ' The timer is stopped first so no new tick begins, and the loop then waits in 100 ms
        ' steps for the current tick to clear _DoingWork.
        WorkerTimer.Stop()
        While _DoingWork
            Thread.Sleep(100)
        End While

        ' Threads are aborted only after the runners and the tick have settled, and each runner
        ' reference is released.
        For t As Integer = 0 To ThreadCount - 1
            If Threads(t) IsNot Nothing Then
                Threads(t).Abort()
                ThreadClasses(t) = Nothing
            End If
        Next
        LogEvent("Threads disposed.", LogLevel.Debugging)

        If _UnitTiming Then
            LogEvent("Saving Unit Timing information.", LogLevel.Debugging)
            MyTester.StopAllUnits()

            ' The file is opened in append mode, so the header row is written only when the file
            ' does not exist yet.
            Dim NeedsTitle = Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\stats.csv")
            Using OutStream As New IO.StreamWriter(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\stats.csv", True)
                If NeedsTitle Then
                    OutStream.WriteLine("Date,Unit,Count,Avg,Max,Min")
                Else

                    ' An existing file gets a blank line between the rows of separate runs.
                    OutStream.Write(vbNewLine)
                End If

                Dim UnitIDs(), UnitName As String
                Dim UnitData As UnitTiming.UnitInfo

                UnitIDs = MyTester.GetAllUnitNames()
                For i As Integer = 0 To UnitIDs.Length - 1
                    UnitName = CStr(UnitIDs(i))
                    UnitData = MyTester.GetUnitInfo(UnitName)

                    ' Writes one CSV row per unit: timestamp, name, count formatted with "###0"
                    ' (1234 stays 1234, 0 prints as 0), then average, maximum and minimum time.
                    OutStream.WriteLine(Now.ToString("MM/dd/yy hh:mm") & "," & UnitName & "," & UnitData.NumberOf.ToString("###0") & "," & UnitData.AverageTime.ToString() & "," & UnitData.MaxTime.ToString() & "," & UnitData.MinTime.ToString())
                    Debug.WriteLine(vbTab & "Unit [" & UnitName & "] Count=" & UnitData.NumberOf.ToString("###0") & " Averaged: " & UnitData.AverageTime.ToString() & ", Max=" & UnitData.MaxTime.ToString() & ", Min=" & UnitData.MinTime.ToString())

                Next
                OutStream.Close()
            End Using
            ''''--- save the Overall Stats.
            NeedsTitle = Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\stat_details.csv")
            ' The details file gets one line per timing entry, holding the unit name and its total
            ' ticks, appended with no header row.
            Using OutStream As New IO.StreamWriter(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\stat_details.csv", True)
                Dim NumUnits As Integer
                Dim CUnit As UnitTiming.UnitTimingEntry
                NumUnits = MyTester.NumberUnits
                For i As Integer = 0 To NumUnits
                    CUnit = MyTester.UnitTimingData(i)
                    OutStream.WriteLine(CUnit.UnitName & "," & CUnit.TotalTicks)
                Next
                OutStream.Close()
            End Using
            MyTester = Nothing
        End If
    End Sub

    ''' <summary>
    ''' I am called to Pause the service.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPause()
        ' Only the timer is stopped; a tick already running finishes, and the retention threads
        ' keep running.
        LogEvent("***  Pausing AXAR Service.  ***", LogLevel.Debugging)
        ShouldStop = True
        WorkerTimer.Stop()
    End Sub

    ''' <summary>
    ''' I am called to Continue the service following a pause.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnContinue()
        LogEvent("***  Resuming AXAR Service.  ***", LogLevel.Debugging)
        ' The field-name cache is cleared before the timer restarts, so the first tick after
        ' resuming starts with an empty cache.
        If FieldNamesToIdCollection IsNot Nothing AndAlso FieldNamesToIdCollection.Count > 0 Then
            FieldNamesToIdCollection.Clear()
        End If
        ShouldStop = False
        WorkerTimer.Start()
    End Sub

#End Region

#Region "Worker Methods"
    ' ========================================================================
    '     Methods acting on the actual 'Work'.
    ' ========================================================================
    Private Sub WorkerTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles WorkerTimer.Elapsed
        ' Check-then-set guard: a tick arriving while another is still running does nothing.
        If _DoingWork Then Exit Sub
        _DoingWork = True

        Try
            ' DateDiff by Day counts calendar-day boundaries, so cleanup runs once the difference
            ' reaches 14 days. A cleanup on the 1st runs again on the 15th.
            If Microsoft.VisualBasic.DateDiff(Microsoft.VisualBasic.DateInterval.Day, LastLogFileCleanupDate, Now) > 13 Then
                LogEvent("Cleaning up log files.", LogLevel.Debugging)
                LastLogFileCleanupDate = Now
                CleanupLogFiles()
            End If
        Catch ex As Exception
            EventLog.WriteEntry("ERROR: Could not cleanup stale log files. Description=" & ex.Message, EventLogEntryType.Error)
            LogEvent("ERROR: Could not cleanup stale log files. Description=" & ex.Message, LogLevel.ErrorOnly)
        End Try

        Try
            ' A result of zero or less means the scheduled purge time has been reached.
            If DateTime.Compare(NextAuditPurgeTime, Now) <= 0 Then
                ' Use this method to determine if any action should be taken at this time...
                LogEvent("  ## Staring check of audit purging.", LogLevel.Debugging)
                ' If LoadData fails, no data source is checked during this pass.
                If LoadData() Then
                    For Each Db As DbConfig In DbConfigs
                        If DebugMode Then EventLog.WriteEntry("Checking datasource: " & Db.Name)
                        CheckPurging(Db)
                    Next

                Else
                    EventLog.WriteEntry("Could not process audit purging. Description=Failed to LoadData().", EventLogEntryType.FailureAudit)
                End If
                ' The next due time advances one day even after a LoadData failure, so a failed
                ' pass is retried a day later rather than on the next tick.
                NextAuditPurgeTime = Now.Add(AuditPurgeFrequency)
                LogEvent("  ## Check of audit purge complete. Next time: " & NextAuditPurgeTime.ToString, LogLevel.Debugging)
            End If
        Catch ex As Exception
            EventLog.WriteEntry("Exception occured during worker timer. Description=" & ex.Message, EventLogEntryType.Error)
        End Try

        ' Each connection has its own Try, so an error on one data source is logged and the
        ' remaining sources are still processed. Only connections with retention settings are run.
        For Each conn In DbConfigs
            Try
                If conn._RetentionSettings IsNot Nothing AndAlso conn._RetentionSettings.Count > 0 Then
                    RunDbRetentions(conn)
                End If
            Catch ex As Exception
                LogEvent("Exception occured running retentions on connection [" & conn.Name & "]. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
            End Try
        Next


        ' Workflows are checked only after retention has run on every connection, using the same
        ' per-connection error isolation.
        For Each conn In DbConfigs
            Try
                If conn._Workflows IsNot Nothing AndAlso conn._Workflows.Count > 0 Then
                    CheckWorkflows(conn)
                End If
            Catch ex As Exception
                LogEvent("Exception occured running workflows on connection [" & conn.Name & "]. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
            End Try
        Next

        ' Pending finalizers run first, and then a full collection is forced, at the end of every
        ' tick.
        System.GC.WaitForPendingFinalizers()
        System.GC.Collect()
        ' The flag is cleared last, so OnStop's wait ends only after the whole tick, including the
        ' collection, has finished.
        _DoingWork = False
    End Sub
#End Region


End Class
