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
            Query(sql, "ae_dl" & AppId.ToString, Not 69632, AppId)
            DropTrigger("IM_RetentionTrigger_" & AppId.ToString)
        Catch ex As Exception
            LogEvent("Error occured disabling retention on app id " & AppId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to disable retention on app id " & AppId.ToString & ". Description=" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a copy of each deleted index row (ae_dt) and page row (ae_dl, or ae_dlsd when retention
    ''' is on) in IM_DeleteMod_AppId_Index / _Files with its UTC time stamp and the ReasonCode that
    ''' frmDeletedDocuments shows (2 when the deleting session set Context_Info 0x53535, as the
    ''' retention purges do, else 1), through two delete triggers; the reverse of
    ''' DisableDeleteAuditing. Any other DBType does nothing.
    ''' </summary>
    Private Sub EnableDeleteAuditing(ByVal AppId As Integer, ByVal HasRetention As Boolean)
        If DBType <> DBTypes.SQL Then Exit Sub
        Dim Kinds() As String = {"Index", "Files"}
        Dim Sources() As String = {"ae_dt" & AppId.ToString, If(HasRetention, "ae_dlsd", "ae_dl") & AppId.ToString}
        Dim sql As String = ""
        For i As Integer = 0 To 1
            Dim AuditTable As String = "IM_DeleteMod_" & AppId.ToString & "_" & Kinds(i)
            Try
                If Not DoesTableExist(AuditTable) Then
                    sql = "select *, getutcdate() as tsstamp, 1 as ReasonCode into " & AuditTable & " from " & Sources(i) & " where 1=0"
                    _AdoCon.Execute(sql)
                End If
                DropTrigger("IM_DeleteTrigger_" & AppId.ToString & "_" & Kinds(i))
                sql = "CREATE TRIGGER [IM_DeleteTrigger_" & AppId.ToString & "_" & Kinds(i) & "] ON " & Sources(i) & vbCrLf
                sql &= "FOR DELETE" & vbCrLf & "AS" & vbCrLf
                sql &= "insert into " & AuditTable & " select *, getutcdate(), case when Context_Info() = 0x53535 then 2 else 1 end from deleted" & vbCrLf
                _AdoCon.Execute(sql)
            Catch ex As Exception
                LogEvent("Error occured enabling delete auditing on app id " & AppId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                MsgBox("Failed to enable delete auditing on table [" & Sources(i) & "]. Description=" & ex.Message)
            End Try
        Next
    End Sub
End Class
