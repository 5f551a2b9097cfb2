' A stand-in for ICSharpCode.TextEditor's TextEditorControl (no package serves it): a plain
' multi-line text box with the members the script editor calls; no syntax highlighting.
Imports System.Collections.Generic
Imports System.IO
Imports System.Windows.Forms

Namespace ICSharpCode.TextEditor
    Public Class TextEditorControl
        Inherits UserControl

        Private ReadOnly views As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal, .Panel2Collapsed = True}
        Private ReadOnly box As TextBox = NewBox()
        Private ReadOnly box2 As TextBox = NewBox()
        Private ReadOnly undoStack As New Stack(Of String)
        Private ReadOnly redoStack As New Stack(Of String)
        Private lastText As String = ""
        Private quiet As Boolean

        ''' <summary>
        ''' These two flags are kept but never read, so the text boxes draw no end-of-line or
        ''' invalid-line markers, which the real control does when they are set.
        ''' </summary>
        Public Property ShowEOLMarkers As Boolean
        Public Property ShowInvalidLines As Boolean
        Public ReadOnly Property HighlightingName As String = ""

        Public Sub New()
            views.Panel1.Controls.Add(box)
            views.Panel2.Controls.Add(box2)
            Controls.Add(views)
        End Sub

        Private Function NewBox() As TextBox
            Dim b As New TextBox With {.Multiline = True, .AcceptsTab = True, .AcceptsReturn = True, .WordWrap = False,
                .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 9)}
            AddHandler b.TextChanged, AddressOf BoxTextChanged
            Return b
        End Function

        ' Each edit typed in either view is kept for Undo and shown in the other view.
        Private Sub BoxTextChanged(sender As Object, e As EventArgs)
            If quiet Then Return
            Dim t As String = CType(sender, TextBox).Text
            undoStack.Push(lastText)
            redoStack.Clear()
            ShowText(t)
        End Sub

        Private Sub ShowText(t As String)
            quiet = True
            If box.Text <> t Then box.Text = t
            If box2.Text <> t Then box2.Text = t
            quiet = False
            lastText = t
        End Sub

        Public Property IsReadOnly As Boolean
            Get
                Return box.ReadOnly
            End Get
            Set(value As Boolean)
                box.ReadOnly = value
                box2.ReadOnly = value
            End Set
        End Property

        ' Setting the whole text starts a new document: the undo history is cleared.
        Public Overrides Property Text As String
            Get
                Return lastText
            End Get
            Set(value As String)
                undoStack.Clear()
                redoStack.Clear()
                ShowText(If(value, ""))
            End Set
        End Property

        Public Sub SetHighlighting(name As String)
            ' Only the name is kept and no colouring follows, unlike the real control, which
            ' applies the named highlighting strategy.
            _HighlightingName = name
        End Sub

        Public Sub LoadFile(fileName As String, autoLoadHighlighting As Boolean, autodetectEncoding As Boolean)
            Using r As New StreamReader(fileName, System.Text.Encoding.UTF8, autodetectEncoding)
                Text = r.ReadToEnd()
            End Using
            If autoLoadHighlighting Then SetHighlighting(If(Path.GetExtension(fileName).ToLower = ".cs", "C#", "VBNET"))
        End Sub

        Public Sub SaveFile(fileName As String)
            File.WriteAllText(fileName, Text)
        End Sub

        Public Sub Undo()
            If undoStack.Count = 0 Then Return
            redoStack.Push(lastText)
            ShowText(undoStack.Pop())
        End Sub

        Public Sub Redo()
            If redoStack.Count = 0 Then Return
            undoStack.Push(lastText)
            ShowText(redoStack.Pop())
        End Sub

        ' Shows or hides a second view of the same text below the first.
        Public Sub Split()
            views.Panel2Collapsed = Not views.Panel2Collapsed
        End Sub
    End Class
End Namespace
