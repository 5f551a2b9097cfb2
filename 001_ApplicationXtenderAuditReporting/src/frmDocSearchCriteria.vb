Imports MigrationMaster.Objects

''' <summary>
''' Search criteria for one application's documents: each criterion is an index field, a comparison
''' and its value(s) (Between takes two; a list takes its values separated by commas). OK hands them
''' back in QueryData, which modMain.ConvertSearchToSQL turns into SQL.
''' </summary>
Public Class frmDocSearchCriteria
    Public ReadOnly Property QueryData As New List(Of QueryData)
    Private ReadOnly FieldIds As New Dictionary(Of String, Integer)

    Public Sub New()
        InitializeComponent()
        cboType.Items.AddRange(New Object() {QueryType.EqualTo, QueryType.GreaterThan, QueryType.LessThan, QueryType.Between, QueryType.SelectFrom})
        cboType.SelectedIndex = 0
    End Sub

    ''' <summary>Lists the index fields (ae_adefs) of the named application.</summary>
    Public Sub LoadFields(ByVal AppName As String)
        ListFields(AppName, FieldIds, cboField)
        If cboField.Items.Count > 0 Then cboField.SelectedIndex = 0
    End Sub

    ''' <summary>Puts the named application's index fields (ae_adefs) into Box, each with its column number in FieldIds.</summary>
    Friend Shared Sub ListFields(ByVal AppName As String, ByVal FieldIds As Dictionary(Of String, Integer), ByVal Box As ComboBox)
        Dim rs As ADODB.Recordset = Query("select coldesc, colnum from ae_adefs where appid=? order by colnum", CInt(_AppNamesToID(AppName)))
        Do Until rs.EOF
            FieldIds(Trim(rs.Fields("coldesc").Value)) = CInt(rs.Fields("colnum").Value)
            Box.Items.Add(Trim(rs.Fields("coldesc").Value))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        txtValue2.Enabled = (cboType.SelectedItem = QueryType.Between)
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        If cboField.SelectedItem Is Nothing Then Exit Sub
        Dim qd As New QueryData With {.Type = cboType.SelectedItem, .FieldName = cboField.Text, .FieldID = FieldIds(cboField.Text)}
        Select Case qd.Type
            Case QueryType.Between : qd.QueryData = New Object() {txtValue1.Text, txtValue2.Text}
            Case QueryType.SelectFrom
                Dim Values() As String = txtValue1.Text.Split(","c)
                Dim Data(Values.Length - 1) As Object
                For i As Integer = 0 To Values.Length - 1
                    Data(i) = Values(i).Trim
                Next
                qd.QueryData = Data
            Case Else : qd.QueryData = New Object() {txtValue1.Text}
        End Select
        AddCriterion(qd)
    End Sub

    ''' <summary>Adds one criterion to QueryData and to the list shown.</summary>
    Public Sub AddCriterion(ByVal qd As QueryData)
        QueryData.Add(qd)
        lstCriteria.Items.Add(qd.FieldName & " " & qd.Type.ToString & " " & String.Join(", ", qd.QueryData))
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        If lstCriteria.SelectedIndex < 0 Then Exit Sub
        QueryData.RemoveAt(lstCriteria.SelectedIndex)
        lstCriteria.Items.RemoveAt(lstCriteria.SelectedIndex)
    End Sub
End Class
