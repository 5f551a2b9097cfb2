' Creates the workflow and script tables when they are missing, issuing SQL Server or Oracle DDL
' according to DBType through the shared _DBCon connection. DoesTableExist is checked first for
' each table, and a table that already exists is left as it is, with no columns added or altered.
' On SQL Server one CREATE TABLE with an IDENTITY column is enough. On Oracle each table takes
' three statements in order: create the table, add the primary key, then create a sequence named
' after the table. A failed statement is logged with its SQL text and stack trace, shown in a
' message box, and ends the work of that method.
Partial Public Class frmDBTriggers
    Inherits Form

#Region "Create Tables"
    'verify and create if necessary the IM_Scripts table
    Private Sub CreateScriptsTable()
        ' This check alone decides whether anything runs, so an IM_Scripts table that exists with
        ' different columns is kept unchanged.
        Dim tableExists As Boolean = DoesTableExist("IM_Scripts")
        If tableExists = False Then
            Dim sql As String

            ' Only the SQL and Oracle members of modMain.DBTypes have a case. Any other DBType
            ' value falls through the Select, and the method returns without creating or reporting
            ' anything.
            Select Case DBType
                Case modMain.DBTypes.SQL
                    sql = "CREATE TABLE IM_Scripts ("
                    ' IDENTITY (1, 1) makes SQL Server number rows 1, 2, 3 and so on by itself, so
                    ' this branch needs no sequence. numeric(18, 0) holds whole numbers of up to
                    ' 18 digits.
                    sql &= " ID numeric(18, 0) NOT NULL IDENTITY (1, 1),"
                    ' char(60) is fixed width, so a stored name of 10 characters comes back padded
                    ' with 50 trailing spaces.
                    sql &= " Name char(60) NOT NULL,"
                    ' Desc is bracketed because DESC is a reserved word in T-SQL, and queries
                    ' against this column need the same brackets.
                    sql &= " [Desc] nvarchar(2048) NULL,"
                    sql &= " Active bit NULL,"
                    ' The date type keeps only the calendar day, so any time of day given for
                    ' LastModified is dropped.
                    sql &= " LastModified date NOT NULL,"
                    sql &= " ModifiedBy char(50) NULL,"
                    ' nvarchar(MAX) and varbinary(MAX) have no declared length, so Code and
                    ' Compiled can hold large values in a single row.
                    sql &= " Code nvarchar(MAX) NULL,"
                    sql &= " Compiled varbinary(MAX) NULL)"
                    Try
                        ' The whole statement goes in one call. If it throws, no table was made
                        ' and the catch ends the method.
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        ' The log keeps the exact SQL text, the message and the stack trace, while
                        ' the message box shows the user only the message.
                        modLogging.LogEvent("Error occured creating table [IM_Scripts]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create table [IM_Scripts]. Description=" & ex.Message)
                        ' Exit Select leaves the Select block. Only End If follows End Select, so
                        ' this ends the method just as a Return would.
                        Exit Select
                    End Try
                ' The Oracle steps run in order, each only if the one before it succeeded: create
                ' the table, add the primary key, then create the sequence.
                Case modMain.DBTypes.Oracle
                    sql = "CREATE TABLE IM_Scripts ("
                    ' ID has no default and no identity clause here, so each insert must supply a
                    ' value, for example IM_Scripts_seq.NEXTVAL.
                    sql &= " ID NUMBER(18, 0) NOT NULL ,"
                    ' VARCHAR2 stores the name without padding, unlike the char(60) of the SQL
                    ' Server branch, so the two databases can return the same name with different
                    ' trailing spaces.
                    sql &= " Name VARCHAR2(60) NOT NULL,"
                    sql &= " [Desc] VARCHAR2(2048) NULL,"
                    sql &= " Active bit NULL,"
                    sql &= " LastModified date NOT NULL,"
                    sql &= " ModifiedBy VARCHAR2(50) NULL,"
                    sql &= " Code TEXT NULL,"
                    sql &= " Compiled BLOB NULL)"
                    Try
                        ' If this fails, no table exists and Exit Select skips both the key and
                        ' the sequence steps.
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating table [IM_Scripts]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create table [IM_Scripts]. Description=" & ex.Message)
                        Exit Select
                    End Try

                    ' The key is added as a separate statement after the table exists and is named
                    ' IMScriptsID. It stops two rows from sharing an ID.
                    sql = "ALTER TABLE IM_Scripts ADD (CONSTRAINT IMScriptsID PRIMARY KEY (ID))"
                    ' If this step fails, the table stays without a key or sequence. On a later
                    ' call DoesTableExist finds the table, so neither step is tried again.
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating primary key for table [IM_Scripts]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to set primary key for table [IM_Scripts]. Description=" & ex.Message)
                        Exit Select
                    End Try

                    ' START WITH 1 INCREMENT BY 1 hands out 1, 2, 3 and so on. ORDER issues
                    ' numbers in request order, and NOCACHE keeps none preallocated in memory. The
                    ' database does not tie the sequence to the table, so inserts must draw from
                    ' it themselves.
                    sql = "CREATE SEQUENCE IM_Scripts_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating id sequence for table [IM_Scripts]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create id sequence for table [IM_Scripts]. Description=" & ex.Message)
                        ' This is the last statement of the Oracle branch, so Exit Select here
                        ' also ends the method.
                        Exit Select
                    End Try
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Checks and creates four tables in a fixed order: IM_Workflows, IM_WFTasks, IM_WfToCheck,
    ''' then IM_WFAttributes. Unlike CreateScriptsTable, each failure here Returns from the whole
    ''' method, so the tables after it are not checked on that call. Tables already present are
    ''' skipped, so the next call resumes at the first missing one.
    ''' </summary>
    Private Sub CreateIMWorkflowTables()
        'verify and create if necessary the IM_Workflows table
        Dim tableExists As Boolean = DoesTableExist("IM_Workflows")
        If tableExists = False Then
            Dim sql As String
            Select Case DBType
                Case modMain.DBTypes.SQL
                    sql = "CREATE TABLE IM_Workflows ("
                    ' Rows are numbered by IDENTITY (1, 1), as in IM_Scripts. AppID is a plain
                    ' required number that the database does not link to any other table.
                    sql &= " ID numeric(18, 0) NOT NULL IDENTITY (1, 1),"
                    sql &= " AppID numeric(18, 0) NOT NULL,"
                    sql &= " Name char(60) NOT NULL,"
                    ' Desc here is char(500), which is fixed width and non-Unicode, unlike the
                    ' nvarchar(2048) Desc of IM_Scripts.
                    sql &= " [Desc] char(500) NULL,"
                    ' Enabled is NOT NULL with no default, so every insert must give it a value.
                    ' Active may be left null.
                    sql &= " Enabled bit NOT NULL,"
                    sql &= " LastModified date NOT NULL,"
                    sql &= " ModifiedBy char(50) NULL,"
                    ' Trigger is bracketed because TRIGGER is a reserved word in T-SQL.
                    sql &= " [Trigger] char(50) NULL,"
                    sql &= " Active bit NULL,"
                    ' LastCheckin is a date here and keeps only the day. The Oracle branch uses
                    ' TIMESTAMP, and IM_WFTasks uses datetime, so check-in times differ in
                    ' precision across tables and databases.
                    sql &= " LastCheckin date NULL,"
                    sql &= " Workstation char(50) NULL"
                    sql &= ") "
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_Workflows]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create required table [IM_Workflows]. Description=" & ex.Message)
                        ' This is Return, not Exit Select, so IM_WFTasks, IM_WfToCheck and
                        ' IM_WFAttributes are not checked on this call.
                        Return
                    End Try
                ' The same three Oracle steps as IM_Scripts follow: create the table, add the key,
                ' create the sequence, each stopping the method on failure.
                Case modMain.DBTypes.Oracle
                    sql = "CREATE TABLE IM_Workflows ("
                    sql &= "ID NUMBER(18, 0) NOT NULL ,"
                    sql &= " AppID NUMBER(18, 0) NOT NULL ,"
                    sql &= " Name VARCHAR2(60) NOT NULL,"
                    sql &= " [Desc] VARCHAR2(500) NULL,"
                    ' NUMBER(1,0) holds one digit, from -9 to 9, in place of the SQL Server bit
                    ' column, which takes only 0, 1 or null.
                    sql &= " Enabled NUMBER(1,0) NOT NULL,"
                    ' TIMESTAMP keeps the date, the time and fractional seconds, where the SQL
                    ' Server branch keeps only the date.
                    sql &= " LastModified TIMESTAMP NOT NULL,"
                    sql &= " ModifiedBy VARCHAR2(50) NULL,"
                    sql &= " [Trigger] VARCHAR2(50) NULL,"
                    sql &= " Active NUMBER(1,0) NULL,"
                    sql &= " LastCheckin TIMESTAMP NULL,"
                    sql &= " Workstation VARCHAR2(50) NULL"
                    sql &= ")"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_Workflows]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create table [IM_Workflows]. Description=" & ex.Message)
                        Return
                    End Try
                    ' Constraint names must be unique in the schema, so each table here gets its
                    ' own: ImWorkflowID, ImWFTasksID, ImWFToCheckID, ImWFAttributeID.
                    sql = "ALTER TABLE IM_Workflows ADD (CONSTRAINT ImWorkflowID PRIMARY KEY (ID))"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating primary key for table [IM_Workflows]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to set primary key for table [IM_Workflows]. Description=" & ex.Message)
                        Return
                    End Try
                    ' Every Oracle sequence in this file is named after its table plus _seq, so
                    ' inserts into IM_Workflows draw IDs from IM_Workflows_seq.
                    sql = "CREATE SEQUENCE IM_Workflows_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating id sequence for table [IM_Workflows]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create id sequence for table [IM_Workflows]. Description=" & ex.Message)
                        Return
                    End Try
            End Select
        Else

        End If

        'verify and create if necessary the IM_WFTasks table
        tableExists = DoesTableExist("IM_WFTasks")
        ' This point is reached only if IM_Workflows already existed or was just created without
        ' error, since every failure above returns.
        If tableExists = False Then
            Dim sql As String
            Select Case DBType
                Case modMain.DBTypes.SQL
                    sql = "CREATE TABLE IM_WFTasks ("
                    ' AppID, DocID, WFID, ActionID and Status are all NOT NULL, so an insert must
                    ' supply all five. None is declared as a foreign key, so the database does not
                    ' check WFID against IM_Workflows.
                    sql &= " ID numeric(18, 0) NOT NULL IDENTITY (1, 1),"
                    sql &= " AppID numeric(18, 0) NOT NULL,"
                    sql &= " DocID numeric(18, 0) NOT NULL,"
                    sql &= " WFID numeric(18, 0) NOT NULL,"
                    sql &= " ActionID numeric(18, 0) NOT NULL,"
                    sql &= " Status numeric(18, 0) NOT NULL,"
                    sql &= " [Details] char(500) NULL,"
                    sql &= " ModifiedBy char(50) NULL,"
                    ' datetime keeps the time of day, unlike the date columns of IM_Workflows on
                    ' SQL Server.
                    sql &= " LastCheckin datetime NULL,"
                    sql &= " Workstation char(50) NULL"
                    sql &= ") "
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_WFTasks]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create required table [IM_WFTasks]. Description=" & ex.Message)
                        Return
                    End Try
                Case modMain.DBTypes.Oracle
                    sql = "CREATE TABLE IM_WFTasks ("
                    sql &= "ID NUMBER(18, 0) NOT NULL ,"
                    sql &= " AppID NUMBER(18, 0) NOT NULL ,"
                    sql &= " DocID NUMBER(18, 0) NOT NULL ,"
                    sql &= " WFID NUMBER(18, 0) NOT NULL ,"
                    sql &= " ActionID NUMBER(18, 0) NOT NULL ,"
                    sql &= " Status NUMBER(18, 0) NOT NULL ,"
                    ' Details is unbracketed here but bracketed in the SQL Server branch. Both
                    ' create the same column name.
                    sql &= " Details VARCHAR2(500) NULL,"
                    sql &= " ModifiedBy VARCHAR2(50) NULL,"
                    sql &= " LastCheckin TIMESTAMP NULL,"
                    sql &= " Workstation VARCHAR2(50) NULL"
                    sql &= ")"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_WFTasks]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create table [IM_WFTasks]. Description=" & ex.Message)
                        Return
                    End Try
                    ' This key is named ImWFTasksID and is added only after the table is created
                    ' without error.
                    sql = "ALTER TABLE IM_WFTasks ADD (CONSTRAINT ImWFTasksID PRIMARY KEY (ID))"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating primary key for table [IM_WFTasks]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to set primary key for table [IM_WFTasks]. Description=" & ex.Message)
                        Return
                    End Try
                    ' If this fails, IM_WFTasks is left with its key but no sequence, and the
                    ' later tables are not checked until the next call.
                    sql = "CREATE SEQUENCE IM_WFTasks_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating id sequence for table [IM_WFTasks]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create id sequence for table [IM_WFTasks]. Description=" & ex.Message)
                        Return
                    End Try
            End Select
        Else

        End If

        'verify and create if necessary the IM_WfToCheck table
        tableExists = DoesTableExist("IM_WfToCheck")
        ' This point is reached only when IM_Workflows and IM_WFTasks already existed or were
        ' created without error.
        If tableExists = False Then
            Dim sql As String
            Select Case DBType
                Case modMain.DBTypes.SQL
                    ' Every identifier is bracketed in this statement, which T-SQL accepts for any
                    ' name. Here the brackets change nothing.
                    sql = "CREATE TABLE [IM_WfToCheck]("
                    sql &= " [ID] numeric(18, 0) IDENTITY(1,1) NOT NULL,"
                    sql &= " [APPID] numeric(18, 0) NOT NULL,"
                    sql &= " [DocID] numeric(18, 0) NOT NULL,"
                    sql &= " [Reason] numeric(18, 0) NOT NULL,"
                    ' IndxId is added only when _DbVersion.Major is above 7. With Major 8 the
                    ' columns are ID, APPID, DocID, Reason, IndxId, Status, Tstamp, and with Major
                    ' 7 IndxId is left out. This check runs only at creation, so a table made
                    ' under version 7 still lacks IndxId after an upgrade.
                    If _DbVersion.Major > 7 Then
                        ' The Status line always follows this trailing comma, so the column list
                        ' stays well formed whether or not this line is added.
                        sql &= " [IndxId] numeric(18, 0) NULL,"
                    End If
                    sql &= " [Status] numeric(18, 0) NULL,"
                    sql &= " [Tstamp] datetime NULL"
                    sql &= " )"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_WfToCheck]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create required table [IM_WfToCheck]. Description=" & ex.Message)
                        Return
                    End Try
                Case modMain.DBTypes.Oracle
                    sql = "CREATE TABLE IM_WfToCheck("
                    sql &= " ID NUMBER(18, 0) NOT NULL,"
                    sql &= " APPID NUMBER(18, 0) NOT NULL,"
                    sql &= " DocID NUMBER(18, 0) NOT NULL,"
                    sql &= " Reason NUMBER(18, 0) NOT NULL,"
                    ' The version rule is the same as in the SQL Server branch, so both databases
                    ' get the same columns for a given _DbVersion.
                    If _DbVersion.Major > 7 Then
                        sql &= " IndxId NUMBER(18, 0) NULL,"
                    End If
                    sql &= " Status NUMBER(18, 0) NULL,"
                    sql &= " Tstamp TIMESTAMP NULL"
                    sql &= " )"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_WfToCheck]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create table [IM_WfToCheck]. Description=" & ex.Message)
                        Return
                    End Try
                    ' This key is named ImWFToCheckID and is added after the table, as for the
                    ' other Oracle tables.
                    sql = "ALTER TABLE IM_WfToCheck ADD (CONSTRAINT ImWFToCheckID PRIMARY KEY (ID))"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating primary key for table [IM_WfToCheck]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to set primary key for table [IM_WfToCheck]. Description=" & ex.Message)
                        Return
                    End Try
                    ' If the sequence cannot be created, the Return below means IM_WFAttributes is
                    ' not checked on this call.
                    sql = "CREATE SEQUENCE IM_WfToCheck_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating id sequence for table [IM_WfToCheck]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create id sequence for table [IM_WfToCheck]. Description=" & ex.Message)
                        ' IM_WFAttributes is checked only after all three Oracle steps for
                        ' IM_WfToCheck succeed or the table already existed.
                        Return
                    End Try
            End Select
        End If

        'verify and create if necessary the IM_WFAttributes table
        tableExists = DoesTableExist("IM_WFAttributes")
        If tableExists = False Then
            Dim sql As String
            Select Case DBType
                Case modMain.DBTypes.SQL
                    sql = "CREATE TABLE IM_WFAttributes ("
                    sql &= " ID numeric(18, 0) NOT NULL IDENTITY (1, 1),"
                    ' WorkflowId is required but not declared as a foreign key to IM_Workflows.ID,
                    ' so the database does not check that the workflow exists.
                    sql &= " WorkflowId numeric(18, 0) NOT NULL,"
                    ' Section is required, while ParentName, AttrName and Part may be null.
                    sql &= " Section numeric(18, 0) NOT NULL,"
                    sql &= " ParentName char(50) NULL,"
                    sql &= " AttrName char(50) NULL,"
                    ' Part is INT here but NUMBER(4,0) on Oracle, where it is capped at 9999. A
                    ' value of 10000 fits SQL Server but is rejected by Oracle.
                    sql &= " Part INT NULL,"
                    ' Value holds up to 500 characters on both databases.
                    sql &= " Value varchar(500) NULL"
                    sql &= ")"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_WFAttributes]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create required table [IM_WFAttributes]. Description=" & ex.Message)
                        Return
                    End Try
                Case modMain.DBTypes.Oracle
                    sql = "CREATE TABLE IM_WFAttributes ("
                    sql &= " ID NUMBER(18, 0) NOT NULL,"
                    sql &= " WorkflowId NUMBER(18, 0) NOT NULL,"
                    sql &= " Section NUMBER(18, 0) NOT NULL,"
                    sql &= " ParentName VARCHAR2(50) NULL,"
                    sql &= " AttrName VARCHAR2(50) NULL,"
                    sql &= " Part NUMBER(4,0) NULL,"
                    sql &= " Value VARCHAR2(500) NULL"
                    sql &= ")"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating required table [IM_WFAttributes]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create table [IM_WFAttributes]. Description=" & ex.Message)
                        Return
                    End Try
                    ' This key is named ImWFAttributeID and is added only after the table is
                    ' created without error.
                    sql = "ALTER TABLE IM_WFAttributes ADD (CONSTRAINT ImWFAttributeID PRIMARY KEY (ID))"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating primary key for table [IM_WFAttributes]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to set primary key for table [IM_WFAttributes]. Description=" & ex.Message)
                        Return
                    End Try
                    ' This is the last statement the method runs on Oracle. On success every table
                    ' in the method has its table, key and sequence.
                    sql = "CREATE SEQUENCE IM_WFAttributes_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                    Try
                        _DBCon.Execute(sql)
                    Catch ex As Exception
                        modLogging.LogEvent("Error occured creating id sequence for table [IM_WFAttributes]. " & vbNewLine &
                                            "SQL: " & sql & vbNewLine &
                                            "Description= " & ex.Message & vbNewLine &
                                            "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create id sequence for table [IM_WFAttributes]. Description=" & ex.Message)
                        Return
                    End Try
            End Select
        Else

        End If
    End Sub

#End Region

End Class
