' MigrationMaster: the maker's own search and transfer objects, written from their callers
' (part 001's search forms and modMain, part 006's retention, part 007's script interfaces).
Namespace Objects

    ''' <summary>How one criterion compares a field with its values.</summary>
    Public Enum QueryType
        EqualTo = 0
        GreaterThan = 1
        LessThan = 2
        EqualsGreaterThan = 3
        EqualsLessThan = 4
        Between = 5
        SelectFrom = 6
        InList = 7
        NotInList = 8
    End Enum

    ''' <summary>One search criterion: a field, how it is compared and the values it is compared with.</summary>
    Public Class QueryData
        Public Type As QueryType
        Public FieldID As Integer
        Public FieldName As String
        Public QueryData As Object()
    End Class

    ''' <summary>A page file handed to a document script.</summary>
    Public Class File
    End Class

    ''' <summary>An index field handed to a document or field script.</summary>
    Public Class FieldFormat
    End Class

End Namespace

''' <summary>A list box that can be made read-only and can show its item count.</summary>
Public Class SmartListbox
    Inherits ListBox

    Private _ReadOnly As Boolean
    Private _ShowCount As Boolean

    Public Property [ReadOnly] As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(value As Boolean)
            _ReadOnly = value
            Me.SelectionMode = If(value, SelectionMode.None, SelectionMode.One)
        End Set
    End Property

    Public Property ShowCount As Boolean
        Get
            Return _ShowCount
        End Get
        Set(value As Boolean)
            _ShowCount = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _ShowCount Then TextRenderer.DrawText(e.Graphics, Me.Items.Count.ToString, Me.Font, New Point(Me.ClientSize.Width - 30, Me.ClientSize.Height - 16), Me.ForeColor)
    End Sub
End Class
