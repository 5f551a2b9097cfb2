' Stand-in for the ADODB COM library (Microsoft ActiveX Data Objects), which Mono lacks and NuGet
' does not serve, against the document system's SQL Server database, which can't be had here.
' Connection, Recordset and Command keep the members their callers use and hand the work to NuGet's
' MySqlConnector against MariaDB (session sql_mode MSSQL, so [bracketed] names work).
' Connection strings of the SQLOLEDB form ("Provider=SQLOLEDB.1;Data Source=host[,port];
' Initial Catalog=db;User ID=..;Password=..") map to a MariaDB host, database and user; Jet, ACE,
' DSN and the other providers fail to open with a clear message.
' SqlServerForms (SqlServerForms.vb) rewrites only the T-SQL forms that the callers send and
' MariaDB lacks. T-SQL trigger bodies do not run on this stand-in: CREATE TRIGGER only records the
' trigger's name (table adodb_triggers), so that existence lookups and DROP TRIGGER see it.
Imports MySqlConnector

Public Class [Property]
    Friend Sub New(ByVal name As String, ByVal value As Object)
        Me.Name = name
        Me.Value = value
    End Sub
    Public ReadOnly Property Name As String
    Public ReadOnly Property Value As Object
End Class

Public Class Properties
    Implements System.Collections.IEnumerable
    Private ReadOnly _list As New List(Of [Property])
    Friend Sub Add(ByVal name As String, ByVal value As Object)
        _list.Add(New [Property](name, value))
    End Sub
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function
End Class

Public Class Connection
    Private _con As MySqlConnection
    Private _properties As New Properties

    Public Property ConnectionString As String = ""
    Public Property ConnectionTimeout As Integer = 15
    Public Property CommandTimeout As Integer = 30
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Public Property Provider As String = "MSDASQL"

    Public ReadOnly Property State As Integer
        Get
            If _con IsNot Nothing AndAlso _con.State = System.Data.ConnectionState.Open Then Return ObjectStateEnum.adStateOpen
            Return ObjectStateEnum.adStateClosed
        End Get
    End Property

    Public ReadOnly Property Properties As Properties
        Get
            Return _properties
        End Get
    End Property

    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        If State = ObjectStateEnum.adStateOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
        If ConnectionString IsNot Nothing AndAlso ConnectionString.Length > 0 Then Me.ConnectionString = ConnectionString

        Dim parts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each piece As String In Me.ConnectionString.Split(";"c)
            Dim eq As Integer = piece.IndexOf("="c)
            If eq > 0 Then parts(piece.Substring(0, eq).Trim()) = piece.Substring(eq + 1).Trim()
        Next

        Dim prov As String = Nothing
        parts.TryGetValue("Provider", prov)
        If parts.ContainsKey("DSN") OrElse parts.ContainsKey("Driver") Then
            Throw New InvalidOperationException("ODBC data sources (DSN/Driver) can't be opened here: this ADODB stand-in serves only SQLOLEDB (SQL Server) connections, on MariaDB.")
        End If
        If prov Is Nothing OrElse Not (prov.StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase) OrElse prov.StartsWith("SQLNCLI", StringComparison.OrdinalIgnoreCase) OrElse prov.StartsWith("MSOLEDBSQL", StringComparison.OrdinalIgnoreCase)) Then
            Throw New InvalidOperationException("Provider '" & If(prov, "(none)") & "' can't be opened here (no Jet, ACE or ODBC): this ADODB stand-in serves only SQLOLEDB (SQL Server) connections, on MariaDB.")
        End If
        Provider = prov

        Dim csb As New MySqlConnectionStringBuilder()
        Dim source As String = First(parts, "Data Source", "Server", "Address", "Addr", "Network Address")
        If String.IsNullOrEmpty(source) OrElse source = "." OrElse source.Equals("(local)", StringComparison.OrdinalIgnoreCase) Then source = "localhost"
        If source.Contains("\") Then source = source.Substring(0, source.IndexOf("\"c))
        If source.Contains(",") Then
            csb.Port = CUInt(source.Substring(source.IndexOf(","c) + 1).Trim())
            source = source.Substring(0, source.IndexOf(","c)).Trim()
        End If
        csb.Server = source
        csb.Database = First(parts, "Initial Catalog", "Database")
        csb.UserID = If(String.IsNullOrEmpty(UserID), First(parts, "User ID", "User Id", "UID", "User"), UserID)
        csb.Password = If(String.IsNullOrEmpty(Password), First(parts, "Password", "PWD"), Password)
        If ConnectionTimeout > 0 Then csb.ConnectionTimeout = CUInt(ConnectionTimeout)
        csb.AllowUserVariables = True
        csb.NoBackslashEscapes = True
        csb.ConvertZeroDateTime = True

        Dim con As New MySqlConnection(csb.ConnectionString)
        con.Open()
        ' NO_BACKSLASH_ESCAPES (and NoBackslashEscapes above, for parameters): a backslash in a
        ' T-SQL string is a plain character.
        Using cmd As New MySqlCommand("SET SESSION sql_mode='MSSQL,NO_BACKSLASH_ESCAPES'", con)
            cmd.ExecuteNonQuery()
        End Using
        _con = con

        _properties = New Properties
        _properties.Add("DBMS Name", "Microsoft SQL Server")
        _properties.Add("DBMS Version", con.ServerVersion)
        _properties.Add("Current Catalog", con.Database)
        _properties.Add("Data Source Name", csb.Server)
        _properties.Add("Provider Name", Provider)
    End Sub

    Private Shared Function First(ByVal parts As Dictionary(Of String, String), ByVal ParamArray keys() As String) As String
        For Each k In keys
            Dim v As String = Nothing
            If parts.TryGetValue(k, v) Then Return v
        Next
        Return ""
    End Function

    Public Sub Close()
        If State = ObjectStateEnum.adStateClosed Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        _con.Close()
        _con = Nothing
    End Sub

    Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        Dim n As Integer
        Dim rs As Recordset = Run(CommandText, Nothing, n)
        RecordsAffected = n
        Return rs
    End Function

    ''' <summary>The databases on the server, as CATALOG_NAME (adSchemaCatalogs).</summary>
    Public Function OpenSchema(ByVal Schema As SchemaEnum) As Recordset
        If Schema <> SchemaEnum.adSchemaCatalogs Then Throw New NotSupportedException("OpenSchema: only adSchemaCatalogs is served by this stand-in.")
        Return RunRaw("SELECT schema_name AS CATALOG_NAME, NULL AS DESCRIPTION FROM information_schema.schemata ORDER BY schema_name", Nothing, 0)
    End Function

    ''' <summary>Runs a caller's SQL after rewriting the T-SQL forms MariaDB lacks.</summary>
    Friend Function Run(ByVal sql As String, ByVal params As List(Of Parameter), ByRef affected As Integer) As Recordset
        If State = ObjectStateEnum.adStateClosed Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        Dim q As SqlServerForms.Query = SqlServerForms.Rewrite(sql)
        If q.EnsureTriggerTable Then
            SyncLock Me
                RunRaw("CREATE TABLE IF NOT EXISTS adodb_triggers (name varchar(128) NOT NULL PRIMARY KEY)", Nothing, 0)
            End SyncLock
        End If
        Dim all As New List(Of Object)
        If params IsNot Nothing Then
            For Each p In params : all.Add(p.Value) : Next
        End If
        all.AddRange(q.Values)
        ' One statement at a time on the connection, as ADO serialises calls from several threads.
        SyncLock Me
            Dim rs As Recordset = RunRaw(q.Sql, all, affected)
            If q.MustAffect AndAlso affected = 0 Then Throw New InvalidOperationException(q.FailMessage)
            Return rs
        End SyncLock
    End Function

    Private Function RunRaw(ByVal sql As String, ByVal values As List(Of Object), ByRef affected As Integer) As Recordset
        Dim rs As New Recordset
        rs.CursorLocation = CursorLocation
        Using cmd As New MySqlCommand(sql, _con)
            cmd.CommandTimeout = CommandTimeout
            If values IsNot Nothing Then
                For Each v In values
                    If v Is Nothing OrElse TypeOf v Is System.Reflection.Missing Then v = DBNull.Value
                    cmd.Parameters.Add(New MySqlParameter() With {.Value = v})
                Next
            End If
            Using reader = cmd.ExecuteReader()
                Do
                    If reader.FieldCount > 0 AndAlso rs.State = ObjectStateEnum.adStateClosed Then
                        rs.Load(reader)
                    End If
                Loop While reader.NextResult()
                affected = Math.Max(reader.RecordsAffected, 0)
            End Using
        End Using
        Return rs
    End Function
End Class
