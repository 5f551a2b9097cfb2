Imports System.IO
Imports System.Windows.Forms
Imports BelmeTec
Imports BelmeTec.ScriptEngine

Namespace BelmeTecTests
    ''' <summary>
    ''' Each test drives the editor form from a callback that UiDriver runs once the form is shown,
    ''' and keeps the results in locals so they can be asserted after ShowEditor returns.
    ''' </summary>
    Public Class ScriptEditorTests
        Implements IDisposable
        ''' <summary>
        ''' xUnit disposes the class after each test, so message-box closing started by one test is
        ''' stopped before the next test runs.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            UiDriver.StopClosingMessageBoxes()
        End Sub
        ''' <summary>
        ''' Depth-first and in Controls order, this collects every TextBox under c; a TextBox's own
        ''' children are not searched. It reaches the editor control's inner text box so that typing
        ''' can be simulated.
        ''' </summary>
        Private Shared Function Boxes(c As Control) As List(Of TextBox)
            Dim l As New List(Of TextBox)
            For Each child As Control In c.Controls
                If TypeOf child Is TextBox Then l.Add(CType(child, TextBox)) Else l.AddRange(Boxes(child))
            Next
            Return l
        End Function

        ' Job: the editor shows the caller's script with the template menu, compiles and test-runs it,
        ' Save As writes a copy of the edited code, and Save hands it back.
        <Fact>
        Public Sub EditorShowsCompilesRunsAndHandsTheScriptBack()
            ' The editor's Compile and Test Run build VB through CodeDom, which needs the compiler
            ' on PATH.
            PutVbncOnPath()
            Dim templates As String = Path.GetTempFileName(), copy As String = Path.Combine(Path.GetTempPath(), "copy007.vb")
            ' Each template line is name|code. The expected menu is a fixed "&Save As a Template"
            ' entry, then a separator, then one item per line in file order; "Empty|" still gives
            ' an item.
            File.WriteAllLines(templates, {"Release|Public Class R", "Empty|"})
            ' The copy is removed first, so the later ReadAllText can only pass if Save As wrote
            ' it during this run.
            File.Delete(copy)
            ' With in=x, the release sample sets out to x!, which is the value the ran string
            ' checks.
            Dim e As New ScriptEngine(ScriptLanguage.VB) With {.ScriptType = ScriptTypeEnum.ReleaseScript, .ScriptCode = VB(ScriptTypeEnum.ReleaseScript),
                .Variables = New Specialized.NameValueCollection From {{"in", "x"}}}
            Dim shown, menu, compiled, ran As String
            UiDriver.OnShown(Of ScriptEditorObject)(
                Sub(ed)
                    Dim box = Boxes(ed.TextEditorControl1)
                    shown = ed.TextEditorControl1.Text
                    menu = String.Join(",", ed.mnuTemplatesPopup.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                    ed.CompileToolStripMenuItem.PerformClick()
                    ' The status text and the error count are joined, so a clean compile reads
                    ' "Script compiled without error." followed by 0.
                    compiled = ed.StatusLabel1.Text & ed.lstErrors.Items.Count
                    ed.TestRunToolStripMenuItem.PerformClick()
                    ' Test Run uses the engine's own Variables, so its out value x! can be read
                    ' straight after the click.
                    ran = ed.StatusLabel1.Text & e.Variables("out")
                    ' An apostrophe starts a VB comment, so the edited code still compiles, and
                    ' the expected saved text is the shown text plus that one character.
                    box(0).AppendText("'")
                    ' The file name is queued before the click that opens the save dialog, so the
                    ' dialog can take it.
                    UiDriver.SaveFileAs(copy)
                    ed.SaveAsToolStripMenuItem.PerformClick()
                    ed.SaveToolStripMenuItem.PerformClick()
                    ed.ExitToolStripMenuItem.PerformClick()
                End Sub)
            ' Closing of message boxes starts before ShowEditor, so boxes raised inside the
            ' callback do not block it.
            UiDriver.CloseMessageBoxes()
            e.ShowEditor(templates)
            Assert.Equal(VB(ScriptTypeEnum.ReleaseScript), shown)
            Assert.Equal("&Save As a Template,-,Release,Empty", menu)
            Assert.Equal("Script compiled without error.0", compiled)
            Assert.Equal("Script executed without error.x!", ran)
            Assert.Equal(shown & "'", File.ReadAllText(copy))
            ' Save was clicked before Exit, so WantsSave is set and ScriptCode holds the edited
            ' text.
            Assert.True(e.WantsSave)
            Assert.Equal(shown & "'", e.ScriptCode)
            File.Delete(templates) : File.Delete(copy)
        End Sub

        ' Test Run of an index script asks for the test line and shows what the script returned.
        <Fact>
        Public Sub EditorTestRunOfAnIndexScriptAsksForTheLine()
            ' The Replace adds a statement after the FormType assignment, so the script copies the
            ' line it was fed into the host variable "line".
            Dim e = Engine(ScriptLanguage.VB, ScriptTypeEnum.IndexFileLine, VB(ScriptTypeEnum.IndexFileLine).Replace("FormType = ""Invoice""", "FormType = ""Invoice"" : Host(""line"") = LineData"))
            e.Variables = New Specialized.NameValueCollection
            Dim status As String = Nothing
            UiDriver.OnShown(Of ScriptEditorObject)(
                Sub(ed)
                    ' The answer is queued before the click, so the prompt for the test line
                    ' receives "a.tif,acme".
                    UiDriver.Answer("a.tif,acme")
                    ed.TestRunToolStripMenuItem.PerformClick()
                    status = ed.StatusLabel1.Text
                    ed.ExitToolStripMenuItem.PerformClick()
                End Sub)
            ' This collects the message boxes closed during the run; exactly one is expected.
            Dim shown = UiDriver.CloseMessageBoxes()
            e.ShowEditor()
            Assert.Equal("Script executed without error.", status)
            Assert.Equal("a.tif,acme", e.Variables("line"))
            Assert.Equal(1, shown.Count)
        End Sub

        ' Test Run of a workflow script runs its body, on an empty field set.
        <Fact>
        Public Sub EditorTestRunOfAWorkflowScriptRunsIt()
            ' The script writes the size of its field set into this temporary file, which proves
            ' its body ran and shows it got an empty dictionary.
            Dim mark As String = Path.GetTempFileName(), status As String = Nothing
            ' The path is placed inside a VB string literal in the script, and the quotes around
            ' it are doubled to make that literal.
            Dim e = Engine(ScriptLanguage.VB, ScriptTypeEnum.BasicWorkflowScript, "Imports System.Collections.Generic
Public Class S : Implements BelmeTec.BasicWorkflowScript
    Public Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean Implements BelmeTec.BasicWorkflowScript.RunScript
        System.IO.File.WriteAllText(""" & mark & """, ""fields: "" & Fields.Count) : Return True
    End Function
End Class")
            UiDriver.OnShown(Of ScriptEditorObject)(
                Sub(ed)
                    ed.TestRunToolStripMenuItem.PerformClick()
                    status = ed.StatusLabel1.Text
                    ed.ExitToolStripMenuItem.PerformClick()
                End Sub)
            e.ShowEditor()
            Assert.Equal("Script executed without error.", status)
            Assert.Equal("fields: 0", File.ReadAllText(mark))
            File.Delete(mark)
        End Sub

        ' A Test Run whose compile throws, here in the script's constructor, says so and gives the editor back.
        <Fact>
        Public Sub EditorTestRunReportsACompileThatThrows()
            PutVbncOnPath()
            ' The class compiles cleanly; the exception comes only when its constructor runs.
            Dim e As New ScriptEngine(ScriptLanguage.VB) With {.ScriptType = ScriptTypeEnum.ReleaseScript, .ScriptCode = "Public Class S : Implements BelmeTec.ReleaseScript
    Public Sub New()
        Throw New System.InvalidOperationException(""not ready"")
    End Sub
    Public Sub ReleaseScript(ByVal Host As BelmeTec.IHost) Implements BelmeTec.ReleaseScript.ReleaseScript
    End Sub
End Class"}
            Dim status As String = Nothing, ready As Boolean = False
            UiDriver.OnShown(Of ScriptEditorObject)(
                Sub(ed)
                    ' An exception escaping the click is turned into an "escaped:" status, so the
                    ' StartsWith check fails and the form is still closed below.
                    Try
                        ed.TestRunToolStripMenuItem.PerformClick()
                        status = ed.StatusLabel1.Text
                    Catch ex As Exception
                        status = "escaped: " & ex.Message
                    End Try
                    ' After the failure, the form must be enabled again and the cursor back to the
                    ' default.
                    ready = ed.Enabled AndAlso ed.Cursor Is Cursors.Default
                    ' Closing the form that contains the editor lets ShowEditor return.
                    ed.ParentForm.Close()
                End Sub)
            e.ShowEditor()
            Assert.StartsWith("Failed to compile script. Error: ", status)
            Assert.True(ready)
        End Sub

        ' A script with errors lists them with their lines in the editor and disables Test Run.
        <Fact>
        Public Sub EditorListsCompileErrorsWithTheirLines()
            PutVbncOnPath()
            Dim e As New ScriptEngine(ScriptLanguage.CSharp) With {.ScriptType = ScriptTypeEnum.ReleaseScript, .ScriptCode = "public class S {" & vbLf & " int x = ; }"}
            Dim line As String = Nothing, status As String = Nothing, canRun As Boolean = True
            UiDriver.OnShown(Of ScriptEditorObject)(
                Sub(ed)
                    ed.CompileToolStripMenuItem.PerformClick()
                    line = ed.lstErrors.Items(0).Text
                    status = ed.StatusLabel1.Text
                    canRun = ed.TestRunToolStripMenuItem.Enabled
                    ed.ExitToolStripMenuItem.PerformClick()
                End Sub)
            e.ShowEditor()
            Assert.Equal("2", line)
            Assert.Equal("Failed to compile script.", status)
            ' After a failed compile Test Run is disabled, and leaving by Exit without Save leaves
            ' WantsSave false.
            Assert.False(canRun)
            Assert.False(e.WantsSave)
        End Sub
    End Class
End Namespace
