' Extends the generated typed dataset by handling the Query1 table's row-changing event and the
' LicenseLogFile table's column-changing event through Handles clauses.
Partial Class Database1DataSet

    Partial Public Class Query1DataTable

        ''' <summary>
        ''' Raised before a Query1 row change is committed; the body takes no action, so the change
        ''' proceeds as made.
        ''' </summary>
        Private Sub Query1DataTable_Query1RowChanging(sender As Object, e As Query1RowChangeEvent) Handles Me.Query1RowChanging

        End Sub

    End Class

End Class

Partial Public Class Database1DataSet

    Partial Class LicenseLogFileDataTable

        ''' <summary>
        ''' Raised before each LicenseLogFile column value is set; nothing here alters the proposed
        ''' value.
        ''' </summary>
        Private Sub LicenseLogFileDataTable_ColumnChanging(sender As Object, e As DataColumnChangeEventArgs) Handles Me.ColumnChanging

        End Sub

    End Class

End Class
