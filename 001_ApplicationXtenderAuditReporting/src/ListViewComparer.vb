' Sorts ListView items by the text of one column, in ascending or descending order, as an
' IComparer. The column and order are fixed at construction. The public NumericFields and
' DateFields arrays hold one flag per column, and these flags pick numeric, date or plain string
' comparison. Numeric values come from GetValue, which strips everything except digits and
' periods.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Collections

Public Class ListViewComparer
    Implements IComparer
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder
    Public NumericFields() As Boolean
    Public DateFields() As Boolean

    Sub New(ByVal column_number As Integer, _
        ByVal sort_order As SortOrder)
        ' Initialize the column number and sort order.
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    ' Compare the items in the appropriate column
    ' for objects x and y.
    Public Function Compare(ByVal x As Object, _
        ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare

        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

        Dim col_text_x As String
        Dim col_text_y As String

        ' Items with fewer subitems than the column index sort as if that column held empty text.
        If item_x.SubItems.Count <= m_ColumnNumber Then
            col_text_x = ""
        Else
            col_text_x = item_x.SubItems(m_ColumnNumber).Text
        End If
        If item_y.SubItems.Count <= m_ColumnNumber Then
            col_text_y = ""
        Else
            col_text_y = item_y.SubItems(m_ColumnNumber).Text
        End If

        ' The flag arrays are created or grown on first use so that indexing by the column is
        ' always in range, and new slots stay False, which means plain string comparison.
        If DateFields Is Nothing Then
            ReDim DateFields(0 To m_ColumnNumber)
        End If
        If NumericFields Is Nothing Then
            ReDim NumericFields(0 To m_ColumnNumber)
        End If
        If UBound(NumericFields) < m_ColumnNumber Then
            ReDim Preserve NumericFields(0 To m_ColumnNumber)
            NumericFields(m_ColumnNumber) = False
        End If
        If UBound(DateFields) < m_ColumnNumber Then
            ReDim Preserve DateFields(0 To m_ColumnNumber)
            DateFields(m_ColumnNumber) = False
        End If

        ' Numbers are formatted as fixed-width, zero-padded text and then compared as strings, so
        ' 9 and 12 become ...09.00000000 and ...12.00000000, and 9 sorts first.
        If NumericFields(m_ColumnNumber) Then
            If m_SortOrder = SortOrder.Ascending Then
                Return String.Compare(Format(GetValue(col_text_x), "000000000000000000.00000000"), Format(GetValue(col_text_y), "000000000000000000.00000000"))
            Else
                Return String.Compare(Format(GetValue(col_text_y), "000000000000000000.00000000"), Format(GetValue(col_text_x), "000000000000000000.00000000"))
            End If
        ElseIf DateFields(m_ColumnNumber) And IsDate(col_text_x) And IsDate(col_text_y) Then
            If m_SortOrder = SortOrder.Ascending Then
                Return Date.Compare(CDate(col_text_x), CDate(col_text_y))
            Else
                Return Date.Compare(CDate(col_text_y), CDate(col_text_x))
            End If
        Else
            ' Get the sub-item values.
            If m_SortOrder = SortOrder.Ascending Then
                Return String.Compare(col_text_x, col_text_y)
            Else
                Return String.Compare(col_text_y, col_text_x)
            End If
        End If

    End Function
    ''' <summary>
    ''' Keeps only digits and periods, so "$1,234.5" gives 1234.5. With UseSymbols, a final k or K
    ''' after digits appends "000", so "5k" gives 5000, but Compare never sets it.
    ''' </summary>
    Private Function GetValue(ByVal inString As String, Optional ByVal UseSymbols As Boolean = False) As Double
        Dim temp As String = ""
        Dim CharVal As Integer = Nothing
        For I As Integer = 1 To inString.Length
            CharVal = Asc(Mid(inString, I, 1))
            If CharVal >= 48 And CharVal <= 57 Or CharVal = 46 Then
                temp &= Chr(CharVal)
            ElseIf (CharVal = 107 Or CharVal = 75) And temp <> "" And I = inString.Length And UseSymbols = True Then
                temp &= "000"
                Exit For
            End If
        Next I

        ' Val stops at a second period, so "1.2.3" gives 1.2, and empty text gives 0.
        Return Val(temp)
    End Function

End Class
