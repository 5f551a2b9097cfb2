' Stand-in for the document system's web services (its SOAP server, which can't be had here): a
' plain HTTP listener on 127.0.0.1 that answers the operations part 006's client proxy
' (AxWebServices.AxServicesInterface) calls, from the stand-in database on MariaDB (NuGet's
' MySqlConnector): Login, WindowsLogin, Logout, DeleteDocument, GetDocumentRevisions,
' GetDocumentPageList, GetImageFile, and the discovery document that the proxy's Discover reads.
' Requests are SOAP 1.1 document/literal, their arguments read by the proxy's parameter names
' (userTicket, dataSource, userName, flags, docPointer, startPage, pageCount, fileName); each answer
' goes back in the namespace of its request.
' A data source name is a database on the MariaDB server. Sign-in is a plain stand-in: a user
' name known in that database's ae_login logs in (the password is not checked), WindowsLogin logs
' in as the account that runs this server. Page files lie where the stand-in database says:
' <ae_paths.path of the row's pathid>\<appname, trimmed and upper-cased>\<objectid \ 1024^2>\<(objectid mod 1024^2) \ 1024>\<objectid>.bin.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports MySqlConnector
Imports XtenderSolutions.Services.TransferObjects

Public Class AxServer
    Implements IDisposable

    ''' <summary>The binding that the discovery document names, in no namespace: the client proxy's WebServiceBinding, which names none.</summary>
    Private Const BindingName As String = "AxServicesInterfaceSoap"

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private Class Session
        Public DataSource As String
        Public UserId As Integer
    End Class

    Private ReadOnly _listener As New HttpListener
    Private ReadOnly _dbConnection As String
    Private ReadOnly _sessions As New Concurrent.ConcurrentDictionary(Of String, Session)
    Private _thread As Thread

    Public ReadOnly Property Port As Integer

    ''' <param name="port">TCP port on 127.0.0.1.</param>
    ''' <param name="dbConnection">MariaDB connection string without a database, e.g. "Server=127.0.0.1;User ID=u;Password=p".</param>
    Public Sub New(ByVal port As Integer, ByVal dbConnection As String)
        Me.Port = port
        _dbConnection = dbConnection
        _listener.Prefixes.Add("http://127.0.0.1:" & port.ToString & "/")
    End Sub

    Public Sub Start()
        _listener.Start()
        _thread = New Thread(AddressOf Listen) With {.IsBackground = True}
        _thread.Start()
    End Sub

    Public Sub [Stop]()
        If _listener.IsListening Then _listener.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        _listener.Close()
    End Sub

    Private Sub Listen()
        While _listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = _listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            ThreadPool.QueueUserWorkItem(Sub() Answer(ctx))
        End While
    End Sub

    Private Sub Answer(ByVal ctx As HttpListenerContext)
        Dim status As Integer = 200
        Dim body As String
        Try
            ' Any request that is not a POST, whatever its path or query, gets the discovery
            ' document. An ASP.NET .asmx service answers a plain GET with an HTML help page and
            ' gives the discovery document only for the ?disco query.
            If ctx.Request.HttpMethod = "POST" Then
                Dim request As New XmlDocument
                request.Load(ctx.Request.InputStream)
                ' The operation is the first element inside the SOAP Body; the SOAPAction header
                ' and the request path are never read. An ASP.NET .asmx service picks the method
                ' by the SOAPAction header by default.
                Dim op As XmlElement = Nothing
                For Each n As XmlNode In request.DocumentElement.ChildNodes
                    If n.LocalName = "Body" Then
                        For Each c As XmlNode In n.ChildNodes
                            If TypeOf c Is XmlElement Then op = CType(c, XmlElement) : Exit For
                        Next
                    End If
                Next
                If op Is Nothing Then Throw New ArgumentException("No operation in the SOAP body.")
                Try
                    Dim result As String = Invoke(op)
                    body = Envelope(Sub(w)
                                        w.WriteStartElement(op.LocalName & "Response", op.NamespaceURI)
                                        If result IsNot Nothing Then w.WriteElementString(op.LocalName & "Result", op.NamespaceURI, result)
                                        w.WriteEndElement()
                                    End Sub)
                Catch ex As Exception
                    status = 500
                    body = Envelope(Sub(w)
                                        w.WriteStartElement("soap", "Fault", SoapNs)
                                        w.WriteElementString("faultcode", "soap:Server")
                                        w.WriteElementString("faultstring", ex.Message)
                                        w.WriteElementString("detail", "")
                                        w.WriteEndElement()
                                    End Sub)
                End Try
            Else
                ' The discovery document: the SOAP binding and the address it is served at. No
                ' default namespace is in scope, so the unprefixed binding name stands in no namespace.
                Dim sb As New StringBuilder
                Using w = XmlWriter.Create(sb)
                    w.WriteStartElement("disco", "discovery", "http://schemas.xmlsoap.org/disco/")
                    w.WriteStartElement("s", "soap", "http://schemas.xmlsoap.org/disco/soap/")
                    w.WriteAttributeString("address", ctx.Request.Url.GetLeftPart(UriPartial.Path))
                    w.WriteAttributeString("binding", BindingName)
                    w.WriteEndElement()
                    w.WriteEndElement()
                End Using
                body = sb.ToString().Replace("encoding=""utf-16""", "encoding=""utf-8""")
            End If
        Catch ex As Exception
            status = 400
            body = ex.Message
        End Try
        Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(body)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    Private Shared Function Envelope(ByVal content As Action(Of XmlWriter)) As String
        Dim sb As New StringBuilder
        Using w = XmlWriter.Create(sb)
            w.WriteStartElement("soap", "Envelope", SoapNs)
            w.WriteStartElement("soap", "Body", SoapNs)
            content(w)
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        ' XmlWriter over a StringBuilder declares utf-16; the bytes go out as utf-8.
        Return sb.ToString().Replace("encoding=""utf-16""", "encoding=""utf-8""")
    End Function

    Private Shared Function Arg(ByVal op As XmlElement, ByVal name As String) As String
        For Each c As XmlNode In op.ChildNodes
            If TypeOf c Is XmlElement AndAlso String.Equals(c.LocalName, name, StringComparison.OrdinalIgnoreCase) Then Return c.InnerText
        Next
        Return Nothing
    End Function

    ''' <summary>Runs one operation; Nothing for an operation without a result.</summary>
    Private Function Invoke(ByVal op As XmlElement) As String
        Select Case op.LocalName
            Case "Login"
                Return Login(Arg(op, "dataSource"), Arg(op, "userName"))
            Case "WindowsLogin"
                Return Login(Arg(op, "dataSource"), Environment.UserName)
            Case "Logout"
                Dim s As Session = Nothing
                If Not _sessions.TryRemove(If(Arg(op, "userTicket"), ""), s) Then Throw New InvalidOperationException("Invalid session ticket.")
                Return Nothing
            Case "DeleteDocument"
                DeleteDocument(GetSession(op), Pointer(op))
                Return Nothing
            Case "GetDocumentRevisions"
                Return GetDocumentRevisions(GetSession(op), Pointer(op))
            Case "GetDocumentPageList"
                Return GetDocumentPageList(GetSession(op), Pointer(op), CInt(Arg(op, "startPage")), CInt(Arg(op, "pageCount")))
            Case "GetImageFile"
                Return GetImageFile(GetSession(op), Arg(op, "fileName"))
            Case Else
                Throw New NotSupportedException("Operation '" & op.LocalName & "' is not served by this stand-in.")
        End Select
    End Function

    Private Function GetSession(ByVal op As XmlElement) As Session
        Dim s As Session = Nothing
        If Not _sessions.TryGetValue(If(Arg(op, "userTicket"), ""), s) Then Throw New InvalidOperationException("Invalid session ticket.")
        Return s
    End Function

    Private Shared Function Pointer(ByVal op As XmlElement) As AxDocumentPointer
        Return CType(SerializerHelper.FromXml(Arg(op, "docPointer"), GetType(AxDocumentPointer)), AxDocumentPointer)
    End Function

    Private Function Open(ByVal dataSource As String) As MySqlConnection
        Dim csb As New MySqlConnectionStringBuilder(_dbConnection)
        csb.Database = dataSource
        Dim con As New MySqlConnection(csb.ConnectionString)
        con.Open()
        Return con
    End Function

    Private Shared Function Query(ByVal con As MySqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As List(Of Object())
        Dim rows As New List(Of Object())
        Using cmd As New MySqlCommand(sql, con)
            For Each v In values
                cmd.Parameters.Add(New MySqlParameter() With {.Value = v})
            Next
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    r.GetValues(row)
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    Private Function Login(ByVal dataSource As String, ByVal userName As String) As String
        If String.IsNullOrEmpty(dataSource) Then Throw New ArgumentException("No data source given.")
        Using con = Open(dataSource)
            Dim rows = Query(con, "select usrid from ae_login where rtrim(usrnam)=?", If(userName, "").Trim())
            If rows.Count = 0 Then Throw New UnauthorizedAccessException("Login failed: unknown user '" & userName & "' in data source '" & dataSource & "'.")
            Dim ticket As String = Guid.NewGuid().ToString("N")
            _sessions(ticket) = New Session With {.DataSource = dataSource, .UserId = Convert.ToInt32(rows(0)(0))}
            Return ticket
        End Using
    End Function

    ''' <summary>The document's page rows (pagenum, subpagenum, objectid, pathid), in page order; throws when the document is not there.</summary>
    Private Shared Function PageRows(ByVal con As MySqlConnection, ByVal doc As AxDocumentPointer) As List(Of Object())
        If Query(con, "select docid from ae_dt" & doc.AppId.ToString & " where docid=?", doc.ObjId).Count = 0 Then
            Throw New ArgumentException("Document " & doc.ObjId.ToString & " not found in application " & doc.AppId.ToString & ".")
        End If
        Return Query(con, "select pagenum, subpagenum, objectid, pathid from ae_dl" & doc.AppId.ToString & " where docid=? order by pagenum, subpagenum", doc.ObjId)
    End Function

    ''' <summary>Each application's folder under a storage root: its appname, trimmed and upper-cased (e.g. "INVOICES").</summary>
    Private Shared Function AppFolders(ByVal con As MySqlConnection) As Dictionary(Of Integer, String)
        Dim folders As New Dictionary(Of Integer, String)
        For Each row In Query(con, "select appid, appname from ae_apps")
            folders(Convert.ToInt32(row(0))) = row(1).ToString.Trim.ToUpper
        Next
        Return folders
    End Function

    Private Shared Function AppName(ByVal con As MySqlConnection, ByVal appId As Integer) As String
        Dim folders = AppFolders(con)
        If Not folders.ContainsKey(appId) Then Throw New ArgumentException("Application " & appId.ToString & " not found.")
        Return folders(appId)
    End Function

    ''' <summary>The page file's name under its storage root: appname\first\second\objectid.bin.</summary>
    Private Shared Function FileName(ByVal app As String, ByVal objectId As Long) As String
        Return app & "\" & (objectId \ 1048576).ToString & "\" & ((objectId Mod 1048576) \ 1024).ToString & "\" & objectId.ToString & ".bin"
    End Function

    Private Shared Function FullPath(ByVal con As MySqlConnection, ByVal pathId As Object, ByVal name As String) As String
        Dim rows = Query(con, "select path from ae_paths where pathid=?", pathId)
        If rows.Count = 0 Then Throw New ArgumentException("Storage path " & pathId.ToString & " not found.")
        Dim root As String = rows(0)(0).ToString.Trim().TrimEnd("\"c, "/"c)
        Return (root & "\" & name).Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>Removes the document's index row, its page rows and the page files no other document shares.</summary>
    Private Sub DeleteDocument(ByVal s As Session, ByVal doc As AxDocumentPointer)
        Using con = Open(s.DataSource)
            Dim app As String = AppName(con, doc.AppId)
            Dim files As New List(Of String)
            For Each row In PageRows(con, doc)
                Dim others As Integer = Query(con, "select docid from ae_dl" & doc.AppId.ToString & " where objectid=? and docid<>?", row(2), doc.ObjId).Count
                Dim file As String = FullPath(con, row(3), FileName(app, Convert.ToInt64(row(2))))
                If others = 0 AndAlso Not files.Contains(file) Then files.Add(file)
            Next
            Dim tables As New List(Of String) From {"ae_dl" & doc.AppId.ToString, "ae_dt" & doc.AppId.ToString}
            If Query(con, "select table_name from information_schema.tables where table_schema=database() and table_name=?", "ae_dlsd" & doc.AppId.ToString).Count > 0 Then tables.Insert(1, "ae_dlsd" & doc.AppId.ToString)
            Using tx = con.BeginTransaction()
                For Each table In tables
                    Using cmd As New MySqlCommand("delete from " & table & " where docid=?", con, tx)
                        cmd.Parameters.Add(New MySqlParameter() With {.Value = doc.ObjId})
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tx.Commit()
            End Using
            For Each f In files
                If File.Exists(f) Then File.Delete(f)
            Next
        End Using
    End Sub

    ''' <summary>The document's current revision, with its PageCount.</summary>
    Private Function GetDocumentRevisions(ByVal s As Session, ByVal doc As AxDocumentPointer) As String
        Using con = Open(s.DataSource)
            Dim pages As New HashSet(Of String)
            For Each row In PageRows(con, doc)
                pages.Add(row(0).ToString)
            Next
            Dim rev As New AxRevisionHistory
            rev.Properties.Add(New AxProperty With {.Name = "PageCount", .Value = pages.Count.ToString})
            Dim history As New AxRevisionHistoryArray
            history.Items.Add(rev)
            Return SerializerHelper.ToXml(history)
        End Using
    End Function

    ''' <summary>Pages startPage (zero-based) to startPage + pageCount - 1, one entry per page file.</summary>
    Private Function GetDocumentPageList(ByVal s As Session, ByVal doc As AxDocumentPointer, ByVal startPage As Integer, ByVal pageCount As Integer) As String
        Using con = Open(s.DataSource)
            Dim app As String = AppName(con, doc.AppId)
            Dim list As New AxPageArray
            Dim index As Integer = -1
            Dim lastPage As String = Nothing
            For Each row In PageRows(con, doc)
                If row(0).ToString <> lastPage Then index += 1 : lastPage = row(0).ToString
                If index >= startPage AndAlso index < startPage + pageCount Then
                    list.Items.Add(New AxPage With {.PageNumber = index, .FileName = FileName(app, Convert.ToInt64(row(2)))})
                End If
            Next
            Return SerializerHelper.ToXml(list)
        End Using
    End Function

    ''' <summary>The page file named as GetDocumentPageList names it, as base64 text.</summary>
    Private Function GetImageFile(ByVal s As Session, ByVal name As String) As String
        If String.IsNullOrEmpty(name) Then Throw New ArgumentException("No image file name given.")
        Dim parts As String() = name.Split("\"c)
        Dim objectId As Long = Long.Parse(Path.GetFileNameWithoutExtension(parts(parts.Length - 1)))
        Using con = Open(s.DataSource)
            Dim appId As Integer = -1
            For Each app In AppFolders(con)
                If app.Value = parts(0) Then appId = app.Key
            Next
            If appId < 0 Then Throw New ArgumentException("Application folder '" & parts(0) & "' not found.")
            Dim rows = Query(con, "select pathid from ae_dl" & appId.ToString & " where objectid=?", objectId)
            If rows.Count = 0 Then Throw New ArgumentException("Image file '" & name & "' not found.")
            Return Convert.ToBase64String(File.ReadAllBytes(FullPath(con, rows(0)(0), name)))
        End Using
    End Function

End Class

''' <summary>Runs the stand-in server: AxWebServer.exe [port ["MariaDB connection string"]].</summary>
Public Module Program
    Public Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, Integer.Parse(args(0)), 8089)
        Dim db As String = If(args.Length > 1, args(1), "Server=127.0.0.1;User ID=axar;Password=axar-stand-in")
        Using server As New AxServer(port, db)
            server.Start()
            Console.WriteLine("Document system web-services stand-in on http://127.0.0.1:" & port.ToString & "/AxServicesInterface.asmx")
            Dim stopped As New ManualResetEvent(False)
            AddHandler Console.CancelKeyPress, Sub(sender, e)
                                                   e.Cancel = True
                                                   stopped.Set()
                                               End Sub
            stopped.WaitOne()
        End Using
    End Sub
End Module
