' A plain stand-in for ICSharpCode.NRefactory (no package serves it): the parser the script
' editor calls for code completion; it parses nothing.
Imports System.IO

Namespace ICSharpCode.NRefactory
    Public Enum SupportedLanguage
        CSharp
        VBNet
    End Enum

    Public Interface IAstVisitor
    End Interface

    Public Interface IParser
        Inherits IDisposable
        Property ParseMethodBodies As Boolean
        ReadOnly Property CompilationUnit As Ast.CompilationUnit
        Sub Parse()
    End Interface

    Public Class ParserFactory
        Public Shared Function CreateParser(language As SupportedLanguage, reader As TextReader) As IParser
            ' The language and reader are ignored and the parser's Parse does nothing, unlike the
            ' real factory's parsers.
            Return New Parser
        End Function

        Private Class Parser
            Implements IParser
            Public Property ParseMethodBodies As Boolean Implements IParser.ParseMethodBodies
            Public ReadOnly Property CompilationUnit As New Ast.CompilationUnit Implements IParser.CompilationUnit
            Public Sub Parse() Implements IParser.Parse
            End Sub
            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub
        End Class
    End Class
End Namespace

Namespace ICSharpCode.NRefactory.Ast
    Public Class CompilationUnit
        Public Function AcceptVisitor(visitor As IAstVisitor, data As Object) As Object
            Return Nothing
        End Function
    End Class
End Namespace
