Imports MigrationMaster.Objects
Imports MigrationMaster
Imports ICSharpCode.NRefactory
Imports ICSharpCode.NRefactory.Ast
Imports ICSharpCode.SharpDevelop.Dom
Imports ICSharpCode.SharpDevelop.Dom.NRefactoryResolver
Imports ICSharpCode.TextEditor.Document

Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.IO
Imports System.Threading

Partial Public Class ScriptEditorObject

#Region "Attributes"

    Public _ParentForm As Form
    Public myHost As ScriptEngine
    Public Filename As String

#End Region

#Region "Class Initialization"

    Private Delegate Sub ParseStepDel()

    Public Shared IsVisualBasic As Boolean = True

    Friend pcRegistry As ProjectContentRegistry
    Friend myProjectContent As DefaultProjectContent
    Private lastCompilationUnit As ICompilationUnit

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Rebuilds both lists from the host's last CompilerResults. Test Run is enabled only when
    ''' no entry is a real error, so warnings alone or an empty list leave it enabled.
    ''' </summary>
    Private Sub ShowScriptErrors()
        Dim bCompilerError As Boolean = False
        lstErrors.FullRowSelect = True
        lstWarnings.FullRowSelect = True

        lstErrors.Items.Clear()
        lstWarnings.Items.Clear()

        Dim MyItem As ListViewItem
        Dim MyError As System.CodeDom.Compiler.CompilerError
        For Each MyError In myHost.CompilerResults.Errors

            MyItem = New ListViewItem(MyError.Line.ToString)
            MyItem.SubItems.Add(MyError.Column)
            MyItem.SubItems.Add(MyError.ErrorNumber)
            MyItem.SubItems.Add(MyError.ErrorText)
            If MyError.IsWarning Then
                lstWarnings.Items.Add(MyItem)
            Else
                lstErrors.Items.Add(MyItem)
                bCompilerError = True
            End If

        Next MyError

        If bCompilerError = True Then
            TestRunToolStripMenuItem.Enabled = False
        Else
            TestRunToolStripMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' With no file name nothing is written here; the save is flagged to the host through
    ''' _WantsSaved and the code is handed back as its ScriptCode.
    ''' </summary>
    Public Sub SaveFile(Optional ByVal strFilename As String = "")

        If strFilename IsNot Nothing AndAlso strFilename.Length > 0 Then
            TextEditorControl1.SaveFile(strFilename)
        Else
            With myHost
                ._WantsSaved = True
                .ScriptCode = TextEditorControl1.Text
            End With
        End If
    End Sub
    Public Sub LoadFile(Optional ByVal strFilename As String = "")
        ' An empty name shows the open dialog, and Cancel returns without loading. Filename
        ' and _WantsSaved change only on the dialog path.
        If strFilename = "" Then
            With OpenFileDialog1
                .Title = "Load Script"
                .Filter = "VB Script Files|*.vb;*.vbs;*.vbscript|All Files|*.*"
                Dim bWasFileSelected As System.Windows.Forms.DialogResult = .ShowDialog
                If bWasFileSelected = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    Filename = .FileName
                    strFilename = .FileName
                    With myHost
                        ._WantsSaved = False
                    End With
                End If
            End With
        End If
        System.Diagnostics.Debug.WriteLine("ScriptEditor.LoadFile('" & strFilename & "')")
        TextEditorControl1.LoadFile(strFilename, True, True)
    End Sub
#End Region

    Private Sub mnuSaveAsTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAsTemplate.Click

        Dim strName As String = InputBox("What is the name of this script?", )
        ' InputBox returns an empty string on Cancel, so cancelling saves nothing.
        If strName Is Nothing Or strName = "" Then
            Exit Sub
        End If
        ' For example, the name "Import" becomes StartupPath\Import.template. TrimEnd prevents
        ' a doubled backslash when StartupPath already ends with one.
        SaveFile(Application.StartupPath.TrimEnd("\") & "\" & strName & ".template")
    End Sub

    Private Sub ScriptEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextEditorControl1.SetHighlighting("VBNET")
        If IsVisualBasic Then
            TextEditorControl1.SetHighlighting("VBNET")
        Else
            TextEditorControl1.SetHighlighting("C#")
        End If
        TextEditorControl1.ShowEOLMarkers = False
        TextEditorControl1.ShowInvalidLines = False

        HostCallbackImplementation.Register(Me)

        CodeCompletionKeyHandler.Attach(Me, Me.TextEditorControl1)
        ToolTipProvider.Attach(Me, Me.TextEditorControl1)

        pcRegistry = New ProjectContentRegistry
        ' Persistence makes the cache loading a bit slower, but not using persistence is much slower
        ' for the first thing you do (e.g. find reference), so just use it.
        pcRegistry.ActivatePersistence(Path.Combine(Path.GetTempPath(), "CSharpCodeCompletion"))

        myProjectContent = New DefaultProjectContent()
        myProjectContent.Language = CurrentLanguageProperties

        With myHost
            ._WantsSaved = False
        End With
    End Sub

    Private Sub lstErrors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Only acts when exactly one row is selected.
        If lstErrors.SelectedItems.Count <> 1 Then Exit Sub

        Dim lnLine As Integer
        Try
            lnLine = CInt(lstErrors.SelectedItems.Item(0).SubItems(0).Text)
        Catch Err As Exception
            MsgBox("Failed to goto line " & lnLine.ToString & ". Description: " & Err.Message)
        End Try
    End Sub

#Region "Parser Thread"

    ''' <summary>
    ''' One instance lasts for the control's lifetime. Each parse swaps its compilation unit
    ''' rather than the object.
    ''' </summary>
    Friend parseInformation As ParseInformation = New ParseInformation
    Private parserThread As Thread

    ''' <summary>
    ''' Fixed once at type initialization from IsVisualBasic, which is declared and initialized
    ''' earlier in the class. Later changes to IsVisualBasic do not reach this value.
    ''' </summary>
    Private Shared ReadOnly CurrentLanguageProperties As LanguageProperties = (If(IsVisualBasic, LanguageProperties.VBNet, LanguageProperties.CSharp))

    ''' <summary>
    ''' The thread starts only after MyBase.OnLoad, which raises Load and so runs
    ''' ScriptEditor_Load. The thread needs pcRegistry and myProjectContent, which
    ''' ScriptEditor_Load creates.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        parserThread = New Thread(AddressOf Parser_Thread)
        ' A background thread does not keep the process alive once the UI closes.
        parserThread.IsBackground = True
        parserThread.Start()
    End Sub

    Private Sub Parser_Thread()
        ' Mscorlib and a first parse come before the slower library loads, so completion has
        ' basic types early.
        myProjectContent.AddReferencedContent(pcRegistry.Mscorlib)
        ParseStep()

        Dim references As String() = New String() {"System", "System.Data", "System.Drawing", "System.Xml", "System.Windows.Forms", "Microsoft.VisualBasic"}
        Dim pcs As IProjectContent
        Dim name As String
        Dim referenceName As String
        For Each name In references
            referenceName = name
            pcs = pcRegistry.GetProjectContentForReference(name, name)
            myProjectContent.AddReferencedContent(pcs)
            ' Only reflection-loaded content has its own references initialized. Other content
            ' kinds are added as they are.
            If TypeOf pcs Is ReflectionProjectContent Then
                TryCast(pcs, ReflectionProjectContent).InitializeReferences()
            End If
        Next name
        ' The loaded host assemblies are read so scripts get completion on host types.
        pcs = pcRegistry.GetProjectContentForReference("MigrationMaster", GetType(FieldFormat).Assembly.Location)
        myProjectContent.AddReferencedContent(pcs)
        If TypeOf pcs Is ReflectionProjectContent Then
            TryCast(pcs, ReflectionProjectContent).InitializeReferences()
        End If

        pcs = pcRegistry.GetProjectContentForReference("Scripting", GetType(IHost).Assembly.Location)
        myProjectContent.AddReferencedContent(pcs)
        If TypeOf pcs Is ReflectionProjectContent Then
            TryCast(pcs, ReflectionProjectContent).InitializeReferences()
        End If

        ' Make sure we have the default imports for all project types - if it's not a valid
        ' using statement it will be ignored.
        If IsVisualBasic Then
            ' These imports apply only in VB mode. C# scripts get no default usings.
            myProjectContent.DefaultImports = New DefaultUsing(myProjectContent)
            myProjectContent.DefaultImports.Usings.Add("System")
            myProjectContent.DefaultImports.Usings.Add("System.Text")
            myProjectContent.DefaultImports.Usings.Add("Microsoft.VisualBasic")
            myProjectContent.DefaultImports.Usings.Add("MigrationMaster.Objects")
            myProjectContent.DefaultImports.Usings.Add("BelmeTec.Scripting")
        End If

        ' Reparses the whole buffer every two seconds until the control is disposed, whether
        ' or not the text changed.
        Do Until Me.IsDisposed
            ParseStep()
            Thread.Sleep(2000)
        Loop
    End Sub
    Private Sub ParseStep()

        ' Runs on both the parser thread and the UI thread. Invoke blocks the parser thread
        ' until the UI thread has read the editor text and updated the project content, so
        ' those objects are only touched from the UI thread.
        If Me.InvokeRequired Then
            Dim d As New ParseStepDel(AddressOf ParseStep)
            Me.Invoke(d)
        Else
            Dim code As String = Nothing
            code = TextEditorControl1.Text

            Dim sr As New StringReader(code)
            Dim compilationUnit As ICompilationUnit = Nothing
            Dim language As SupportedLanguage = CType(If(IsVisualBasic, SupportedLanguage.VBNet, SupportedLanguage.CSharp), SupportedLanguage)
            Using p As IParser = ParserFactory.CreateParser(language, sr)
                ' Only declarations are parsed, which keeps the two-second reparse cheap.
                ' Method bodies do not reach the compilation unit.
                p.ParseMethodBodies = False
                p.Parse()
                compilationUnit = ConvertCompilationUnit(p.CompilationUnit)
            End Using
            ' The previous unit must be passed before lastCompilationUnit is overwritten, so
            ' the new unit replaces the old one under the same file name. On the first parse
            ' the previous unit is Nothing.
            myProjectContent.UpdateCompilationUnit(lastCompilationUnit, compilationUnit, DummyFileName)
            ' Set last compilation unit to the new one we've generated.
            lastCompilationUnit = compilationUnit
            parseInformation.SetCompilationUnit(compilationUnit)
        End If
    End Sub

    Private Function ConvertCompilationUnit(ByVal cu As CompilationUnit) As ICompilationUnit

        ' Convert and output the parse information.
        Dim cuResolver As New NRefactoryASTConvertVisitor(myProjectContent)

        cu.AcceptVisitor(cuResolver, Nothing)
        Return cuResolver.Cu

    End Function

    ''' <summary>
    ''' Key under which the single editor buffer is registered in the project content. Every
    ''' parse replaces the entry with this name.
    ''' </summary>
    Public Const DummyFileName As String = "edited.cs"

#End Region

    Private Sub CompileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompileToolStripMenuItem.Click
        lstErrors.Items.Clear()
        lstWarnings.Items.Clear()

        ' Disabling the control blocks input while compiling on the UI thread. It is
        ' re-enabled after the error lists are filled.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        StatusLabel1.Text = "Compiling script"
        Try
            With myHost
                If .CompileScript(.ScriptType, TextEditorControl1.Text) Then
                    StatusLabel1.Text = "Script compiled without error."
                Else
                    StatusLabel1.Text = "Failed to compile script."
                End If
            End With
        Catch Err As Exception
            StatusLabel1.Text = "Failed to compile script. Error: " & Err.Message
        End Try
        ' Runs whether or not CompileScript threw, so the lists always reflect the host's
        ' current results.
        ShowScriptErrors()

        Me.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        SaveFile()
    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        TextEditorControl1.Undo()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        TextEditorControl1.Redo()
    End Sub

    Private Sub SplitWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitWindowToolStripMenuItem.Click
        ' The check mark flips together with Split, so it mirrors the split state only while
        ' this handler is the only thing splitting the editor.
        SplitWindowToolStripMenuItem.Checked = Not SplitWindowToolStripMenuItem.Checked                                 'Toggle.
        TextEditorControl1.Split()
    End Sub

    Private Sub TestRunToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestRunToolStripMenuItem.Click
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        lstWarnings.Items.Clear()
        lstErrors.Items.Clear()
        StatusLabel1.Text = "Compiling script"

        ' Compile self for testing
        Dim bWasSuccessful As Boolean = False, strCompileError As String = ""
        Try
            bWasSuccessful = myHost.CompileScript(myHost.ScriptType, TextEditorControl1.Text)
        Catch Err As Exception
            strCompileError = " Error: " & Err.Message
        End Try

        If bWasSuccessful Then
            ' Run script for testing
            StatusLabel1.Text = "Running Script."
            Try
                myHost.RunScript(Nothing, True)
                ' Errors.Count includes warnings, so any warning also reports the run as
                ' failed.
                If myHost.CompilerResults.Errors.Count > 0 Then
                    ShowScriptErrors()
                    StatusLabel1.Text = "Script failed to execute."
                Else
                    StatusLabel1.Text = "Script executed without error."
                End If
            Catch Err As Exception
                StatusLabel1.Text = "Failed to run script. Error: " & Err.Message
            End Try
        Else
            StatusLabel1.Text = "Failed to compile script." & strCompileError
            ShowScriptErrors()
        End If
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes a copy only. Filename and the host's save flag are left unchanged.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim SaveFileDialog As New SaveFileDialog
        If IsVisualBasic Then
            SaveFileDialog.DefaultExt = ".vb"
        Else
            SaveFileDialog.DefaultExt = ".csharp"
        End If
        SaveFileDialog.Title = "Save script as"
        SaveFileDialog.OverwritePrompt = True
        Dim bWasSuccessful As DialogResult = SaveFileDialog.ShowDialog()


        If bWasSuccessful = Windows.Forms.DialogResult.OK Then
            TextEditorControl1.SaveFile(SaveFileDialog.FileName)
            MsgBox("Copy of code has been saved.")
        End If
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click

    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Closes the whole form hosting this control, not just the editor.
        ParentForm.Close()
    End Sub
End Class
