Imports System.IO
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports ApplicationXtender_Audit_Reporting.modMain
Imports Tests.StartTests

Namespace AdminTests
    ' The stand-in database of these tests (stubs/db/load.sh into MariaDB, which .ci/run starts),
    ' the login through the program's own start (StartFixture's helpers) and a driver for the
    ' dialogs the program opens with ShowDialog.
    Friend Module AdminFixture
        Public Const AdminDb As String = "axdocs_t006"
        Public ReadOnly Property AdminConString As String = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=" & AdminDb & ";User ID=axar;Password=axar-stand-in"

        Sub LoadAdminDb(Optional sql As String = "")
            Shell("bash", """" & Path.Combine(RepoDir(), "stubs", "db", "load.sh") & """ " & AdminDb)
            If sql <> "" Then Shell("mariadb", AdminDb & " -e """ & sql & """")
        End Sub

        ' Rows of a query read back as root, columns joined by " " and rows by "|".
        Function Query(sql As String) As String
            Using p = Process.Start(New ProcessStartInfo("mariadb", "-N -B " & AdminDb & " -e """ & sql & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim out As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return out.Trim().Replace(vbTab, " ").Replace(vbLf, "|")
            End Using
        End Function

        ' Logs in through frmLogin with the one saved profile and returns the main window.
        Function Login() As MDIParent1
            SaveProfile("T006", AdminConString)
            Dim frm As New frmLogin
            frm.Show()
            frm.txtProfile.Text = "T006"
            frm.OK.PerformClick()
            Return Application.OpenForms.OfType(Of MDIParent1).Single(Function(m) Not m.IsDisposed)
        End Function

        ' The program starts anew for each login (logout restarts it): the session's module state
        ' is cleared after each test, as a new process would have it.
        Sub EndSession()
            CloseAllForms()
            myPerms = 0
            _AppsWithExtendedDeleteAuditing = Nothing : _AppsWithExtendedIndexAuditing = Nothing
            _AppsWithRetention = Nothing : _AppsWithWorkflow = Nothing
        End Sub

        Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
            Return target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
        End Function
    End Module
End Namespace
