' Stand-in for Microsoft.Reporting.WinForms (the ReportViewer control and its local report), which
' neither Mono nor NuGet offers here. A plain renderer, written from the calls of part 001: it reads
' the loaded report definition (.rdlc) for its data set name, its fields and its table's row groups,
' and shows the rows of the data source of that name in a grid, one column per field, rows kept
' together per group.
Imports System.ComponentModel
Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Microsoft.Reporting.WinForms

    Public Enum ProcessingMode
        Local
        Remote
    End Enum

    Public Class ReportDataSource
        Public Property Name As String
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
    End Class

    Public Class ReportDataSourceCollection
        Inherits System.Collections.ObjectModel.Collection(Of ReportDataSource)
    End Class

    Public Class LocalReport
        Private ReadOnly _DataSources As New ReportDataSourceCollection
        Friend DataSetName As String
        Friend Fields As New List(Of KeyValuePair(Of String, String)) ' field name, data field
        Friend GroupFields As New List(Of String) ' data fields of the row groups, outermost first

        Public ReadOnly Property DataSources As ReportDataSourceCollection
            Get
                Return _DataSources
            End Get
        End Property

        Public Sub LoadReportDefinition(reader As TextReader)
            Dim doc As XDocument = XDocument.Load(reader)
            reader.Dispose()
            Dim ns As XNamespace = doc.Root.Name.Namespace
            DataSetName = Nothing
            Fields.Clear()
            GroupFields.Clear()
            Dim ds As XElement = doc.Descendants(ns + "DataSet").FirstOrDefault()
            If ds Is Nothing Then Throw New InvalidOperationException("The report definition declares no data set.")
            DataSetName = CStr(ds.Attribute("Name"))
            For Each f As XElement In ds.Descendants(ns + "Field")
                Dim df As XElement = f.Element(ns + "DataField")
                Fields.Add(New KeyValuePair(Of String, String)(CStr(f.Attribute("Name")), If(df Is Nothing, CStr(f.Attribute("Name")), df.Value)))
            Next
            ' Row groups of the table, outer to inner: "=Fields!name.Value" names the field.
            Dim rows As XElement = doc.Descendants(ns + "TablixRowHierarchy").FirstOrDefault()
            If rows IsNot Nothing Then
                For Each ge As XElement In rows.Descendants(ns + "GroupExpression")
                    ' Only a group expression of the form Fields!name.Value is honoured here. The
                    ' definition's layout, sorting, filters, totals and other expressions are
                    ' ignored, whereas the real LocalReport evaluates and renders them.
                    Dim m = System.Text.RegularExpressions.Regex.Match(ge.Value, "Fields!(\w+)\.Value")
                    If m.Success Then
                        Dim kv = Fields.FirstOrDefault(Function(x) x.Key = m.Groups(1).Value)
                        GroupFields.Add(If(kv.Value, m.Groups(1).Value))
                    End If
                Next
            End If
        End Sub

        ' The definition's fields filled from the data source it names.
        Friend Function BuildTable() As DataTable
            If DataSetName Is Nothing Then Return Nothing
            Dim src As ReportDataSource = _DataSources.FirstOrDefault(Function(d) d.Name = DataSetName)
            If src Is Nothing Then
                Throw New InvalidOperationException("A data source instance has not been supplied for the data source '" & DataSetName & "'.")
            End If
            Dim table As New DataTable(DataSetName)
            For Each f In Fields
                table.Columns.Add(f.Key, GetType(Object))
            Next
            Dim items As New List(Of Object)
            Dim value As Object = src.Value
            If TypeOf value Is IListSource Then value = CType(value, IListSource).GetList()
            If TypeOf value Is Collections.IEnumerable Then
                For Each item As Object In CType(value, Collections.IEnumerable)
                    items.Add(item)
                Next
            ElseIf value IsNot Nothing Then
                items.Add(value)
            End If
            For Each item As Object In Ordered(items, 0)
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To Fields.Count - 1
                    Dim p As PropertyDescriptor = props.Find(Fields(i).Value, True)
                    row(i) = If(p Is Nothing, DBNull.Value, If(p.GetValue(item), DBNull.Value))
                Next
                table.Rows.Add(row)
            Next
            Return table
        End Function

        ' Rows of one group kept together, groups in the order they first appear.
        Private Function Ordered(items As List(Of Object), level As Integer) As IEnumerable(Of Object)
            If level >= GroupFields.Count Then Return items
            Dim field As String = GroupFields(level)
            Return items.GroupBy(Function(it) Convert.ToString(FieldValue(it, field))) _
                        .SelectMany(Function(g) Ordered(g.ToList(), level + 1))
        End Function

        Private Shared Function FieldValue(item As Object, field As String) As Object
            Dim p As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(field, True)
            Return If(p Is Nothing, Nothing, p.GetValue(item))
        End Function
    End Class

    Public Class ReportViewer
        Inherits UserControl

        Private _LocalReport As New LocalReport
        Private ReadOnly _Grid As New DataGridView
        Private ReadOnly _Message As New Label

        ''' <summary>
        ''' The mode is stored but never read, so this viewer always shows the local report. The
        ''' real control uses its ServerReport in Remote mode.
        ''' </summary>
        Public Property ProcessingMode As ProcessingMode = ProcessingMode.Local

        Public Sub New()
            _Grid.Dock = DockStyle.Fill
            _Grid.ReadOnly = True
            _Grid.AllowUserToAddRows = False
            _Grid.AllowUserToDeleteRows = False
            _Grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            _Message.Dock = DockStyle.Top
            _Message.AutoSize = True
            _Message.Visible = False
            Controls.Add(_Grid)
            Controls.Add(_Message)
        End Sub

        Public ReadOnly Property LocalReport As LocalReport
            Get
                Return _LocalReport
            End Get
        End Property

        Public Sub Reset()
            _LocalReport = New LocalReport
            _Grid.DataSource = Nothing
            _Message.Visible = False
        End Sub

        Public Sub RefreshReport()
            Try
                ' The table is built synchronously on the calling thread, whereas the real control
                ' processes the report in the background.
                _Grid.DataSource = _LocalReport.BuildTable()
                _Message.Visible = False
            Catch ex As Exception
                _Grid.DataSource = Nothing
                _Message.Text = ex.Message
                _Message.Visible = True
            End Try
        End Sub
    End Class

End Namespace
