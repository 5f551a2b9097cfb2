' Compiles VB or C# script source in memory with CodeDom, picks the class in the new assembly that
' implements the interface for the chosen script type, and calls its entry point by late binding.
' Source comes from ScriptCode, LoadScript or the modal editor. CompileScript must succeed before
' RunScript, which reads a script's inputs from the Arguments collection and writes its outputs
' back into it. The engine also serves as the scripts' IHost: their cancel and log calls become
' the CancelTheExport and UpdateTheLog events, and their named values are kept in Variables.
' Script failures during a run are caught and either logged or turned into an export cancel,
' depending on the script type and CancelOnError.
Imports System.Reflection
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports MigrationMaster.Objects
Imports MigrationMaster.Document
Imports ImageMentor.modCommon
Imports System.CodeDom.Compiler
Imports System.Windows.Forms

Public Class ScriptEngine
    Implements IHost
    Enum ScriptLanguage
        VB
        CSharp
    End Enum
    ''' <summary>
    ''' Each value selects both the interface CompileScript looks for and the branch RunScript uses
    ''' to call the script.
    ''' </summary>
    Enum ScriptTypeEnum
        ReleaseScript
        IndexFileLine
        BasicFileScript
        DocProcessScript
        FieldProcessScript
        FileImportScript
        BasicWorkflowScript
    End Enum
    Private _Language As ScriptLanguage
    Private _Source As String = ""
    Private Script As Object = Nothing
    Private myCompilerResults As CodeDom.Compiler.CompilerResults
    Private myCompilerParams As CodeDom.Compiler.CompilerParameters
    Private compiler As ICodeCompiler
    Private strFilename As String
    ''' <summary>
    ''' Holds the instance of the script's class. It is typed Object, so RunScript calls its entry
    ''' points by late binding, and member names match regardless of case, as with processfile.
    ''' </summary>
    Private _compiledScript As Object = Nothing
    Private _ScriptType As ScriptTypeEnum
    Private ReturnValue As Object
    Private _ScriptErrorMsg As String
    Private MyHost As Object
    ''' <summary>
    ''' Gates RunScript. It is set only when compilation succeeded and a class implementing the
    ''' required interface was found, and LoadScript resets it.
    ''' </summary>
    Private _IsCompiled As Boolean = False
    ''' <summary>
    ''' Only the ReleaseScript and IndexFileLine branches read this. When True, a script exception
    ''' raises CancelTheExport with NotifyUser set; otherwise the exception is only logged.
    ''' </summary>
    Private _CancelOnError As Boolean = True
    ''' <summary>
    ''' ShowEditor sets this when the user accepted the dialog but no file name is known, so the
    ''' caller must store ScriptCode itself.
    ''' </summary>
    Friend _WantsSaved As Boolean
    ''' <summary>
    ''' Keyed collection shared with the caller. RunScript reads a script's inputs from it and
    ''' writes the outputs back under the same keys.
    ''' </summary>
    Private _Arguments As Collection
    Private _Variables As System.Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Maps each template caption from the template list file to its text.
    ''' </summary>
    Private colTemplates As Collection
    Public ScriptName As String
    ''' <summary>
    ''' Raised for a script's IHost.CancelExport call, and by RunScript when a script fails while
    ''' CancelOnError is True.
    ''' </summary>
    Public Event CancelTheExport(ByVal Reason As String, ByVal NotifyUser As Boolean)
    Public Event UpdateTheLog(ByVal Message As String, ByVal IsError As Boolean)
    Public ReadOnly Property ScriptErrorMessage() As String
        Get
            ScriptErrorMessage = _ScriptErrorMsg
        End Get
    End Property
    Public ReadOnly Property WantsSave() As Boolean
        Get
            Return _WantsSaved
        End Get
    End Property
    ''' <summary>
    ''' Handed to DocProcess and FileImport scripts as their host argument, whereas the other script
    ''' types receive this engine.
    ''' </summary>
    Public Property HostObject() As Object
        Get
            HostObject = MyHost
        End Get
        Set(ByVal value As Object)
            MyHost = value
        End Set
    End Property

    Public Property CancelOnError() As Boolean
        Get
            CancelOnError = _CancelOnError
        End Get
        Set(ByVal value As Boolean)
            _CancelOnError = value
        End Set
    End Property
    Public ReadOnly Property LastReturnValue() As Object
        Get
            Return ReturnValue
        End Get
    End Property

    Private Sub CancelExport(ByVal strReason As String, ByVal bNotifyUser As Boolean) Implements IHost.CancelExport
        RaiseEvent CancelTheExport(strReason, bNotifyUser)
    End Sub

    Private Sub UpdateLog(ByVal strMessage As String, ByVal bIsError As Boolean) Implements IHost.UpdateLog
        RaiseEvent UpdateTheLog(strMessage, bIsError)
    End Sub

    ''' <summary>
    ''' Backs IHost.CollectionVariable over Variables. Reading a name that is absent gives Nothing,
    ''' as NameValueCollection returns for a missing key.
    ''' </summary>
    Private Property Item(ByVal strName As String) As String Implements IHost.CollectionVariable
        Get
            Return _Variables(strName)
        End Get
        Set(ByVal value As String)
            Try
                ' NameValueCollection.Add appends to an existing key instead of replacing it. With
                ' "Mode"="1" stored, adding "2" would read back "1,2"; removing the key first
                ' leaves "2".
                If _Variables(strName) IsNot Nothing Then
                    _Variables.Remove(strName)
                End If
                _Variables.Add(strName, value)
            Catch ex As Exception
                Try
                    _Variables.Add(strName, value)
                Catch eex As Exception
                    UpdateLog("Failed to save collection variable [" & strName.ToString & "]", True)
                End Try
            End Try
        End Set
    End Property

    Public Property Variables() As System.Collections.Specialized.NameValueCollection
        Get
            Variables = _Variables
        End Get
        Set(ByVal Vars As System.Collections.Specialized.NameValueCollection)
            _Variables = Vars
        End Set
    End Property
    Public Property Arguments() As Collection
        Get
            Arguments = _Arguments
        End Get
        Set(ByVal args As Collection)
            _Arguments = args
        End Set
    End Property
    ''' <summary>
    ''' Setting this drops the compiled instance. CompileScript sets the backing field directly from
    ''' its own argument on success.
    ''' </summary>
    Public Property ScriptType() As ScriptTypeEnum
        Get
            ScriptType = _ScriptType
        End Get
        Set(ByVal value As ScriptTypeEnum)
            _ScriptType = value
            _compiledScript = Nothing
        End Set
    End Property
    Public Property ScriptCode() As String
        Get
            ScriptCode = _Source
        End Get
        Set(ByVal Source As String)
            _Source = Source
        End Set
    End Property
    Public Property Filename() As String
        Get
            Filename = strFilename
        End Get
        Set(ByVal Value As String)
            strFilename = Value
        End Set
    End Property
    Public ReadOnly Property CompiledScript() As Object
        Get
            CompiledScript = _compiledScript
        End Get
    End Property
    Public ReadOnly Property CompilerResults() As CodeDom.Compiler.CompilerResults
        Get
            CompilerResults = myCompilerResults
        End Get
    End Property
    Private Sub HandleTemplateClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Opens a modal editor showing ScriptCode; ScriptCode is updated by the editor's Save or when the
    ''' dialog returns OK.
    ''' </summary>
    Public Sub ShowEditor(Optional ByVal strTemplateListFile As String = "")
        Dim frm As New Form
        Dim ed As New ScriptEditorObject
        Dim intTemplates As Integer
        Dim mi As MenuItem
        If Filename IsNot Nothing AndAlso Filename.Length > 0 Then
            frm.Text = "Script: " & Filename
        Else
            If ScriptName Is Nothing OrElse ScriptName.Length < 1 Then
                frm.Text = "New Script"
            Else
                frm.Text = "Script: " & ScriptName
            End If
        End If
        ed.Parent = frm
        ed.Dock = DockStyle.Fill
        ed.myHost = Me
        frm.WindowState = FormWindowState.Maximized
        _WantsSaved = False

        'Let's populate the templates menu if the list exists
        If FileExists(strTemplateListFile) Then
            intTemplates = FreeFile()
            FileOpen(intTemplates, strTemplateListFile, OpenMode.Input, OpenAccess.Read)
            colTemplates = New Collection
            While Not EOF(intTemplates)
                mi = New MenuItem
                Dim line As String
                line = LineInput(intTemplates)
                Dim arrData() As String = Split(line, "|")
                mi = New MenuItem(arrData(0))
                AddHandler mi.Click, AddressOf HandleTemplateClick
                colTemplates.Add(arrData(1), arrData(0))
                ed.mnuTemplatesPopup.MenuItems.Add(mi)
            End While
            FileClose(intTemplates)
        End If
        If _Language = ScriptLanguage.VB Then
            If System.IO.File.Exists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\vbnet.syntax") Then
            End If
        Else
            If System.IO.File.Exists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\csharp.syntax") Then
            End If
        End If
        If System.IO.File.Exists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\spelling.dat") Then
        End If
        ' The editor first shows the in-memory source; when Filename names an existing file, that
        ' file's contents replace it.
        ed.Filename = strFilename
        ed.TextEditorControl1.Text = _Source
        If System.IO.File.Exists(Filename) Then
            ed.TextEditorControl1.LoadFile(Filename, True, True)
        End If
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A name chosen inside the editor wins over the current one.
            If ed.Filename IsNot Nothing AndAlso ed.Filename.Length > 0 Then
                Me.Filename = ed.Filename
            End If
            ' With a known file, the old file is deleted and the edited text is written there.
            ' Otherwise only WantsSave tells the caller to persist it.
            If strFilename IsNot Nothing AndAlso strFilename.Length > 0 Then
                If System.IO.File.Exists(strFilename) Then
                    System.IO.File.Delete(strFilename)
                End If
                ed.TextEditorControl1.SaveFile(strFilename)
            Else
                _WantsSaved = True
            End If
            ' ScriptCode changes only when the dialog returns OK, so a cancelled dialog leaves the
            ' previous source.
            ScriptCode = ed.TextEditorControl1.Text
        End If
        ed.Dispose()
    End Sub
    ''' <summary>
    ''' Writes the in-memory source, not the editor's text, and replaces any existing file. It
    ''' records the name so that later edits and error entries refer to it.
    ''' </summary>
    Public Sub SaveScript(ByVal Filename As String)
        Dim i As Integer
        If FileExists(Filename) Then Kill(Filename)
        i = FreeFile()
        strFilename = Filename
        FileOpen(i, Filename, OpenMode.Output, OpenAccess.Write)
        ' Print writes the text as it is, without adding a trailing line break.
        Print(i, _Source)
        FileClose(i)
    End Sub
    Public Sub LoadScript(ByVal Filename As String)
        ' The source is cleared before the checks, so an empty or missing file name leaves
        ' ScriptCode empty and the previous Filename unchanged.
        _Source = ""
        If Filename = "" Then Exit Sub
        If Not FileExists(Filename) Then Exit Sub
        strFilename = Filename
        Using t As StreamReader = New StreamReader(strFilename)
            _Source = t.ReadToEnd
            t.Close()
        End Using
        ' Once new source is loaded, CompileScript has to run again before RunScript will call the
        ' script.
        _IsCompiled = False
    End Sub
    Public Property Parameters() As CodeDom.Compiler.CompilerParameters
        Get
            Parameters = myCompilerParams
        End Get
        Set(ByVal Value As CodeDom.Compiler.CompilerParameters)
            myCompilerParams = Value
        End Set
    End Property
    ''' <summary>
    ''' The language fixes the CodeDom provider for the engine's lifetime; VB scripts also get the
    ''' namespace import that CompileScript adds.
    ''' </summary>
    Public Sub New(ByVal Language As ScriptLanguage)
        MyBase.New()
        _Language = Language
        Dim provider As CodeDom.Compiler.CodeDomProvider = Nothing
        Select Case Language
            Case ScriptLanguage.VB
                provider = New Microsoft.VisualBasic.VBCodeProvider()
                compiler = provider.CreateCompiler
            Case ScriptLanguage.CSharp
                provider = New Microsoft.CSharp.CSharpCodeProvider()
                compiler = provider.CreateCompiler
        End Select
        _IsCompiled = False
    End Sub
    ''' <summary>
    ''' Only releases the compiler. CompileScript uses compiler without checking it, so it must not
    ''' be called after this.
    ''' </summary>
    Public Sub Dispose()
        compiler = Nothing
    End Sub
    Public Sub ShowMessage(ByVal message As String) Implements IHost.ShowMessage
        MsgBox(message)
    End Sub

    ''' <summary>
    ''' Scans the assembly's types in the order GetTypes returns them. The first type implementing
    ''' an interface with the given name, compared ignoring case, is created through its
    ''' parameterless constructor; Nothing is returned when no type matches.
    ''' </summary>
    Public Shared Function FindInterface(ByVal DLL As System.Reflection.Assembly, ByVal InterfaceName As String) As Object

        Dim [MyClass] As System.Type
        For Each [MyClass] In DLL.GetTypes
            If [MyClass].GetInterface(InterfaceName, True) IsNot Nothing Then
                Return DLL.CreateInstance([MyClass].FullName)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Compiles into an in-memory assembly and keeps a live instance of the matching class. It
    ''' returns True only when the compiler reported nothing and such a class was found. On compiler
    ''' errors the previous instance is cleared and CompilerResults holds the messages.
    ''' </summary>
    Public Function CompileScript(ByVal ScriptType As ScriptTypeEnum, _
        Optional ByVal Source As String = "") As Boolean
        Dim strImageMentorPath As String
        ' Parameters supplied through the Parameters property are kept and extended, so callers
        ' can add their own references before compiling.
        If myCompilerParams Is Nothing Then
            myCompilerParams = New CodeDom.Compiler.CompilerParameters
        End If
        ' An empty Source argument recompiles the current ScriptCode instead of replacing it.
        If Not Source = "" Then
            _Source = Source
        End If
        With myCompilerParams
            .GenerateExecutable = False
            .GenerateInMemory = True
            .IncludeDebugInformation = False
            ' The Contains checks keep repeated compilations from adding the same reference again
            ' to the reused parameter object.
            If Not .ReferencedAssemblies.Contains("System.Windows.Forms.dll") Then
                .ReferencedAssemblies.Add("System.Windows.Forms.dll")
            End If
            If Not .ReferencedAssemblies.Contains("System.dll") Then
                .ReferencedAssemblies.Add("System.dll")
            End If
            ' The host assemblies are the loaded ones that declare the script interfaces, so a
            ' script's class casts to them.
            strImageMentorPath = GetType(IHost).Assembly.Location
            If Not .ReferencedAssemblies.Contains(strImageMentorPath) Then
                .ReferencedAssemblies.Add(strImageMentorPath)
            End If
            strImageMentorPath = GetType(FieldFormat).Assembly.Location
            If Not .ReferencedAssemblies.Contains(strImageMentorPath) Then
                .ReferencedAssemblies.Add(strImageMentorPath)
            End If
            ' VB scripts name the interfaces ImageMentor.*: the same types as BelmeTec.*.
            If _Language = ScriptLanguage.VB AndAlso Not .CompilerOptions Like "*/imports:ImageMentor=BelmeTec*" Then
                ' The Like test above keeps this option from being appended again on every
                ' compile.
                .CompilerOptions &= " /imports:ImageMentor=BelmeTec"
            End If
        End With
        myCompilerResults = compiler.CompileAssemblyFromSource(myCompilerParams, _Source)
        If myCompilerResults.Errors.Count = 0 Then
            ' The type recorded here decides which branch RunScript takes.
            _ScriptType = ScriptType
            Select Case ScriptType
                Case ScriptTypeEnum.ReleaseScript
                    ' For two types the interface name differs from the enum name: IndexFileLine
                    ' looks for IndexScript and FileImportScript looks for ImportScript. If no
                    ' class matches, CType of Nothing yields Nothing and the compile reports
                    ' False.
                    _compiledScript = CType(FindInterface(myCompilerResults.CompiledAssembly, "ReleaseScript"), ReleaseScript)
                Case ScriptTypeEnum.IndexFileLine
                    _compiledScript = CType(FindInterface(myCompilerResults.CompiledAssembly, "IndexScript"), IndexScript)
                Case ScriptTypeEnum.BasicFileScript
                    _compiledScript = CType(FindInterface(myCompilerResults.CompiledAssembly, "BasicFileScript"), BasicFileScript)
                Case ScriptTypeEnum.FileImportScript
                    _compiledScript = CType(FindInterface(myCompilerResults.CompiledAssembly, "ImportScript"), ImportScript)
                Case ScriptTypeEnum.DocProcessScript
                    _compiledScript = CType(FindInterface(myCompilerResults.CompiledAssembly, "DocProcessScript"), DocProcessScript)
                Case ScriptTypeEnum.BasicWorkflowScript
                    _compiledScript = CType(FindInterface(myCompilerResults.CompiledAssembly, "BasicWorkflowScript"), BasicWorkflowScript)
            End Select
            If Not _compiledScript Is Nothing Then
                _IsCompiled = True
                CompileScript = True
            Else
                _IsCompiled = False
                CompileScript = False
            End If
        Else
            _IsCompiled = False
            _compiledScript = Nothing
            CompileScript = False
        End If
    End Function

    ''' <summary>
    ''' Calls the entry point for the compiled script type. Argument problems are not thrown; they
    ''' are added to CompilerResults as CompilerError entries numbered -101, and the function exits.
    ''' When nothing is compiled, a message box is shown instead.
    ''' </summary>
    Function RunScript(Optional ByVal FunctionName As String = Nothing, Optional ByVal IsDebug As Boolean = False) As CodeDom.Compiler.CompilerResults
        Dim tPath As String
        Dim tTestData As String
        Dim tNewLineData As String
        Dim tType As String

        If _IsCompiled Then
            ' Cleared on each run, so LastReturnValue stays Nothing for the script types that
            ' return no value.
            ReturnValue = Nothing
            Select Case ScriptType
                Case ScriptTypeEnum.ReleaseScript
                    Try
                        _compiledScript.ReleaseScript(Me)
                    Catch ex As Exception
                        If _CancelOnError Then
                            CancelExport("Error '" & ex.Message & "' occured within the Release script.", True)
                        Else
                            UpdateLog("Error '" & ex.Message & "' occured within the Release script.", True)
                        End If
                    End Try
                Case ScriptTypeEnum.DocProcessScript    ' Arguments( Document, Files array, indexArray, Host object)
                    Try
                        'Obtain possible arguments from the dictionary
                        Select Case FunctionName.ToLower
                            Case "preprocessdoc", "postprocessdoc"
                                ' The Collection must hold exactly three items, keyed Files,
                                ' Indexes and FormType; any other count is reported as a
                                ' missing-argument error.
                                If _Arguments.Count <> 3 Then
                                    myCompilerResults.Errors.Add(New CompilerError(strFilename, 0, 0, CStr(-101), "Must provide arguments."))
                                    Exit Function
                                Else
                                    Dim files() As MigrationMaster.Objects.File
                                    Dim docType As String
                                    Dim indexes() As FieldFormat
                                    Try
                                        files = CType(_Arguments("Files"), MigrationMaster.Objects.File())
                                        indexes = CType(_Arguments("Indexes"), FieldFormat())
                                        docType = CType(_Arguments("FormType"), String)
                                    Catch ex As Exception
                                        myCompilerResults.Errors.Add(New CompilerError(strFilename, 0, 0, CStr(-101), ex.Message))
                                        Exit Function
                                    End Try
                                    'Initialize the doc process script prior to running
                                    If FunctionName.ToLower.StartsWith("pre") Then
                                        ReturnValue = _compiledScript.PreProcessDoc(files, indexes, docType, MyHost)
                                    Else
                                        ReturnValue = _compiledScript.PostProcessDoc(files, indexes, docType, MyHost)
                                    End If
                                    ' A script class need not have lasterror. If it doesn't, the
                                    ' late-bound read throws and is ignored, leaving
                                    ' ScriptErrorMessage unchanged.
                                    Try
                                        If _compiledScript.lasterror IsNot Nothing Then
                                            _ScriptErrorMsg = _compiledScript.lasterror.message
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    ' A Collection item cannot be replaced in place, so each key
                                    ' is removed and re-added. This also stores any new array or
                                    ' form type that the script assigned through ByRef parameters,
                                    ' which late binding copies back into the locals.
                                    _Arguments.Remove("FormType")
                                    _Arguments.Remove("Indexes")
                                    _Arguments.Remove("Files")
                                    _Arguments.Add(files, "Files")
                                    _Arguments.Add(indexes, "Indexes")
                                    _Arguments.Add(docType, "FormType")
                                End If
                        End Select
                    Catch ex As Exception
                        UpdateLog("Error '" & ex.Message & "' occured within the DocProcess script.", True)
                    End Try
                Case ScriptTypeEnum.FileImportScript
                    Try
                        ' This local shadows the field, so the script gets the data file named in
                        ' Arguments, defaulting to an empty string, rather than the script's own
                        ' file.
                        Dim strFilename As String = ""
                        Dim strBatchClass As String = ""
                        Dim intDocs As Integer
                        If _Arguments.Contains("Filename") Then
                            strFilename = CType(_Arguments("Filename"), String)
                        End If
                        If _Arguments.Contains("BatchClassName") Then
                            strBatchClass = CType(_Arguments("BatchClassName"), String)
                        End If
                        intDocs = _compiledScript.ProcessFile(strFilename, strBatchClass, HostObject)

                    Catch ex As Exception
                        UpdateLog("Error '" & ex.Message & "' occured within the FileImportScript.", True)
                    End Try
                Case ScriptTypeEnum.BasicFileScript
                    Try
                        ' BasicFile scripts receive the engine's Filename field, which is the
                        ' script file set by LoadScript, SaveScript or the editor, together with
                        ' the engine as host.
                        _compiledScript.processfile(strFilename, Me)
                    Catch ex As Exception
                        UpdateLog("Error '" & ex.Message & "' occured within the BasicFileScript.", True)
                    End Try
                Case ScriptTypeEnum.BasicWorkflowScript
                    ' Arguments("Fields") is the field dictionary; the script's return value is
                    ' LastReturnValue and its Fields are put back under the same key. In debug mode
                    ' the script runs on an empty field set and Arguments is neither read nor written.
                    If Not IsDebug AndAlso (_Arguments Is Nothing OrElse Not _Arguments.Contains("Fields")) Then
                        myCompilerResults.Errors.Add(New CompilerError(strFilename, 0, 0, CStr(-101), "Must pass [Fields] argument."))
                        Exit Function
                    End If
                    Try
                        ' Starts as an empty dictionary so debug runs have something to pass.
                        Dim fields As New Dictionary(Of String, String)
                        If Not IsDebug Then
                            fields = CType(_Arguments("Fields"), Dictionary(Of String, String))
                        End If
                        ' Passing the local lets a ByRef parameter replace the dictionary, and
                        ' that local is what gets stored back below.
                        ReturnValue = _compiledScript.RunScript(fields)
                        If Not IsDebug Then
                            _Arguments.Remove("Fields")
                            _Arguments.Add(fields, "Fields")
                        End If
                    Catch ex As Exception
                        UpdateLog("Error '" & ex.Message & "' occured within the BasicWorkflowScript.", True)
                    End Try

                Case ScriptTypeEnum.IndexFileLine 'Generate index values on a generic file
                    'Arguments( TestData, FilePath, NewLineData, DocType, Host Object )
                    tPath = ""
                    tTestData = ""
                    tNewLineData = ""
                    tType = ""
                    If Not IsDebug Then
                        ' For example, Arguments holding only LineData (count 1) gets Filename,
                        ' FormType and NewLineData added as empty strings, giving a count of 4.
                        ' With three or more items nothing is added, and LineData must already be
                        ' present.
                        If _Arguments.Count = 0 Then
                            myCompilerResults.Errors.Add(New CompilerError(strFilename, 0, 0, CStr(-101), "Must pass [LineData] argument."))
                            Exit Function
                        ElseIf _Arguments.Count < 3 Then
                            _Arguments.Add("", "Filename")
                            _Arguments.Add("", "FormType")
                            _Arguments.Add("", "NewLineData")
                        End If
                        tTestData = CType(_Arguments("LineData"), String)
                    Else
                        ' Debug runs ask for the line text interactively and show the results
                        ' instead of storing them.
                        tTestData = InputBox("What is the test data to send this function?")
                    End If
                    Try
                        _compiledScript.IndexFileLine(tTestData, tPath, tNewLineData, tType, Me)
                    Catch ex As Exception
                        If _CancelOnError Then
                            CancelExport("Error '" & ex.Message & "' occured within the IndexFile script.", True)
                        Else
                            UpdateLog("Error '" & ex.Message & "' occured within the IndexFile script.", True)
                        End If
                    End Try
                    If IsDebug Then
                        Dim msg As String = "The function returned the following:" & vbCrLf
                        msg &= "NewLineData: " & tNewLineData & vbCrLf
                        msg &= "Filename: " & tPath & vbCrLf
                        msg &= "FormType: " & tType
                        MsgBox(msg)
                    Else
                        ' The three outputs overwrite their keys by remove and re-add, leaving
                        ' LineData in place for the caller.
                        _Arguments.Remove("NewLineData")
                        _Arguments.Remove("Filename")
                        _Arguments.Remove("FormType")
                        _Arguments.Add(tPath, "Filename")
                        _Arguments.Add(tNewLineData, "NewLineData")
                        _Arguments.Add(tType, "FormType")
                    End If
            End Select
        Else
            ' Reached before any successful CompileScript, or after LoadScript reset the flag.
            MsgBox("You must first compile the script")
        End If
    End Function
End Class
