' Declares the service class's shared types and three helpers that work only on their arguments.
' The types are database kinds, numbered settings keys, connection and account records, and a
' per-database configuration structure with nested purge, retention, script and workflow records.
' StoreConfigSetting replaces one IM_Config row by deleting it and then inserting it again.
' ComputeBinPath turns an object id into a two-level folder path ending in a .bin file name.
' TestDocumentCriteria checks the current row of a search recordset against a list of criteria and
' stops at the first one that fails.
Option Explicit On
Imports System.IO
Imports System.Configuration
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports ADODB
Imports Scripting

Imports System.Data
Imports System.Data.OleDb


Imports BelmeTec.AxArLibrary
Imports BelmeTec.Workflow.Objects
Imports BelmeTec.Workflow.Scripting

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Services.Description
Imports System.CodeDom.Compiler
Imports XtenderSolutions.AxServices.TransferObjects
Imports System.ServiceProcess


Partial Public Class AXAR_Service
    Inherits System.ServiceProcess.ServiceBase

#Region " Embedded declarations and Constants "
    ''' <summary>
    ''' Unknown comes first, so it has the value 0, and a DbConfig whose DBType field was never set
    ''' reads as Unknown.
    ''' </summary>
    Enum DBTypes
        Unknown
        SQL
        Access
        Oracle
        MySQL
    End Enum


#End Region
  

#Region " Variables and Setting properties "

 
    ''' <summary>
    ''' Only AutoPurgeRecords and FolderToMonitor have explicit values, and the rest count up from
    ''' 1. That gives Purge_Add 2 through purge_allothers 10, timespan_Add 11 through timespan_View
    ''' 19, MonitorFiles 20 and BackupLocation 21. Inserting or reordering a member shifts every
    ''' number after it up to BackupLocation.
    ''' </summary>
    Enum SettingsKey
        AutoPurgeRecords = 1
        Purge_Add
        Purge_AdminAccess
        Purge_Delete
        Purge_Hippa
        Purge_Login
        Purge_ModifyIndex
        Purge_PageView
        Purge_Retention
        purge_allothers
        timespan_Add
        timespan_Admin
        timespan_AllOthers
        timespan_Delete
        timespan_Hippa
        timespan_Login
        timespan_Modify
        timespan_Retention
        timespan_View
        MonitorFiles
        BackupLocation
        FolderToMonitor = 90
    End Enum

#End Region
     

#Region " General helper methods "

    ''' <summary>
    ''' Holds the parts of a database connection as plain strings, with ConString alongside the
    ''' separate server, database and credential fields.
    ''' </summary>
    Public Structure AdoConnection
        Public Name As String
        Public Type As String
        Public User As String
        Public Password As String
        Public Server As String
        Public Dbase As String
        Public Scheme As String
        Public ConString As String
    End Structure

    ''' <summary>
    ''' Holds a Windows logon as name, password and domain; DbConfig keeps one as its
    ''' ImpersonationAccount.
    ''' </summary>
    Public Structure WindowsAccountInfo
        Public Name As String
        Public Password As String
        Public Domain As String
    End Structure


    ''' <summary>
    ''' Holds everything kept for one configured database. Because it is a structure, assigning it
    ''' copies the scalar fields, but the lists, collections and DbCon connection are references
    ''' shared by both copies. Those reference fields stay Nothing until code assigns them.
    ''' </summary>
    Structure DbConfig
        Public Name As String
        Public _ConString As String
        Public _DbScheme As String
        Public IsAccess As Boolean
        Friend ImpersonationAccount As AXAR_Service.WindowsAccountInfo
        Public DBType As AXAR_Service.DBTypes
        Public DbCon As ADODB.Connection
        Public DbVersion As System.Version
        Public _HasExtendedAuditing As Boolean
        Public _AppsWithExtendedDeleteAuditing As System.Collections.Generic.List(Of Integer)
        Public _AppsWithExtendedIndexAuditing As System.Collections.Generic.List(Of Integer)
        Public _AppsWithFileChecksumMonitoring As System.Collections.Generic.List(Of Integer)
        Public _AppsWithRetention As System.Collections.Generic.List(Of Integer)

        Public _AppIDsToName As Specialized.NameValueCollection
        Public _AppNamesToID As Specialized.NameValueCollection

        Public PathsById As Specialized.NameValueCollection
        Public Settings As Specialized.NameValueCollection
        Public PurgeBackupFolder As String

        Public LastDBChangeDate As DateTime
        Public FullScanStartTime As Date
        Public FullScanEndTime As Date
        Public NextFullScanTime As Date


        'The following collection defines retention and audit purges on a per (records) basis
        Public _AuditPurgeSettings As Collection

        'the following define the workflows that are bound to this document MinDB.
        Public _Workflows As Collection

        Public _Scripts As Collection

        Public _RetentionSettings As Collection

        ''' <summary>
        ''' Holds one set of audit purge flags, one TimeSpan per audit category, and a backup
        ''' location.
        ''' </summary>
        Public Structure AuditPurgeSettings
            Public AutoPurgeRecords As Boolean
            Public Purge_Add As Boolean
            Public Purge_AdminAccess As Boolean
            Public Purge_Delete As Boolean
            Public Purge_Hippa As Boolean
            Public Purge_Login As Boolean
            Public Purge_ModifyIndex As Boolean
            Public Purge_PageView As Boolean
            Public Purge_Retention As Boolean
            Public Purge_AllOthers As Boolean
            Public PurgeBackupLocation As String

            Public timespan_Add As TimeSpan
            Public timespan_Admin As TimeSpan
            Public timespan_AllOthers As TimeSpan
            Public timespan_Delete As TimeSpan
            Public timespan_Hippa As TimeSpan
            Public timespan_Login As TimeSpan
            Public timespan_Modify As TimeSpan
            Public timespan_Retention As TimeSpan
            Public timespan_View As TimeSpan

            ''' <summary>
            ''' Purge_PageView and Purge_AllOthers start True and the other flags start False.
            ''' Purge_Login is not assigned, so it keeps the structure default of False.
            ''' PurgeBackupLocation stays Nothing, and all nine timespans get the same
            ''' DefaultTimespan.
            ''' </summary>
            Public Sub New(DefaultTimespan As TimeSpan)
                Me.AutoPurgeRecords = False
                Me.Purge_Add = False
                Me.Purge_AdminAccess = False
                Me.Purge_Delete = False
                Me.Purge_Hippa = False
                Me.Purge_ModifyIndex = False
                Me.Purge_PageView = True
                Me.Purge_Retention = False
                Me.Purge_AllOthers = True

                Me.timespan_Add = DefaultTimespan
                Me.timespan_Admin = DefaultTimespan
                Me.timespan_AllOthers = DefaultTimespan
                Me.timespan_Delete = DefaultTimespan
                Me.timespan_Hippa = DefaultTimespan
                Me.timespan_Login = DefaultTimespan
                Me.timespan_Modify = DefaultTimespan
                Me.timespan_Retention = DefaultTimespan
                Me.timespan_View = DefaultTimespan

            End Sub
        End Structure

        ''' <summary>
        ''' Describes one retention policy for an application. QueryData holds the criteria in the
        ''' same form that TestDocumentCriteria takes.
        ''' </summary>
        Public Structure RetentionPolicy
            Public PolicyId As Integer
            Public AppId As Integer
            Public Enabled As Boolean
            Public PolicyName As String
            Public LinkedFieldName As String
            Public LinkedFieldId As Integer
            Public BackupBeforePurge As Boolean
            Public CanBeOverridden As Boolean
            Public OverridesAll As Boolean
            Public EnablePurge As Boolean
            Public LockDocuments As Boolean
            Public RequiresReview As Boolean
            Public BackupFolder As String
            Public LockDocumentsTimespan As TimeSpan
            Public PurgeDocumentsTimespan As TimeSpan
            Public QueryData() As MigrationMaster.Objects.QueryData

        End Structure

        Public Structure ScriptItem
            Public Name As String
            Public Assembly As BelmeTec.BasicWorkflowScript
        End Structure

        ''' <summary>
        ''' Describes one workflow for an application by its trigger and by three lists of named
        ''' key/value entries: conditions, exclusions and actions.
        ''' </summary>
        Public Structure WorkflowItem
            Public AppId As Integer
            Public WorkflowID As Short
            Public Name As String
            Public Trigger As String
            Public Conditions As System.Collections.Generic.List(Of WorkflowItemData)
            Public Exclusions As System.Collections.Generic.List(Of WorkflowItemData)
            Public Actions As System.Collections.Generic.List(Of WorkflowItemData)
        End Structure

        Public Structure WorkflowItemData
            Public Name As String
            Public Data As System.Collections.Generic.Dictionary(Of String, String)

        End Structure

    End Structure
#End Region


#Region " Database Settings methods "

 
    ''' <summary>
    ''' Replaces the IM_Config row for the pair Key1, Key2. It returns True when both statements run
    ''' and False after logging when either throws.
    ''' </summary>
    Public Function StoreConfigSetting(ByRef _DbCon As ADODB.Connection, ByVal _DbType As DbType, ByVal Key1 As Integer, ByVal Key2 As Integer, ByVal Value As String, Optional ByVal Encrypted As Boolean = False) As Boolean
        Dim SqlString As String = Nothing
        Try
            ' Deleting first leaves at most one row for this key pair after the insert, however
            ' many there were before.
            SqlString = "delete from IM_Config where Key1=" & Key1.ToString & " and Key2=" & Key2.ToString
            _DbCon.Execute(SqlString)

            ' When the passed DbType is Boolean, the insert also fills id from the IM_Config_seq
            ' sequence; otherwise id is left out of the column list.
            If _DbType = DbType.Boolean Then
                SqlString = "insert into IM_Config(id,Key1,Key2,Value) Values(IM_Config_seq.NEXTVAL,"

            Else
                SqlString = "insert into IM_Config(Key1,Key2,Value) Values("
            End If
            ' Key1 is written as a bare number, while Key2 and Value are written as quoted string
            ' literals.
            SqlString &= Key1.ToString & ",'" & Key2.ToString & "','"
            ' Doubling single quotes keeps a value such as O'Neil inside its literal as O''Neil.
            If Not Encrypted Then
                SqlString &= Value.Replace("'", "''") & "')"
            Else
                ' The value is encrypted before quotes are doubled, so the escaping covers
                ' whatever characters the encrypted text contains.
                SqlString &= modEncryption.EncryptString(Value, "ENCRYPTION_KEY_PLACEHOLDER").Replace("'", "''") & "')"
            End If

            _DbCon.Execute(SqlString)

            SqlString = Nothing

            Return True
        Catch ex As Exception
            ' SqlString still holds the statement that was running when the error occurred, so the
            ' log shows either the delete or the insert.
            modLogging.LogEvent("Error occured storing configuration setting. " & vbCrLf & _
                    "SQL: " & SqlString & vbCrLf & _
                     "Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
            Return False

        End Try
    End Function


#End Region
     

#Region " Data/document securty in Archive methods "

    ''' <summary>
    ''' Places 1024 objects per second-level folder and 1024 second-level folders per first-level
    ''' folder. For example, 3500000 gives 3500000/1048576 = 3.34, so 3; then (3500000 -
    ''' 3145728)/1024 = 345.97, so 345; the result is 3\345\3500000.bin.
    ''' </summary>
    Public Function ComputeBinPath(ByVal ObjectID As Long) As String
        ' Based on the passed object Id
        ' compute the 1/2/3/16 path to the Bin
        Dim intFolder As Integer
        Dim intObjectID As Integer

        ' An ObjectID outside the Integer range makes CInt throw OverflowException, and nothing
        ' here catches it.
        intObjectID = CInt(ObjectID)

        ' / is floating-point division, and Fix drops the fractional part, so this acts as
        ' whole-number division for non-negative ids.
        intFolder = Fix(intObjectID / (1024 * 1024)) ' First Folder
        ComputeBinPath = CStr(intFolder)
        intFolder = Fix((intObjectID - intFolder * 1024 * 1024) / 1024) ' Second Folder
        ComputeBinPath = ComputeBinPath & "\" & CStr(intFolder)
        ComputeBinPath = ComputeBinPath & "\" & CStr(intObjectID) & ".bin"
         
    End Function

    ''' <summary>
    ''' Criteria are combined as AND. A failing test returns False at once, and an empty QueryData
    ''' array returns False because the flag never leaves its initial value.
    ''' </summary>
    Public Function TestDocumentCriteria(ByRef adoRecordset As ADODB.Recordset, ByVal QueryData() As MigrationMaster.Objects.QueryData) As Boolean
        'this function tests the recordset object to see if it meets a criteria
        'the object is expected to be the resulting recordset from a search.

        Dim TestResult As Boolean = False
        Dim data As MigrationMaster.Objects.QueryData
        Dim SearchValue, FieldValue As String
        Dim DateValue, DateLowerValue, DateUpperValue As Date

        For Each data In QueryData
            ' Every criterion is compared through the field's string form; a DBNull field becomes
            ' an empty string.
            SearchValue = adoRecordset.Fields(data.FieldName).Value.ToString

            ' A criterion type not handled below is skipped without changing the result.
            Select Case data.Type
                Case MigrationMaster.Objects.QueryType.EqualTo
                    ' Dates are compared by calendar day only, so 5 March 10:00 equals 5 March.
                    ' Other text is compared after trimming and lower-casing, so "ABC " equals
                    ' "abc".
                    If IsDate(SearchValue) And IsDate(data.QueryData(0)) Then
                        DateValue = Date.Parse(SearchValue)
                        If (DateValue.Date = Date.Parse(data.QueryData(0)).Date) Then
                            TestResult = True
                        Else
                            Return False
                        End If
                    Else
                        If SearchValue.ToLower.Trim = data.QueryData(0).ToString.ToLower.Trim Then
                            TestResult = True
                        Else
                            Return False
                        End If
                    End If

                ' A value equal to the limit passes. A date is tried first, then a number, then a
                ' case-insensitive string.
                Case MigrationMaster.Objects.QueryType.EqualsGreaterThan
                    If IsDate(SearchValue) And IsDate(data.QueryData(0)) Then
                        DateValue = Date.Parse(SearchValue)
                        If (DateValue.Date >= Date.Parse(data.QueryData(0)).Date) Then
                            TestResult = True
                        Else
                            Return False
                        End If
                    Else
                        ' The numeric test comes before the text test, so 10 >= 9 passes here,
                        ' even though "10" sorts before "9" as text.
                        If IsNumeric(SearchValue) And IsNumeric(data.QueryData(0)) Then
                            If Double.Parse(SearchValue) >= Double.Parse(data.QueryData(0)) Then
                                TestResult = True
                            Else
                                Return False
                            End If
                        Else
                            ' String.Compare uses the current culture's ordering, and a result of
                            ' 0 or more means the field sorts at or after the limit.
                            If String.Compare(SearchValue.ToLower.Trim, data.QueryData(0).ToString.ToLower.Trim) >= 0 Then
                                TestResult = True
                            Else
                                Return False
                            End If

                        End If
                    End If


                ' A value equal to the limit passes here as well.
                Case MigrationMaster.Objects.QueryType.EqualsLessThan
                    If IsDate(SearchValue) And IsDate(data.QueryData(0)) Then
                        DateValue = Date.Parse(SearchValue)
                        If (DateValue.Date <= Date.Parse(data.QueryData(0)).Date) Then
                            TestResult = True
                        Else
                            Return False
                        End If
                    Else
                        If IsNumeric(SearchValue) And IsNumeric(data.QueryData(0)) Then
                            If Double.Parse(SearchValue) <= Double.Parse(data.QueryData(0)) Then
                                TestResult = True
                            Else
                                Return False
                            End If
                        Else
                            If String.Compare(SearchValue.ToLower.Trim, data.QueryData(0).ToString.ToLower.Trim) <= 0 Then
                                TestResult = True
                            Else
                                Return False
                            End If


                        End If
                    End If

                ' Each list entry is checked by the same date-or-text rule as the equality case. A
                ' match sets the flag without leaving the loop.
                Case MigrationMaster.Objects.QueryType.InList
                    For Each FieldValue In data.QueryData
                        If IsDate(SearchValue) And IsDate(FieldValue) Then
                            DateValue = Date.Parse(SearchValue)
                            If (DateValue.Date = Date.Parse(FieldValue).Date) Then
                                TestResult = True
                            End If
                        Else
                            If SearchValue.ToLower.Trim = FieldValue.ToLower.Trim Then
                                TestResult = True
                            End If
                        End If

                    Next
                    ' The flag is shared with earlier criteria, so this returns False only when it
                    ' is still unset after the scan.
                    If TestResult = False Then
                        Return False
                    End If

                ' QueryData(0) is the lower bound and QueryData(1) the upper bound. The field
                ' passes only when it lies strictly between them, so with bounds 1 and 10, 5
                ' passes while 1 and 10 fail.
                Case MigrationMaster.Objects.QueryType.NotInList
                    Dim LowerValue, UpperValue As String
                    LowerValue = data.QueryData(0).ToString.ToLower.Trim
                    UpperValue = data.QueryData(1).ToString.ToLower.Trim

                    ' Only the bounds decide whether the date path is taken. If they are dates and
                    ' the field value is not, Date.Parse throws and the exception leaves this
                    ' function.
                    If IsDate(LowerValue) And IsDate(UpperValue) Then
                        DateValue = Date.Parse(SearchValue)
                        If (DateValue.Date < Date.Parse(UpperValue).Date AndAlso DateValue.Date > Date.Parse(LowerValue).Date) Then
                            TestResult = True
                        Else
                            Return False
                        End If
                    Else
                        ' In the numeric path, a field value that is not a number makes
                        ' Double.Parse throw.
                        If IsNumeric(UpperValue) And IsNumeric(LowerValue) Then
                            If Double.Parse(SearchValue) < Double.Parse(UpperValue) AndAlso Double.Parse(SearchValue) > Double.Parse(LowerValue) Then
                                TestResult = True
                            Else
                                Return False
                            End If
                        Else
                            ' The bounds were already trimmed and lower-cased above, so only the
                            ' field value is normalised here.
                            If String.Compare(SearchValue.ToLower.Trim, UpperValue) < 0 AndAlso String.Compare(SearchValue.ToLower.Trim, LowerValue) > 0 Then
                                TestResult = True
                            Else
                                Return False
                            End If

                        End If
                    End If


            End Select

        Next

        ' This is reached only when no criterion failed, and it is True only when at least one
        ' criterion set the flag.
        Return TestResult

    End Function


#End Region

End Class
