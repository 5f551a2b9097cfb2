Namespace Database1DataSetTableAdapters
    ''' <summary>
    ''' The table adapter of Database1DataSet's UserPermissions table that the login form holds. It
    ''' fills nothing: only the member the form sets is here.
    ''' </summary>
    Partial Public Class UserPermissionsTableAdapter
        Inherits System.ComponentModel.Component
        Public Property ClearBeforeFill As Boolean
    End Class
End Namespace
