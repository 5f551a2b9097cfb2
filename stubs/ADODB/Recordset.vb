' Stand-in for the ADODB COM library: a client-side (fully fetched) Recordset over the rows that
' MySqlConnector read from MariaDB, with the members the callers use.
Imports System.Collections

Public Class Field
    Private ReadOnly _rs As Recordset
    Private ReadOnly _ordinal As Integer

    Friend Sub New(ByVal rs As Recordset, ByVal ordinal As Integer, ByVal name As String, ByVal type As DataTypeEnum, ByVal definedSize As Integer)
        _rs = rs
        _ordinal = ordinal
        Me.Name = name
        Me.Type = type
        Me.DefinedSize = definedSize
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Type As DataTypeEnum
    Public ReadOnly Property DefinedSize As Integer

    ''' <summary>The value in the current row; DBNull for NULL. Fails at EOF as ADO does.</summary>
    Public ReadOnly Property Value As Object
        Get
            Return _rs.CurrentRow()(_ordinal)
        End Get
    End Property
End Class

Public Class Fields
    Implements IEnumerable

    Private ReadOnly _list As New List(Of Field)

    Friend Sub Add(ByVal f As Field)
        _list.Add(f)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    ''' <summary>By position (0-based) or by name, without regard to case.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            If TypeOf Index Is String Then
                For Each f In _list
                    If String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return f
                Next
                Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & CStr(Index))
            End If
            Dim i As Integer = CInt(Index)
            If i < 0 OrElse i >= _list.Count Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & i.ToString)
            Return _list(i)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function
End Class

Public Class Recordset
    Private _fields As New Fields
    Private ReadOnly _rows As New List(Of Object())
    Private _pos As Integer
    Private _state As Integer = ObjectStateEnum.adStateClosed

    ''' <summary>
    ''' These three are only stored. Load always reads every row at once, so even a server-side
    ''' forward-only recordset behaves here as a fully fetched client-side one, unlike ADO.
    ''' </summary>
    Public Property CacheSize As Integer = 1
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly

    ''' <summary>Fills the recordset from the current result of the reader and opens it.</summary>
    Friend Sub Load(ByVal reader As System.Data.Common.DbDataReader)
        Dim schema As System.Data.DataTable = reader.GetSchemaTable()
        For i As Integer = 0 To reader.FieldCount - 1
            Dim size As Integer = 0
            If schema IsNot Nothing AndAlso schema.Columns.Contains("ColumnSize") AndAlso Not IsDBNull(schema.Rows(i)("ColumnSize")) Then
                size = CInt(schema.Rows(i)("ColumnSize"))
            End If
            _fields.Add(New Field(Me, i, reader.GetName(i), DataTypeOf(reader.GetDataTypeName(i), reader.GetFieldType(i)), size))
        Next
        While reader.Read()
            Dim row(reader.FieldCount - 1) As Object
            reader.GetValues(row)
            _rows.Add(row)
        End While
        _pos = 0
        _state = ObjectStateEnum.adStateOpen
    End Sub

    Private Shared Function DataTypeOf(ByVal dbName As String, ByVal t As Type) As DataTypeEnum
        Dim n As String = If(dbName, "").ToUpperInvariant()
        If n = "CHAR" Then Return DataTypeEnum.adChar
        Select Case t
            ' Every string column, nvarchar included, is reported as adVarChar, whereas ADO over
            ' SQL Server reports nvarchar as adVarWChar.
            Case GetType(String) : Return DataTypeEnum.adVarChar
            Case GetType(Integer), GetType(UInteger) : Return DataTypeEnum.adInteger
            Case GetType(Short), GetType(UShort) : Return DataTypeEnum.adSmallInt
            Case GetType(SByte) : Return DataTypeEnum.adTinyInt
            Case GetType(Byte) : Return DataTypeEnum.adUnsignedTinyInt
            Case GetType(Long) : Return DataTypeEnum.adBigInt
            Case GetType(ULong) : Return DataTypeEnum.adUnsignedBigInt
            Case GetType(Decimal) : Return DataTypeEnum.adNumeric
            Case GetType(Double) : Return DataTypeEnum.adDouble
            Case GetType(Single) : Return DataTypeEnum.adSingle
            Case GetType(Boolean) : Return DataTypeEnum.adBoolean
            Case GetType(DateTime) : Return DataTypeEnum.adDBTimeStamp
            Case GetType(Byte()) : Return DataTypeEnum.adVarBinary
        End Select
        Return DataTypeEnum.adVarChar
    End Function

    Friend Function CurrentRow() As Object()
        CheckOpen()
        If _pos >= _rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        Return _rows(_pos)
    End Function

    Private Sub CheckOpen()
        If _state = ObjectStateEnum.adStateClosed Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
    End Sub

    Public ReadOnly Property Fields As Fields
        Get
            CheckOpen()
            Return _fields
        End Get
    End Property

    ''' <summary>rs("name") or rs(0), as ADO's default member.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return Fields(Index)
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            CheckOpen()
            Return _pos >= _rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Gives the row count for any cursor, unlike ADO, which gives -1 for a server-side
    ''' forward-only cursor.
    ''' </summary>
    Public ReadOnly Property RecordCount As Integer
        Get
            CheckOpen()
            Return _rows.Count
        End Get
    End Property

    Public ReadOnly Property State As Integer
        Get
            Return _state
        End Get
    End Property

    Public Sub MoveNext()
        CheckOpen()
        If _pos >= _rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        _pos += 1
    End Sub

    Public Sub Close()
        CheckOpen()
        _state = ObjectStateEnum.adStateClosed
        _rows.Clear()
        _fields = New Fields
    End Sub
End Class
