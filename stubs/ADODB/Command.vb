' Stand-in for the ADODB COM library: Command with positional "?" parameters, run through the
' Connection stand-in (MySqlConnector on MariaDB).
Public Class Parameter
    Public Property Name As String = ""
    Public Property Type As DataTypeEnum
    Public Property Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput
    Public Property Size As Integer
    Public Property Value As Object = DBNull.Value
End Class

Public Class Parameters
    Friend ReadOnly List As New List(Of Parameter)
    Public Sub Append(ByVal Item As Object)
        List.Add(DirectCast(Item, Parameter))
    End Sub
End Class

Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String = ""
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdUnspecified
    Public Property CommandTimeout As Integer = 30
    Public ReadOnly Property Parameters As New Parameters

    Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adEmpty, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
        Dim p As New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size}
        If Value IsNot Nothing AndAlso Not TypeOf Value Is System.Reflection.Missing Then p.Value = Value
        Return p
    End Function

    ''' <summary>
    ''' This stub ignores the Parameters and Options arguments and always uses the appended
    ''' collection, unlike ADO, where a Parameters array passed here supplies the parameter values.
    ''' </summary>
    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByRef Parameters As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        If ActiveConnection Is Nothing Then Throw New InvalidOperationException("The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
        Dim n As Integer
        Dim rs As Recordset = ActiveConnection.Run(CommandText, Me.Parameters.List, n)
        RecordsAffected = n
        Return rs
    End Function
End Class
