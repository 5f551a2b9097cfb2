Partial Public Class frmDBTriggers
    ''' <summary>
    ''' Reverse of EnableRetentionOnApp: points the application back at an ae_dl table (made from the
    ''' rows of its retention table when there is none), clears the retention flags and drops its trigger.
    ''' </summary>
    Private Sub DisableRetentionOnApp(ByVal AppId As Integer)
        Dim sql As String = ""
        Try
            If Not DoesTableExist("ae_dl" & AppId.ToString) Then
                sql = "select * into ae_dl" & AppId.ToString & " from ae_dlsd" & AppId.ToString
                _AdoCon.Execute(sql)
            End If
            sql = "update ae_apps set dlname=?, flags=flags & ? where appid=?"
            Dim cmd As New ADODB.Command With {.ActiveConnection = _AdoCon, .CommandText = sql}
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 64, "ae_dl" & AppId.ToString))
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, Not 69632))
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, AppId))
            cmd.Execute()
            DropTrigger("IM_RetentionTrigger_" & AppId.ToString)
        Catch ex As Exception
            LogEvent("Error occured disabling retention on app id " & AppId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to disable retention on app id " & AppId.ToString & ". Description=" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a copy of each deleted index row (ae_dt) and page row (ae_dl, or ae_dlsd when retention
    ''' is on) in IM_DeleteMod_AppId_Index / _Files with its UTC time stamp, through two delete
    ''' triggers; the reverse of DisableDeleteAuditing. Any other DBType does nothing.
    ''' </summary>
    Private Sub EnableDeleteAuditing(ByVal AppId As Integer, ByVal HasRetention As Boolean)
        If DBType <> DBTypes.SQL Then Exit Sub
        Dim Sources As New Dictionary(Of String, String) From {{"Index", "ae_dt" & AppId.ToString}, {"Files", If(HasRetention, "ae_dlsd", "ae_dl") & AppId.ToString}}
        Dim sql As String = ""
        For Each Source In Sources
            Dim AuditTable As String = "IM_DeleteMod_" & AppId.ToString & "_" & Source.Key
            Try
                If Not DoesTableExist(AuditTable) Then
                    sql = "select *, getutcdate() as tsstamp into " & AuditTable & " from " & Source.Value & " where 1=0"
                    _AdoCon.Execute(sql)
                End If
                DropTrigger("IM_DeleteTrigger_" & AppId.ToString & "_" & Source.Key)
                sql = "CREATE TRIGGER [IM_DeleteTrigger_" & AppId.ToString & "_" & Source.Key & "] ON " & Source.Value & vbCrLf
                sql &= "FOR DELETE" & vbCrLf & "AS" & vbCrLf
                sql &= "insert into " & AuditTable & " select *, getutcdate() from deleted" & vbCrLf
                _AdoCon.Execute(sql)
            Catch ex As Exception
                LogEvent("Error occured enabling delete auditing on app id " & AppId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                MsgBox("Failed to enable delete auditing on table [" & Source.Value & "]. Description=" & ex.Message)
            End Try
        Next
    End Sub
End Class
