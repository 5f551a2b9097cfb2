Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports Tests.StartTests

Namespace WorkflowsTests
    ' The program's start for the workflow windows: the stand-in database (stubs/db/load.sh into the
    ' MariaDB that .ci/run starts) with the program's workflow tables made by frmDBTriggers' own code,
    ' workflows on for CLAIMS, then log in and open Workflows from the welcome panel.
    Friend Module WorkflowsFixture
        Public Const Db As String = "axdocs_t008"
        Public ReadOnly Property ConString As String = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=" & Db & ";User ID=axar;Password=axar-stand-in"

        Function StartWorkflows(ParamArray sql() As String) As frmWorkflows
            UiErrors.Clear()
            Shell("bash", """" & Path.Combine(RepoDir(), "stubs", "db", "load.sh") & """ " & Db)
            DBScheme = ""
            ConnectionString = ConString
            Dim t As New frmDBTriggers With {.DBCon = _AdoCon}
            For Each m In {"CreateIMAppFlagsTable", "CreateIMWorkflowTables", "CreateScriptsTable"}
                GetType(frmDBTriggers).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, Nothing)
            Next
            t.Dispose()
            _AdoCon.Execute("insert into IM_AppFlags (AppID, DeleteExtended, IndexingExtended, RetentionEnabled, FileChecksumEnabled, WorkflowEnabled) values (1, 0, 0, 0, 0, 1)")
            For Each statement In sql
                _AdoCon.Execute(statement)
            Next
            SaveProfile("T008", ConString)
            Dim login As New frmLogin
            login.Show()
            login.txtProfile.Text = "T008"
            login.OK.PerformClick()
            WelcomeForm.cmdWorkflows.PerformClick()
            Return Application.OpenForms.OfType(Of frmWorkflows).Single
        End Function

        ' Errors met in the actions run on shown forms.
        Public ReadOnly UiErrors As New List(Of String)

        ' Runs action once on the first visible form of type T (a modal one included), then closes
        ' the form if the action left it open.
        Sub WhenShown(Of T As Form)(action As Action(Of T))
            Dim tm As New Timer With {.Interval = 100}
            AddHandler tm.Tick, Sub()
                                    Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                    If f Is Nothing Then Return
                                    tm.Stop()
                                    Try
                                        action(f)
                                    Catch ex As Exception
                                        UiErrors.Add(ex.ToString)
                                    End Try
                                    If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                End Sub
            tm.Start()
        End Sub

        ' The rows of a query, one "a|b|c" line per row.
        Function Rows(sql As String) As String()
            Dim l As New List(Of String)
            Dim rs As ADODB.Recordset = _AdoCon.Execute(sql)
            Do Until rs.EOF
                l.Add(String.Join("|", Enumerable.Range(0, rs.Fields.Count).Select(Function(i) rs.Fields(i).Value.ToString.TrimEnd)))
                rs.MoveNext()
            Loop
            Return l.ToArray
        End Function
    End Module
End Namespace
