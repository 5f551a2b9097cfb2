Imports System.IO
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting

Namespace StartTests
    ' The stand-in database of these tests (stubs/db/load.sh into MariaDB, which .ci/run starts) and
    ' a driver for the message boxes the program shows.
    Friend Module StartFixture
        Public Const DbName As String = "axdocs_t001"
        Public ReadOnly Property ConString As String = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=" & DbName & ";User ID=axar;Password=axar-stand-in"

        Function RepoDir() As String
            Dim d As String = AppDomain.CurrentDomain.BaseDirectory
            While Not File.Exists(Path.Combine(d, "stubs", "db", "load.sh"))
                d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Return d
        End Function

        Sub Shell(file As String, args As String)
            Using p = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim err As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                Assert.True(p.ExitCode = 0, file & " " & args & ": " & err)
            End Using
        End Sub

        ' Loads the stand-in database anew, with the sql given run after it (as root over the socket).
        Sub LoadDb(Optional sql As String = "")
            Shell("bash", """" & Path.Combine(RepoDir(), "stubs", "db", "load.sh") & """ " & DbName)
            If sql <> "" Then Shell("mariadb", DbName & " -e """ & sql & """")
        End Sub

        ' One saved profile in constrings.dat, as the connection dialog saves it, and the first-start
        ' prompts answered, as the program remembers them.
        Sub SaveProfile(name As String, conString As String)
            ConStrings = New Collection
            ConStrings.Add(New AdoConnection With {.Name = name, .Type = "Microsoft SQL Server", .Server = "127.0.0.1", .User = "axar", .Password = "axar-stand-in", .Dbase = DbName, .Scheme = "", .ConString = conString}, name)
            SaveConStrings()
            SetPrompted("Startup-PermTable", True)
            SetPrompted("Startup-InitialPerms", True)
            myPerms = 0  ' as a new process has it (logout restarts the program)
            ' The program's start runs under the signed-in account (My.User), as the login reads it.
            Threading.Thread.CurrentPrincipal = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())
        End Sub

        ' Answers each message box with the button of the given text; the list collects their messages.
        Private Driver As Timer

        Function AnswerMessageBoxes(button As String) As List(Of String)
            Dim seen As New List(Of String)
            Dim t As New Timer With {.Interval = 10}
            Driver = t
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If f.GetType.Name.Contains("MessageBox") AndAlso f.Visible Then
                                           seen.Add(String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f)))))
                                           Dim b = f.Controls.OfType(Of Button).FirstOrDefault(Function(c) c.Text.Replace("&", "") = button)
                                           If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            Return seen
        End Function

        ' Opens a dialog the way the program does (open blocks in ShowDialog) and runs the script on
        ' it from a timer once it shows and its Load is done (not from a message box that Load
        ' shows); the dialog is closed afterwards, a failed assert rethrown.
        Sub RunDialog(Of T As Form)(open As Action, script As Action(Of T))
            Dim failure As Exception = Nothing
            Dim tm As New Timer With {.Interval = 20}
            AddHandler tm.Tick, Sub()
                                    Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                    If f Is Nothing OrElse New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnLoad") Then Return
                                    tm.Stop()
                                    Try
                                        script(f)
                                    Catch ex As Exception
                                        failure = ex
                                    End Try
                                    If f.Visible Then f.Close()
                                End Sub
            tm.Start()
            open()
            tm.Dispose()
            If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        End Sub

        Sub CloseAllForms()
            If Driver IsNot Nothing Then Driver.Dispose()
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                f.Dispose()
            Next
        End Sub
    End Module
End Namespace
