Imports ADODB

Partial Public Class frmDBTriggers
	Inherits Form

	' Private db variables

	''' <summary>
	''' Creates IM_AuditSettings once. If DoesTableExist reports the table, nothing runs, so column
	''' changes made here never reach an existing database.
	''' </summary>
	Private Sub CreateIMAuditSettingsTable()
		' SQL to Create IM_AuditSettings
		' This table stores pseudo-global audit configuration by linking key values to settings
		'	ie. im_auditsettings.key1 = im_application.appid and also a specific cabinet link  (ID = 1), this is used to map a string based clerical search (LastChangeDate, Username) in NL to an actual Date Field ID (ie.  Key2=-1, Value = 1060076) 
		'   ID = 1 Linked CAB ID to specific fields   Val = Field ID 
		'   ID = 2 Linked CAB ID to specific fields   Val = Field ID
		Dim blnTableExists As Boolean = DoesTableExist("im_auditsettings")
		If blnTableExists = False Then
			Dim sSQL As String		'sql command to create new table
			' Only SQL Server and Oracle are handled. Any other DBType matches no case, and the
			' method returns without creating, logging or warning.
			Select Case DBType
				Case DBTypes.SQL
					sSQL = "CREATE TABLE [IM_AuditSettings] ("
					' IDENTITY (1, 1) makes the server number IDs from 1 upward, so inserts on SQL
					' Server must leave ID out.
					sSQL += "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
					sSQL += "[Key1] [numeric](18, 0) NOT NULL ,"
					sSQL += "[Key2] [numeric](18, 0) NULL ,"
					' char is fixed length, so SQL Server pads stored values with spaces to 1024
					' characters. The Oracle VARCHAR2 column keeps the value as written, so reads
					' that compare values may need to trim.
					sSQL += "[Value] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL  "
					sSQL += ") ON [PRIMARY]"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_AuditSettings]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_AuditSettings]. Description=" & ex.Message)
						' Exit Select leaves the method. On this branch it is the last step
						' anyway.
						Exit Select
					End Try
				' Oracle steps run in order: table, primary key, sequence. A failure at any step
				' stops the later ones. Because the table then exists, a later call skips this
				' whole branch, and the key or sequence is not attempted again.
				Case DBTypes.Oracle
					sSQL = "CREATE TABLE IM_AuditSettings ("
					' Oracle has no IDENTITY here, so ID has no default. The IM_AuditSettings_seq
					' sequence below is the id counter.
					sSQL += "ID NUMBER(18, 0) NOT NULL ,"
					sSQL += "Key1 NUMBER(18, 0) NOT NULL ,"
					sSQL += "Key2 NUMBER(18, 0) NULL ,"
					sSQL += "Value VARCHAR2(1024) NULL  "
					sSQL += ")"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_AuditSettings]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_AuditSettings]. Description=" & ex.Message)
						Exit Select
					End Try

					sSQL = "ALTER TABLE IM_AuditSettings ADD (CONSTRAINT ImAuditSettingsID PRIMARY KEY (ID))"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating primary key on table [IM_AuditSettings]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create primary key on table [IM_AuditSettings]. Description=" & ex.Message)
						Exit Select
					End Try

					' NOCACHE preallocates no numbers, so cached values lost on an instance
					' restart leave no gaps. ORDER hands numbers out in request order.
					sSQL = "CREATE SEQUENCE IM_AuditSettings_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating id counter for table [IM_AuditSettings]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create id counter for table [IM_AuditSettings]. Description=" & ex.Message)
						Exit Select
					End Try

			End Select
		End If
	End Sub
	''' <summary>
	''' Creates IM_Retentions once, with the same skip-if-exists rule and Oracle step order as the
	''' audit settings table.
	''' </summary>
	Private Sub CreateIMRetentionsTable()
		' SQL to Create IM_Retentions
		' This table stores configuration information on everything Retention Date
		'	ID = Primary Key
		'	AppID = Link to WF Key11 to search for Application ID (mapped via Default App table), prevents from double performing work for the same application
		'	PolicyName = User configured name of the retention record
		'	LinkedFieldName = Which field to update, via search criteria
		'	LinkedFieldID = Which cabinet is associated to the Retention Criteria
		'	Enabled = Flag to indicate this policy is active (TRUE) or inactive (FALSE) 
		'	BackupDocuments = Flag to indicate application should export all data from associated cabinet which matches search criteria to disk when action is executed
		'	BackupLocation = Service Account level path for export location (translated via environment variables, can be UNC to non-ftp server) 
		'	PurgeDocuments = Flag to indicate application should delete all data from associated cabinet which matches search criteria when action is executed 
		'	CanBeOverridden = Flag to indicate any action taken needs user review / input to complete (all actions should be tracked in im_retentionreview)
		'	LockDocuments = Flag to indicate when the retention date (for item) happens, to lock documents (non-delete) 
		'	LockTimespan = Sets Timespan attributes to generate date for documents to be locked 
		'	DeleteTimespan = Sets Timespan attributes to generate date for documents to be deleted 
		Dim blnTableExists As Boolean = DoesTableExist("im_retentions")

		If blnTableExists = False Then
			Dim sSQL As String		'sql command to create new table
			Select Case DBType
				Case DBTypes.SQL
					sSQL = "CREATE TABLE [IM_Retentions] ("
					sSQL += "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
					sSQL += "[AppID] [numeric](18, 0) NOT NULL ,"
					sSQL += "[PolicyName] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
					sSQL += "[LinkedFieldName] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
					sSQL += "[LinkedFieldID] [numeric](18, 0) NOT NULL ,"
					' Flags are bit on SQL Server and NUMBER(1) on Oracle. bit stores any nonzero
					' value as 1, while NUMBER(1) keeps any digit from -9 to 9 as written.
					sSQL += "[Enabled] [bit] NOT NULL ,"
					sSQL += "[RequireReview] [bit] NOT NULL ,"
					sSQL += "[OverridesAll] [bit] NOT NULL ,"
					sSQL += "[LockDocuments] [bit] NOT NULL ,"
					sSQL += "[PurgeDocuments] [bit] NOT NULL ,"
					sSQL += "[BackupDocuments] [bit] NOT NULL ,"
					sSQL += "[CanBeOverridden] [bit] NOT NULL ,"
					sSQL += "[BackupLocation] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
					' Timespans are stored as text of up to 64 characters, not as dates.
					sSQL += "[LockTimespan] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
					sSQL += "[DeleteTimespan] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL"
					sSQL += ") ON [PRIMARY]"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_Retentions]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_Retentions]. Description=" & ex.Message)
						Exit Select
					End Try
				Case DBTypes.Oracle
					sSQL = "CREATE TABLE IM_Retentions ("
					sSQL += "ID NUMBER(18, 0) NOT NULL ,"
					sSQL += "AppID NUMBER(18, 0) NOT NULL ,"
					sSQL += "PolicyName VARCHAR2(1024) NULL ,"
					sSQL += "LinkedFieldName VARCHAR2(64) NULL ,"
					sSQL += "LinkedFieldID NUMBER(18, 0) NOT NULL ,"
					sSQL += "Enabled NUMBER(1) NOT NULL ,"
					sSQL += "RequireReview NUMBER(1) NOT NULL ,"
					sSQL += "OverridesAll NUMBER(1) NOT NULL ,"
					sSQL += "LockDocuments NUMBER(1) NOT NULL ,"
					sSQL += "PurgeDocuments NUMBER(1) NOT NULL ,"
					sSQL += "BackupDocuments NUMBER(1) NOT NULL ,"
					sSQL += "CanBeOverridden NUMBER(1) NOT NULL ,"
					sSQL += "BackupLocation VARCHAR2(1024) NULL ,"
					sSQL += "LockTimespan VARCHAR2(64) NULL ,"
					sSQL += "DeleteTimespan VARCHAR2(64) NULL"
					sSQL += ")"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_Retentions]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_Retentions]. Description=" & ex.Message)
						Exit Select
					End Try

					sSQL = "ALTER TABLE IM_Retentions ADD (CONSTRAINT ImRetentionsID PRIMARY KEY (ID))"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating primary key on table [IM_Retentions]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create primary key on table [IM_Retentions]. Description=" & ex.Message)
						Exit Select
					End Try

					sSQL = "CREATE SEQUENCE IM_Retentions_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating id counter for table [IM_Retentions]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create id counter for table [IM_Retentions]. Description=" & ex.Message)
						Exit Select
					End Try
			End Select
		End If
	End Sub
	''' <summary>
	''' Creates IM_RetentionCriteria once. PolicyID has no foreign key, so nothing in the database
	''' ties a row to an IM_Retentions ID.
	''' </summary>
	Private Sub CreateIMRetentionCriteriaTable()
		' SQL to Create IM_RetentionCriteria
		' This table stores configuration information on everything Retention Date, of the criteria for the search is active for the requested Retention Cabinet Search
		'	ID = Primary Key
		'	PolicyID = ID value from IM_Retentions
		'	LinkedFieldName = Fieldname on associated cabinet to search on
		'	LinkedFieldID = Which cabinet is associated to the Retention Criteria
		'	SearchCriteria = The actual Adv Search Criteria to be passed for execution
		Dim blnTableExists As Boolean = DoesTableExist("im_retentioncriteria")

		If blnTableExists = False Then
			Dim sSQL As String		'sql command to create new table
			Select Case DBType
				Case DBTypes.SQL
					sSQL = "CREATE TABLE [IM_RetentionCriteria] ("
					sSQL += "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
					sSQL += "[PolicyID] [numeric](18, 0) NOT NULL ,"
					sSQL += "[LinkedFieldName] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
					sSQL += "[LinkedFieldID] [numeric](18, 0) NOT NULL ,"
					sSQL += "[SearchCriteria] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL"
					sSQL += ") ON [PRIMARY]"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_RetentionCriteria]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_RetentionCriteria]. Description=" & ex.Message)
						Exit Select
					End Try
				Case DBTypes.Oracle
					sSQL = "CREATE TABLE IM_RetentionCriteria ("
					sSQL += "ID NUMBER(18, 0) NOT NULL ,"
					sSQL += "PolicyID NUMBER(18, 0) NOT NULL ,"
					sSQL += "LinkedFieldName VARCHAR2(64) NULL ,"
					sSQL += "LinkedFieldID NUMBER(18, 0) NOT NULL ,"
					sSQL += "SearchCriteria VARCHAR2(1024) NULL"
					sSQL += ")"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_RetentionCriteria]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_RetentionCriteria]. Description=" & ex.Message)
						Exit Select
					End Try

					sSQL = "ALTER TABLE IM_RetentionCriteria ADD (CONSTRAINT ImRetentionCriterisID PRIMARY KEY (ID))"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating primary key on table [IM_RetentionCriteria]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create primary key on table [IM_RetentionCriteria]. Description=" & ex.Message)
						Exit Select
					End Try

					' The sequence is named IM_RC_seq, not IM_RetentionCriteria_seq. Anything
					' drawing IDs for this table has to use this name.
					sSQL = "CREATE SEQUENCE IM_RC_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating id sequence for table [IM_RetentionCriteria]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create id sequence for table [IM_RetentionCriteria]. Description=" & ex.Message)
						Exit Select
					End Try
			End Select
		End If
	End Sub
	''' <summary>
	''' Creates IM_RetentionReview once. Reason is a number, and the codes it holds are not defined
	''' here.
	''' </summary>
	Private Sub CreateIMRetentionReviewTable()
		' SQL to Create im_retentionreview
		' This table to stores data as needed for all items for which attention is required.
		'	Backup or Lock Requires User Review
		'	Backup or Lock require Review
		'	Backup or Lock require Approval
		Dim blnTableExists As Boolean = DoesTableExist("im_retentionreview")

		If blnTableExists = False Then
			Dim sSQL As String		'sql command to create new table
			Select Case DBType
				Case DBTypes.SQL
					sSQL = "CREATE TABLE [IM_RetentionReview] ("
					sSQL += "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
					sSQL += "[AppID] [numeric](18, 0) NOT NULL ,"
					sSQL += "[DocID] [numeric](18, 0) NOT NULL ,"
					sSQL += "[Reason] [numeric](18, 0) NOT NULL, "
					' This is datetime on SQL Server and TIMESTAMP on Oracle. Both are NOT NULL
					' with no default, so every insert must supply a time.
					sSQL += "[tsstamp] [datetime] NOT NULL"
					sSQL += ") ON [PRIMARY]"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_RetentionReview]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_RetentionReview]. Description=" & ex.Message)
						Exit Select
					End Try
				Case DBTypes.Oracle
					sSQL = "CREATE TABLE IM_RetentionReview ("
					sSQL += "ID NUMBER(18, 0) NOT NULL ,"
					sSQL += "AppID NUMBER(18, 0) NOT NULL ,"
					sSQL += "DocID NUMBER(18, 0) NOT NULL ,"
					sSQL += "Reason NUMBER(18, 0) NOT NULL, "
					sSQL += "tsstamp TIMESTAMP NOT NULL"
					sSQL += ")"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating required table [IM_RetentionReview]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create required table [IM_RetentionReview]. Description=" & ex.Message)
						Exit Select
					End Try

					sSQL = "ALTER TABLE IM_RetentionReview ADD (CONSTRAINT ImRetentionReviewID PRIMARY KEY (ID))"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating primary key on table [IM_RetentionReview]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to set primary key on table [IM_RetentionReview]. Description=" & ex.Message)
						Exit Select
					End Try

					' IM_RR_seq uses the short form, like IM_RC_seq.
					sSQL = "CREATE SEQUENCE IM_RR_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
					Try
						_DBCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating id sequence for table [IM_RetentionReview]. " & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
						MsgBox("Failed to create id sequence for table [IM_RetentionReview]. Description=" & ex.Message)
						Exit Select
					End Try
			End Select
		End If
	End Sub
	''' <summary>
	''' Creates one checksum table per application, named from AppId, so AppId 12 gives
	''' im_dlchecksum_12. Failures here are only logged, with no message box, and there is no Oracle
	''' key or sequence step.
	''' </summary>
	Private Sub CreateDLCheckSumTable(AppId As Integer)
		' SQL to Create im_dlchecksum
		' This table stores data to support Download Authorization to file system entry service (client toolbar)
		Dim blnTableExists As Boolean = DoesTableExist("im_dlchecksum_" & AppId.ToString)
		If blnTableExists = False Then
			Dim sSQL As String		'sql command to create new table
			Select Case DBType
				Case DBTypes.SQL
					sSQL = "CREATE TABLE [im_dlchecksum_" & AppId.ToString & "]("
					' Every column allows NULL and there is no key, so rows with a repeated docid
					' and objectid are not prevented.
					sSQL += " [docid] [int] NULL,"
					sSQL += " [objectid] [int] NULL,"
					sSQL += " [OriginalDate] [datetime] NULL,"
					sSQL += " [LastCheckDate] [datetime] NULL,"
					' Checksum width differs between engines: 16 characters here, 24 on Oracle.
					sSQL += " [OriginalCheckSum] [varchar](16) NULL,"
					sSQL += " [NewCheckSum] [varchar](16) NULL,"
					sSQL += " [Notified] [smallint] NULL,"
					sSQL += " [ModifiedDate] [datetime] NULL"
					sSQL += ") ON [PRIMARY]"
					Try
						_AdoCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating table [im_dlchecksum_" & AppId.ToString & "]." & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
					End Try
				Case DBTypes.Oracle
					sSQL = "CREATE TABLE im_dlchecksum_" & AppId.ToString & "("
					sSQL += " docid NUMBER(18, 0) NULL,"
					sSQL += " objectid NUMBER(18, 0) NULL,"
					' Oracle DATE keeps time to the second, while SQL Server datetime keeps
					' fractions of a second.
					sSQL += " OriginalDate date NULL,"
					sSQL += " LastCheckDate date NULL,"
					sSQL += " OriginalChecksum varchar2(24) NULL,"
					sSQL += " NewChecksum varchar(24) NULL,"
					sSQL += " Notified smallint NULL,"
					sSQL += " ModifiedDate date NULL"
					sSQL += ")"
					Try
						_AdoCon.Execute(sSQL)
					Catch ex As Exception
						LogEvent("Error occured creating table [im_dlchecksum_" & AppId.ToString & "]." & vbCrLf & "SQL: " & sSQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
					End Try
			End Select
		End If
	End Sub
End Class
