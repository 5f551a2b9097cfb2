Imports System.IO
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports ApplicationXtender_Audit_Reporting.modMain
Imports Tests.StartTests

Namespace DocToolsTests
    ' The stand-in database of these tests (stubs/db/load.sh into MariaDB, which .ci/run starts)
    ' with the program's tables the document tools read, a copy of the page files (deleting tests
    ' never touch stubs/db/pages), the login through the program's start and a dialog driver.
    Friend Module DocToolsFixture
        Public Const DocDb As String = "axdocs_t007"
        Public ReadOnly Property DocConString As String = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=" & DocDb & ";User ID=axar;Password=axar-stand-in"
        Public ReadOnly Pages As String = Path.Combine(Path.GetTempPath(), "axdocs_t007_pages")

        ' Runs SQL as root (through stdin, so no shell quoting); returns the rows, columns joined by
        ' " " and rows by "|".
        Function Query(sql As String) As String
            Using p = Process.Start(New ProcessStartInfo("mariadb", "-N -B " & DocDb) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True})
                p.StandardInput.Write(sql)
                p.StandardInput.Close()
                Dim out As String = p.StandardOutput.ReadToEnd()
                Dim err As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                Assert.True(p.ExitCode = 0, err)
                Return out.Trim().Replace(vbTab, " ").Replace(vbLf, "|")
            End Using
        End Function

        ' Loads the database anew with the permission and application flag tables (all rights for
        ' the user's group; CLAIMS with delete and index auditing, INVOICES with retention) and
        ' points ae_paths at a fresh copy of the page files (the tests delete some).
        Sub LoadDocDb(Optional sql As String = "")
            StartFixture.Shell("bash", """" & Path.Combine(RepoDir(), "stubs", "db", "load.sh") & """ " & DocDb)
            If Directory.Exists(Pages) Then Directory.Delete(Pages, True)
            StartFixture.Shell("cp", "-r """ & Path.Combine(RepoDir(), "stubs", "db", "pages") & """ """ & Pages & """")
            Dim group As String
            Using p = Process.Start(New ProcessStartInfo("id", "-gn") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                group = p.StandardOutput.ReadToEnd().Trim()
            End Using
            Query("UPDATE ae_paths SET path='" & Pages & "' WHERE pathid=1;" &
                  "CREATE TABLE IM_Perms (ID int AUTO_INCREMENT PRIMARY KEY, MemberName varchar(255) NOT NULL, PermFlags numeric(18,0) NOT NULL);" &
                  "INSERT INTO IM_Perms(MemberName,PermFlags) VALUES ('\\" & group & "\\*', 4095);" &
                  "CREATE TABLE IM_AppFlags (ID int AUTO_INCREMENT PRIMARY KEY, AppID numeric(18,0) NOT NULL, DeleteExtended bit NOT NULL, IndexingExtended bit NOT NULL, RetentionEnabled bit NOT NULL, FileChecksumEnabled bit NOT NULL, WorkflowEnabled bit NOT NULL);" &
                  "INSERT INTO IM_AppFlags (AppID,DeleteExtended,IndexingExtended,RetentionEnabled,FileChecksumEnabled,WorkflowEnabled) VALUES (1,1,1,0,0,0),(2,0,0,1,0,0);" & sql)
        End Sub

        ' Logs in through frmLogin with the one saved profile and returns the main window.
        Function Login() As MDIParent1
            SaveProfile("T007", DocConString)
            PathsById.Clear() ' filled anew by this start, as in a fresh run of the program
            Dim frm As New frmLogin
            frm.Show()
            frm.txtProfile.Text = "T007"
            frm.OK.PerformClick()
            Return Application.OpenForms.OfType(Of MDIParent1).Single(Function(m) Not m.IsDisposed)
        End Function

        Function Rows(lv As ListView) As String
            Return String.Join("|", lv.Items.Cast(Of ListViewItem).Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
        End Function
    End Module
End Namespace
