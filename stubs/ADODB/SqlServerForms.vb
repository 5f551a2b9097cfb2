' Stand-in for the ADODB COM library: rewrites only the T-SQL forms that this project's callers
' send and MariaDB (in sql_mode MSSQL) lacks. No general translator: any other SQL goes as it is.
' T-SQL trigger bodies (cursors, inserted/deleted) can't run on MariaDB: CREATE TRIGGER records the
' trigger's name in adodb_triggers, so that the sysobjects lookups and DROP TRIGGER see it, and the
' body does not run.
Imports System.Text.RegularExpressions

Friend Module SqlServerForms

    Friend Class Query
        Public Sql As String
        Public Values As New List(Of Object)
        Public EnsureTriggerTable As Boolean
        Public MustAffect As Boolean
        Public FailMessage As String
    End Class

    Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    ' select * from sysobjects where lower(name) = '<name>' AND type = 'TR'
    Private ReadOnly TriggerLookup As New Regex("^\s*select\s+\*\s+from\s+(?:dbo\.)?sysobjects\s+where\s+lower\(name\)\s*=\s*'((?:[^']|'')*)'\s+and\s+type\s*=\s*'TR'\s*;?\s*$", Opt)
    ' select * from dbo.sysobjects where id = object_id(N'[<scheme>].[<table>]') and OBJECTPROPERTY(id, N'IsUserTable') = 1
    Private ReadOnly TableLookup As New Regex("^\s*select\s+\*\s+from\s+(?:dbo\.)?sysobjects\s+where\s+id\s*=\s*object_id\(\s*N?'(?:\[(?:[^\]]|'')*\]\.)?\[?((?:[^\]']|'')*)\]?'\s*\)\s+and\s+OBJECTPROPERTY\(\s*id\s*,\s*N?'IsUserTable'\s*\)\s*=\s*1\s*;?\s*$", Opt)
    Private ReadOnly CreateTrigger As New Regex("^\s*create\s+trigger\s+\[?(\w+)\]?", Opt)
    Private ReadOnly DropTrigger As New Regex("^\s*drop\s+trigger\s+\[?(\w+)\]?\s*;?\s*$", Opt)
    Private ReadOnly SpRename As New Regex("^\s*sp_rename\s+'?\[?([\w\-]+)\]?'?\s*,\s*'?\[?([\w\-]+)\]?'?\s*;?\s*$", Opt)
    ' select <columns> into <new table> from ... (SQL Server's way to create a table from a query)
    Private ReadOnly SelectInto As New Regex("^\s*select\s+(.+?)\s+into\s+(\[?[\w\-]+\]?)\s+from\s+(.*)$", Opt)
    Private ReadOnly SelectTop As New Regex("^(\s*select\s+)top\s+(\d+)\s+(.*?)[\s;]*$", Opt)
    Private ReadOnly ContextInfo As New Regex("\bSET\s+CONTEXT_INFO\s+(0x[0-9a-f]*)\s*;?", RegexOptions.IgnoreCase)
    Private ReadOnly BracketType As New Regex("\[(numeric|decimal|int|bigint|smallint|tinyint|bit|char|nchar|varchar|nvarchar|datetime|date|text|ntext|varbinary|image|float|real)\]", RegexOptions.IgnoreCase)
    Private ReadOnly NumericIdentity As New Regex("\b(?:numeric|decimal)\s*\(\s*\d+\s*,\s*0\s*\)((?:\s+NOT\s+NULL)?)\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly Identity As New Regex("\bIDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly LongChar As New Regex("\b(n?)char\s*\(\s*(\d+)\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly MaxText As New Regex("\bn?varchar\s*\(\s*max\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly MaxBinary As New Regex("\bvarbinary\s*\(\s*max\s*\)", RegexOptions.IgnoreCase)
    ' SQL Server's default schema: CREATE TABLE [dbo].[name] makes the table in this database
    Private ReadOnly DboSchema As New Regex("(?:\[dbo\]|\bdbo)\.", RegexOptions.IgnoreCase)
    Private ReadOnly OnPrimary As New Regex("\s*\bON\s+\[PRIMARY\]", RegexOptions.IgnoreCase)
    Private ReadOnly Collate As New Regex("\s+COLLATE\s+(?:SQL_\w+|\w+_C[IS]_A[IS]\w*)", RegexOptions.IgnoreCase)
    Private ReadOnly Clustered As New Regex("\b(?:NON)?CLUSTERED\s+", RegexOptions.IgnoreCase)
    Private ReadOnly PadIndex As New Regex("\)\s*WITH\s*\(\s*PAD_INDEX[^)]*\)", RegexOptions.IgnoreCase)
    Private ReadOnly UtcDate As New Regex("\bgetutcdate\s*\(\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly LocalDate As New Regex("\bgetdate\s*\(\s*\)", RegexOptions.IgnoreCase)

    Private Function Unquote(ByVal literal As String) As String
        Return literal.Replace("''", "'")
    End Function

    Friend Function Rewrite(ByVal sql As String) As Query
        Dim q As New Query
        Dim m As Match

        m = TriggerLookup.Match(sql)
        If m.Success Then
            q.EnsureTriggerTable = True
            q.Sql = "SELECT name, 'TR' AS type FROM adodb_triggers WHERE lower(name) = lower(?)"
            q.Values.Add(Unquote(m.Groups(1).Value))
            Return q
        End If
        m = TableLookup.Match(sql)
        If m.Success Then
            q.Sql = "SELECT table_name AS name, 'U' AS type FROM information_schema.tables WHERE table_schema = DATABASE() AND table_type = 'BASE TABLE' AND lower(table_name) = lower(?)"
            q.Values.Add(Unquote(m.Groups(1).Value))
            Return q
        End If
        m = CreateTrigger.Match(sql)
        If m.Success Then
            q.EnsureTriggerTable = True
            q.Sql = "INSERT INTO adodb_triggers (name) VALUES (?)"
            q.Values.Add(m.Groups(1).Value)
            Return q
        End If
        m = DropTrigger.Match(sql)
        If m.Success Then
            q.EnsureTriggerTable = True
            q.Sql = "DELETE FROM adodb_triggers WHERE lower(name) = lower(?)"
            q.Values.Add(m.Groups(1).Value)
            q.MustAffect = True
            q.FailMessage = "Cannot drop the trigger '" & m.Groups(1).Value & "', because it does not exist or you do not have permission."
            Return q
        End If
        m = SpRename.Match(sql)
        If m.Success Then
            ' Only the two-argument table form is rewritten. A column rename such as
            ' 'table.column' with 'COLUMN' does not match and reaches MariaDB unchanged.
            q.Sql = "RENAME TABLE [" & m.Groups(1).Value & "] TO [" & m.Groups(2).Value & "]"
            Return q
        End If

        m = SelectInto.Match(sql)
        If m.Success Then sql = "CREATE TABLE " & m.Groups(2).Value & " AS SELECT " & m.Groups(1).Value & " FROM " & m.Groups(3).Value
        ' SET CONTEXT_INFO only assigns the session variable @context_info here, unlike SQL
        ' Server, where CONTEXT_INFO() returns the value that was set.
        Dim s As String = ContextInfo.Replace(sql, "SET @context_info = $1;" & vbCrLf)
        m = SelectTop.Match(s)
        If m.Success Then s = m.Groups(1).Value & m.Groups(3).Value & " LIMIT " & m.Groups(2).Value
        If Regex.IsMatch(s, "^\s*(create|alter)\s", RegexOptions.IgnoreCase) Then
            s = BracketType.Replace(s, "$1")
            s = NumericIdentity.Replace(s, "bigint$1 AUTO_INCREMENT UNIQUE")
            ' The seed and step of IDENTITY(seed, step) are dropped, so numbering follows
            ' MariaDB's AUTO_INCREMENT, unlike SQL Server, which starts at the seed.
            s = Identity.Replace(s, "AUTO_INCREMENT UNIQUE")
            s = MaxText.Replace(s, "longtext")
            s = MaxBinary.Replace(s, "longblob")
            ' MariaDB's CHAR stops at 255: longer fixed columns become VARCHAR.
            s = LongChar.Replace(s, Function(c) If(CInt(c.Groups(2).Value) > 255, c.Groups(1).Value & "varchar(" & c.Groups(2).Value & ")", c.Value))
            s = OnPrimary.Replace(s, "")
            s = DboSchema.Replace(s, "")
            s = Collate.Replace(s, "")
            s = Clustered.Replace(s, "")
            s = PadIndex.Replace(s, ")")
        End If
        ' UTC_TIMESTAMP() and NOW() without a precision give whole seconds, while GETUTCDATE() and
        ' GETDATE() on SQL Server keep fractions of a second.
        s = UtcDate.Replace(s, "UTC_TIMESTAMP()")
        s = LocalDate.Replace(s, "NOW()")
        q.Sql = s
        Return q
    End Function
End Module
