Imports System.IO
Imports BelmeTec
Imports BelmeTec.ScriptEngine

Namespace BelmeTecTests
    ''' <summary>
    ''' Shared helpers for these tests, plus one sample source per script type in each language,
    ''' each with a class S that implements the type's interface.
    ''' </summary>
    Friend Module Scripts
        ' CodeDom's VB compiler runs vbnc from PATH: the repository's stubs/vbnc, found above the test assembly.
        Sub PutVbncOnPath()
            Dim d As String = AppDomain.CurrentDomain.BaseDirectory
            ' Like the database loader, this climbs parent directories from the assembly's base
            ' directory until the stub compiler is found.
            While Not File.Exists(Path.Combine(d, "stubs", "vbnc", "vbnc"))
                d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Dim dir As String = Path.Combine(d, "stubs", "vbnc")
            Dim p As String = Environment.GetEnvironmentVariable("PATH")
            ' Prepending puts the stub ahead of any other vbnc; the Contains check stops repeated
            ' calls from adding the same directory to PATH again.
            If Not p.Contains(dir) Then Environment.SetEnvironmentVariable("PATH", dir & Path.PathSeparator & p)
        End Sub

        ''' <summary>
        ''' Builds an engine for the language, sets ScriptType, compiles the code and returns the
        ''' engine only if the compile succeeded.
        ''' </summary>
        Function Engine(lang As ScriptLanguage, type As ScriptTypeEnum, code As String) As ScriptEngine
            PutVbncOnPath()
            Dim e As New ScriptEngine(lang)
            e.ScriptType = type
            ' A failed compile fails the calling test, with every compiler error joined by "; " as
            ' the message, so a broken sample shows why.
            Assert.True(e.CompileScript(type, code), String.Join("; ", e.CompilerResults.Errors.Cast(Of CodeDom.Compiler.CompilerError).Select(Function(x) x.ToString)))
            Return e
        End Function

        ''' <summary>
        ''' Each VB sample does something a test can observe. Release sets out to in plus "!".
        ''' DocProcess prefixes FormType with pre: or post: and returns SendToQC or ReadyForExport;
        ''' PreProcessDoc also replaces Files with an array one element longer, since VB's New
        ''' File(n) {} has n+1 slots. FileImport writes the batch class name into the file.
        ''' BasicFile stores its argument under "file". IndexFileLine splits on a comma, so
        ''' "a.tif,acme" gives a.tif, ACME and Invoice. The workflow sample sums A and B into Total
        ''' and returns Total &gt; 10.
        ''' </summary>
        Public ReadOnly VB As New Dictionary(Of ScriptTypeEnum, String) From {
            {ScriptTypeEnum.ReleaseScript, "Public Class S : Implements BelmeTec.ReleaseScript
    Public Sub ReleaseScript(ByVal Host As BelmeTec.IHost) Implements BelmeTec.ReleaseScript.ReleaseScript
        Host(""out"") = Host(""in"") & ""!""
    End Sub
End Class"},
            {ScriptTypeEnum.DocProcessScript, "Imports BelmeTec, MigrationMaster.Objects
Public Class S : Implements DocProcessScript
    Public Function PreProcessDoc(ByRef Files As File(), ByRef Indexes As FieldFormat(), ByRef FormType As String, ByRef HostProcess As SimplyScanningHost) As DocProcessScript.ProcessDocReturnValue Implements DocProcessScript.PreProcessDoc
        FormType = ""pre:"" & FormType : Files = New File(Files.Length) {} : Return DocProcessScript.ProcessDocReturnValue.SendToQC
    End Function
    Public Function PostProcessDoc(ByRef Files As File(), ByRef Indexes As FieldFormat(), ByRef FormType As String, ByRef HostProcess As SimplyScanningHost) As DocProcessScript.ProcessDocReturnValue Implements DocProcessScript.PostProcessDoc
        FormType = ""post:"" & FormType : Return DocProcessScript.ProcessDocReturnValue.ReadyForExport
    End Function
    Public ReadOnly Property LastError As System.Exception Implements DocProcessScript.LastError
End Class"},
            {ScriptTypeEnum.FileImportScript, "Imports BelmeTec
Public Class S : Implements ImportScript
    Public Function ProcessFile(ByVal Filename As String, ByVal BatchClassName As String, ByRef HostProcess As SimplyScanningHost) As ImportScript.ImportScriptReturnValue Implements ImportScript.ProcessFile
        System.IO.File.WriteAllText(Filename, BatchClassName) : Return ImportScript.ImportScriptReturnValue.NoError
    End Function
    Public ReadOnly Property LastError As System.Exception Implements ImportScript.LastError
End Class"},
            {ScriptTypeEnum.BasicFileScript, "Public Class S : Implements BelmeTec.BasicFileScript
    Public Sub ProcessFile(ByVal FileScript As String, ByRef Host As BelmeTec.IHost) Implements BelmeTec.BasicFileScript.ProcessFile
        Host(""file"") = FileScript
    End Sub
End Class"},
            {ScriptTypeEnum.IndexFileLine, "Public Class S : Implements BelmeTec.IndexScript
    Public Sub IndexFileLine(ByVal LineData As String, ByRef Filename As String, ByRef NewIndexLine As String, ByRef FormType As String, ByRef Host As BelmeTec.IHost) Implements BelmeTec.IndexScript.IndexFileLine
        Dim p() As String = LineData.Split("","") : Filename = p(0) : NewIndexLine = p(1).ToUpper : FormType = ""Invoice""
    End Sub
End Class"},
            {ScriptTypeEnum.BasicWorkflowScript, "Imports System.Collections.Generic
Public Class S : Implements BelmeTec.BasicWorkflowScript
    Public Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean Implements BelmeTec.BasicWorkflowScript.RunScript
        Fields(""Total"") = CStr(CInt(Fields(""A"")) + CInt(Fields(""B""))) : Return CInt(Fields(""Total"")) > 10
    End Function
End Class"}}

        ''' <summary>
        ''' The C# samples behave the same as the VB ones, except that C# PreProcessDoc leaves Files
        ''' alone; LastError needs an explicit getter that returns null.
        ''' </summary>
        Public ReadOnly CS As New Dictionary(Of ScriptTypeEnum, String) From {
            {ScriptTypeEnum.ReleaseScript, "public class S : BelmeTec.ReleaseScript { public void ReleaseScript(BelmeTec.IHost host) { host[""out""] = host[""in""] + ""!""; } }"},
            {ScriptTypeEnum.DocProcessScript, "using BelmeTec; using MigrationMaster.Objects;
public class S : DocProcessScript {
  public DocProcessScript.ProcessDocReturnValue PreProcessDoc(ref File[] files, ref FieldFormat[] indexes, ref string formType, ref SimplyScanningHost host) { formType = ""pre:"" + formType; return DocProcessScript.ProcessDocReturnValue.SendToQC; }
  public DocProcessScript.ProcessDocReturnValue PostProcessDoc(ref File[] files, ref FieldFormat[] indexes, ref string formType, ref SimplyScanningHost host) { formType = ""post:"" + formType; return DocProcessScript.ProcessDocReturnValue.ReadyForExport; }
  public System.Exception LastError { get { return null; } } }"},
            {ScriptTypeEnum.FileImportScript, "using BelmeTec;
public class S : ImportScript {
  public ImportScript.ImportScriptReturnValue ProcessFile(string filename, string batchClass, ref SimplyScanningHost host) { System.IO.File.WriteAllText(filename, batchClass); return ImportScript.ImportScriptReturnValue.NoError; }
  public System.Exception LastError { get { return null; } } }"},
            {ScriptTypeEnum.BasicFileScript, "public class S : BelmeTec.BasicFileScript { public void ProcessFile(string fileScript, ref BelmeTec.IHost host) { host[""file""] = fileScript; } }"},
            {ScriptTypeEnum.IndexFileLine, "public class S : BelmeTec.IndexScript { public void IndexFileLine(string line, ref string filename, ref string newLine, ref string formType, ref BelmeTec.IHost host) { var p = line.Split(','); filename = p[0]; newLine = p[1].ToUpper(); formType = ""Invoice""; } }"},
            {ScriptTypeEnum.BasicWorkflowScript, "using System.Collections.Generic;
public class S : BelmeTec.BasicWorkflowScript { public bool RunScript(ref Dictionary<string, string> fields) { fields[""Total""] = (int.Parse(fields[""A""]) + int.Parse(fields[""B""])).ToString(); return int.Parse(fields[""Total""]) > 10; } }"}}
    End Module

    Public Class ScriptEngineTests
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
            UiDriver.StopClosingMessageBoxes()
        End Sub
        ' Job: a VB and a C# script of each type compile; the compiled object is the script type's interface.
        <Fact>
        Public Sub CompilesEachScriptTypeInVbAndCSharp()
            ' Each script type is mapped to the interface its compiled object must implement, and
            ' both languages are checked against that same map.
            Dim interfaces As New Dictionary(Of ScriptTypeEnum, Type) From {
                {ScriptTypeEnum.ReleaseScript, GetType(ReleaseScript)}, {ScriptTypeEnum.DocProcessScript, GetType(DocProcessScript)},
                {ScriptTypeEnum.FileImportScript, GetType(ImportScript)}, {ScriptTypeEnum.BasicFileScript, GetType(BasicFileScript)},
                {ScriptTypeEnum.IndexFileLine, GetType(IndexScript)}, {ScriptTypeEnum.BasicWorkflowScript, GetType(BasicWorkflowScript)}}
            For Each t In interfaces.Keys
                Assert.IsAssignableFrom(interfaces(t), Engine(ScriptLanguage.VB, t, VB(t)).CompiledScript)
                Assert.IsAssignableFrom(interfaces(t), Engine(ScriptLanguage.CSharp, t, CS(t)).CompiledScript)
            Next
        End Sub

        ' Errors come back with their lines; a script without the type's interface does not count as compiled.
        <Fact>
        Public Sub CompileErrorsComeBackWithTheirLinesAndAWrongInterfaceFails()
            PutVbncOnPath()
            Dim vbe As New ScriptEngine(ScriptLanguage.VB)
            Assert.False(vbe.CompileScript(ScriptTypeEnum.ReleaseScript, "Public Class S" & vbLf & "  Sub X()" & vbLf & "    Dim a As Integer = ""x"" +" & vbLf & "  End Sub" & vbLf & "End Class"))
            Dim err = vbe.CompilerResults.Errors.Cast(Of CodeDom.Compiler.CompilerError).First(Function(x) Not x.IsWarning)
            Assert.Equal(3, err.Line)
            Dim cse As New ScriptEngine(ScriptLanguage.CSharp)
            Assert.False(cse.CompileScript(ScriptTypeEnum.ReleaseScript, "public class S {" & vbLf & "  void X() {" & vbLf & "    int a = ; } }"))
            Assert.Equal(3, cse.CompilerResults.Errors(0).Line)
            ' After a failed compile CompiledScript stays Nothing, not an object left from an
            ' earlier compile.
            Assert.Null(cse.CompiledScript)
            ' The release sample is valid C# but does not implement IndexScript, so CompileScript
            ' returns False.
            Assert.False(cse.CompileScript(ScriptTypeEnum.IndexFileLine, CS(ScriptTypeEnum.ReleaseScript)))
            Assert.Null(cse.CompiledScript)
        End Sub

        ' The workflow forms' starter script implements ImageMentor.BasicWorkflowScript: the same interface.
        <Fact>
        Public Sub StarterWorkflowScriptCompiles()
            Dim sb As New System.Text.StringBuilder
            ' The lines rebuild the workflow starter script with its blank and tab-only lines. It
            ' compiles and is assignable to BasicWorkflowScript, which shows its Implements name
            ' reaches the same interface.
            For Each l In {"Imports System", "Imports System.Collections", "Imports System.Collections.Generic", "", "Public Class BasicWorkflowScript",
                    "    Implements ImageMentor.BasicWorkflowScript", "",
                    "    Public Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean Implements ImageMentor.BasicWorkflowScript.RunScript",
                    vbTab & vbTab, vbTab & vbTab & "' TODO: Add your code here", vbTab & vbTab, "    End Function", "End Class"}
                sb.AppendLine(l)
            Next
            Dim e = Engine(ScriptLanguage.VB, ScriptTypeEnum.BasicWorkflowScript, sb.ToString)
            Assert.IsAssignableFrom(Of BasicWorkflowScript)(e.CompiledScript)
        End Sub

        ' Job: each script type runs through RunScript with its arguments, in both languages.
        <Fact>
        Public Sub RunsEachScriptType()
            For Each lang In {ScriptLanguage.VB, ScriptLanguage.CSharp}
                ' Each step below compiles a fresh engine from the sample of the current language.
                Dim src = If(lang = ScriptLanguage.VB, VB, CS)
                Dim e = Engine(lang, ScriptTypeEnum.ReleaseScript, src(ScriptTypeEnum.ReleaseScript))
                ' RunScript with no method name runs the release entry point on Variables, so
                ' in=hello becomes out=hello!.
                e.Variables = New Specialized.NameValueCollection From {{"in", "hello"}}
                e.RunScript()
                Assert.Equal("hello!", e.Variables("out"))

                e = Engine(lang, ScriptTypeEnum.DocProcessScript, src(ScriptTypeEnum.DocProcessScript))
                ' Arguments is a VB Collection keyed by parameter name, and Add takes the item
                ' first and then the key.
                e.Arguments = New Collection
                e.Arguments.Add(New MigrationMaster.Objects.File() {}, "Files")
                e.Arguments.Add(New MigrationMaster.Objects.FieldFormat() {}, "Indexes")
                e.Arguments.Add("Letter", "FormType")
                ' The method name picks the entry point. FormType is written back into Arguments
                ' after each call, so Pre gives pre:Letter and Post then gives post:pre:Letter.
                e.RunScript("PreProcessDoc")
                Assert.Equal(DocProcessScript.ProcessDocReturnValue.SendToQC, CType(e.LastReturnValue, DocProcessScript.ProcessDocReturnValue))
                e.RunScript("PostProcessDoc")
                Assert.Equal("post:pre:Letter", e.Arguments("FormType"))
                Assert.Equal(DocProcessScript.ProcessDocReturnValue.ReadyForExport, CType(e.LastReturnValue, DocProcessScript.ProcessDocReturnValue))

                Dim f As String = Path.GetTempFileName()
                e = Engine(lang, ScriptTypeEnum.FileImportScript, src(ScriptTypeEnum.FileImportScript))
                ' A collection initializer calls Add(item, key) for each pair.
                e.Arguments = New Collection From {{f, "Filename"}, {"Invoices", "BatchClassName"}}
                e.RunScript()
                Assert.Equal("Invoices", File.ReadAllText(f))
                File.Delete(f)

                e = Engine(lang, ScriptTypeEnum.BasicFileScript, src(ScriptTypeEnum.BasicFileScript))
                ' For a BasicFile script, Filename is passed as the script's argument, and the
                ' script echoes it under "file".
                e.Filename = "/data/job.txt"
                e.Variables = New Specialized.NameValueCollection
                e.RunScript()
                Assert.Equal("/data/job.txt", e.Variables("file"))

                ' Only LineData given: the outputs come back under their keys.
                e = Engine(lang, ScriptTypeEnum.IndexFileLine, src(ScriptTypeEnum.IndexFileLine))
                ' The output keys are Filename, NewLineData and FormType; NewLineData is not the
                ' script's parameter name NewIndexLine, so the engine names these keys itself.
                e.Arguments = New Collection From {{"a.tif,acme", "LineData"}}
                e.RunScript()
                Assert.Equal({"a.tif", "ACME", "Invoice"}, {e.Arguments("Filename"), e.Arguments("NewLineData"), e.Arguments("FormType")})

                e = Engine(lang, ScriptTypeEnum.BasicWorkflowScript, src(ScriptTypeEnum.BasicWorkflowScript))
                ' With A=4 and B=9, Total is 13, and 13 > 10 makes LastReturnValue True; the
                ' dictionary read back from Arguments holds the new Total.
                e.Arguments = New Collection From {{New Dictionary(Of String, String) From {{"A", "4"}, {"B", "9"}}, "Fields"}}
                e.RunScript()
                Assert.True(CBool(e.LastReturnValue))
                Assert.Equal("13", CType(e.Arguments("Fields"), Dictionary(Of String, String))("Total"))
            Next
        End Sub

        ' A DocProcess run without its three arguments, or a workflow run without Fields, reports error -101 instead of running.
        <Fact>
        Public Sub RunsWithoutTheirArgumentsReportError101()
            Dim e = Engine(ScriptLanguage.CSharp, ScriptTypeEnum.DocProcessScript, CS(ScriptTypeEnum.DocProcessScript))
            ' Only FormType is given, without Files and Indexes.
            e.Arguments = New Collection From {{"Letter", "FormType"}}
            e.RunScript("PreProcessDoc")
            ' The failure is reported through CompilerResults, with ErrorNumber as the string
            ' -101, and LastReturnValue stays Nothing.
            Assert.Equal("-101", e.CompilerResults.Errors(0).ErrorNumber)
            Assert.Null(e.LastReturnValue)
            e = Engine(ScriptLanguage.CSharp, ScriptTypeEnum.BasicWorkflowScript, CS(ScriptTypeEnum.BasicWorkflowScript))
            ' No Arguments were set at all for this workflow run.
            e.RunScript()
            Assert.Equal("-101", e.CompilerResults.Errors(0).ErrorNumber)
        End Sub

        ' Job: the host services a script calls reach the owner (events, variables, message box).
        <Fact>
        Public Sub HostServicesReachTheOwner()
            ' The script writes n twice and then reads it, logs, shows a box and cancels, so each
            ' host service is used once.
            Dim e = Engine(ScriptLanguage.VB, ScriptTypeEnum.ReleaseScript, "Public Class S : Implements BelmeTec.ReleaseScript
    Public Sub ReleaseScript(ByVal Host As BelmeTec.IHost) Implements BelmeTec.ReleaseScript.ReleaseScript
        Host(""n"") = ""1"" : Host(""n"") = ""2""
        Host.UpdateLog(""working "" & Host(""n""), False)
        Host.ShowMessage(""hi"")
        Host.CancelExport(""stop"", True)
    End Sub
End Class")
            Dim log As New List(Of String)
            ' Each log entry is recorded as message|isError, and each cancel as "cancel"
            ' reason|notify, in the order they are raised.
            AddHandler e.UpdateTheLog, Sub(m, isErr) log.Add(m & "|" & isErr)
            AddHandler e.CancelTheExport, Sub(r, notify) log.Add("cancel " & r & "|" & notify)
            e.Variables = New Specialized.NameValueCollection
            ' The returned collection fills as boxes are closed; ShowMessage should produce
            ' exactly one box.
            Dim shown = UiDriver.CloseMessageBoxes()
            e.RunScript()
            ' The second write to n replaced the first, so the log line shows 2, and the log entry
            ' comes before the cancel.
            Assert.Equal({"working 2|False", "cancel stop|True"}, log.ToArray())
            Assert.Equal("2", e.Variables("n"))
            Assert.Equal(1, shown.Count)

            ' A script error cancels the export, or only logs it when CancelOnError is off.
            log.Clear()
            ' The script always throws, so both runs below fail inside the script.
            e = Engine(ScriptLanguage.CSharp, ScriptTypeEnum.ReleaseScript, "public class S : BelmeTec.ReleaseScript { public void ReleaseScript(BelmeTec.IHost h) { throw new System.Exception(""bad""); } }")
            AddHandler e.UpdateTheLog, Sub(m, isErr) log.Add(m & "|" & isErr)
            AddHandler e.CancelTheExport, Sub(r, notify) log.Add("cancel " & r & "|" & notify)
            e.RunScript()
            e.CancelOnError = False
            e.RunScript()
            ' Each run adds exactly one entry: the first, with CancelOnError at its default,
            ' raises a cancel with notify True; the second only logs an error line.
            Assert.Equal(2, log.Count)
            Assert.StartsWith("cancel Error '", log(0))
            Assert.EndsWith("Release script.|True", log(1))
        End Sub

        ' Job: SaveScript writes the source and names the file; LoadScript reads it back, a missing file leaves it empty.
        <Fact>
        Public Sub SavesAndLoadsAScriptFile()
            Dim f As String = Path.Combine(Path.GetTempPath(), "script007.vb")
            Dim e As New ScriptEngine(ScriptLanguage.VB)
            e.ScriptCode = "Public Class S" & vbCrLf & "End Class"
            ' Saving twice to the same path must not fail, and each save sets Filename to that
            ' path.
            e.SaveScript(f)
            e.SaveScript(f)
            Assert.Equal(f, e.Filename)
            Dim l As New ScriptEngine(ScriptLanguage.VB)
            l.LoadScript(f)
            Assert.Equal(e.ScriptCode, l.ScriptCode)
            ' Loading a missing file empties ScriptCode but keeps the Filename from the last
            ' successful load.
            l.LoadScript(f & ".missing")
            Assert.Equal("", l.ScriptCode)
            Assert.Equal(f, l.Filename)
            File.Delete(f)
        End Sub
    End Class
End Namespace
