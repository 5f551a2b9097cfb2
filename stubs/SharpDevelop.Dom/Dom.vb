' Plain stand-ins for ICSharpCode.SharpDevelop.Dom (no package serves it): the project content
' the script editor builds for code completion; they hold nothing and resolve nothing.
Imports System.Collections.Generic

Namespace ICSharpCode.SharpDevelop.Dom
    Public Interface IProjectContent
    End Interface

    Public Interface ICompilationUnit
    End Interface

    Public Class LanguageProperties
        Public Shared ReadOnly VBNet As New LanguageProperties
        Public Shared ReadOnly CSharp As New LanguageProperties
    End Class

    Public Class ReflectionProjectContent
        Implements IProjectContent
        Public Sub InitializeReferences()
        End Sub
    End Class

    Public Class ProjectContentRegistry
        Public ReadOnly Property Mscorlib As IProjectContent = New ReflectionProjectContent
        Public Sub ActivatePersistence(cacheDirectory As String)
        End Sub
        Public Function GetProjectContentForReference(itemInclude As String, itemFileName As String) As IProjectContent
            Return New ReflectionProjectContent
        End Function
    End Class

    Public Class DefaultUsing
        Public ReadOnly Property Usings As New List(Of String)
        Public Sub New(projectContent As IProjectContent)
        End Sub
    End Class

    Public Class DefaultProjectContent
        Implements IProjectContent
        Public Property Language As LanguageProperties
        Public Property DefaultImports As DefaultUsing
        Public Sub AddReferencedContent(pc As IProjectContent)
        End Sub
        Public Sub UpdateCompilationUnit(oldUnit As ICompilationUnit, newUnit As ICompilationUnit, fileName As String)
        End Sub
    End Class

    Public Class ParseInformation
        Public Sub SetCompilationUnit(unit As ICompilationUnit)
        End Sub
    End Class
End Namespace

Namespace ICSharpCode.SharpDevelop.Dom.NRefactoryResolver
    Public Class NRefactoryASTConvertVisitor
        Implements ICSharpCode.NRefactory.IAstVisitor
        ''' <summary>
        ''' Cu is always Nothing here because the constructor keeps nothing and nothing fills it,
        ''' whereas the real visitor builds a compilation unit from the tree it visits.
        ''' </summary>
        Public ReadOnly Property Cu As ICompilationUnit
        Public Sub New(projectContent As IProjectContent)
        End Sub
    End Class
End Namespace

Namespace ICSharpCode.SharpDevelop.Dom
    ' Plain stand-ins for the code-completion helpers the editor attaches: no completion window,
    ' no tool tips.
    Public Class HostCallbackImplementation
        Public Shared Sub Register(mainForm As Object)
        End Sub
    End Class

    Public Class CodeCompletionKeyHandler
        Public Shared Sub Attach(mainForm As Object, editor As System.Windows.Forms.Control)
        End Sub
    End Class

    Public Class ToolTipProvider
        Public Shared Sub Attach(mainForm As Object, editor As System.Windows.Forms.Control)
        End Sub
    End Class
End Namespace
