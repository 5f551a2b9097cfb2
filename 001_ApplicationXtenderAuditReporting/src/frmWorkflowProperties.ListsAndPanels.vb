' Fills the workflow properties form's script, field and destination-application lists from the
' database through the shared ADO connection _AdoCon, and switches which action panel is visible.
' UpdateScripts and UpdateSourceFields clear their lists before refilling them, so calling either
' again replaces entries rather than appending. UpdateSourceFields rebuilds _SourceFields from the
' same rows as the field lists and relies on AppID and _AppNamesToID being set first. Choosing an
' action calls HideActionPanels before showing one, so at most one action panel is visible.
Imports ADODB

Partial Public Class frmWorkflowProperties
    Inherits System.Windows.Forms.Form

    Public Sub UpdateScripts()
        Me.lstAction_ScriptName.Items.Clear()
        ' The leading empty item lets a rule leave the script unselected, and it stays at index 0
        ' ahead of the script names in each list.
        Me.lstAction_ScriptName.Items.Add("")
        Me.lstExclusions_Script.Items.Clear()
        Me.lstExclusions_Script.Items.Add("")
        Me.lstConditions_Script.Items.Clear()
        Me.lstConditions_Script.Items.Add("")

        Dim rs As ADODB.Recordset = Nothing
        Try
            Dim ScriptName As String

            rs = _AdoCon.Execute("select [name] from IM_Scripts")
            Do Until rs.EOF
                ' TrimEnd drops any trailing spaces the column value is padded with before the
                ' name is shown.
                ScriptName = rs.Fields(0).Value.ToString().TrimEnd
                Me.lstAction_ScriptName.Items.Add(ScriptName)
                Me.lstExclusions_Script.Items.Add(ScriptName)
                Me.lstConditions_Script.Items.Add(ScriptName)

                rs.MoveNext()
            Loop
        Catch ex As Exception
            LogEvent("Error occured loading list of scripts. " & vbNewLine & "Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to load list of scripts. Description=" & ex.Message)
        Finally
            ' This runs on success and failure alike; the state check skips a recordset that never
            ' opened or is already closed.
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        End Try
    End Sub

    Public Sub UpdateSourceFields()
        Me.lstConditions_Field.Items.Clear()
        Me.lstExclusions_Field.Items.Clear()
        Me.lstAction_SetFieldName.Items.Clear()
        Me.lstAction_SetField_WhichField.Items.Clear()

        ' A fresh list is filled from the same rows as the four field lists, so its order matches
        ' their item order.
        Me._SourceFields = New List(Of String)

        Dim rs As ADODB.Recordset = Nothing
        Try
            Dim ColumnDescription As String

            ' A non-empty _DbScheme qualifies the table, so a value of "dbo" queries
            ' "dbo.ae_adefs"; ordering by colnum keeps every field list in column order.
            If ((Not _DbScheme Is Nothing) AndAlso (_DbScheme.Length > 0)) Then
                rs = _AdoCon.Execute("select * from " & _DbScheme & ".ae_adefs where appid=" & AppID.ToString & " order by colnum")
            Else
                rs = _AdoCon.Execute("select * from ae_adefs where appid=" & AppID.ToString & " order by colnum")
            End If

            Do Until rs.EOF
                ColumnDescription = rs.Fields("coldesc").Value.ToString().TrimEnd

                Me.lstAction_SetField_WhichField.Items.Add(ColumnDescription)
                Me.lstAction_SetFieldName.Items.Add(ColumnDescription)
                Me.lstExclusions_Field.Items.Add(ColumnDescription)
                Me.lstConditions_Field.Items.Add(ColumnDescription)
                Me._SourceFields.Add(ColumnDescription)
                rs.MoveNext()
            Loop
        Catch ex As Exception
            LogEvent("Error occured loading list of scripts. " & vbNewLine & "Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to load list of scripts. Description=" & ex.Message)
            ' On failure the destination application list is left unchanged, though Finally still
            ' closes the recordset.
            Exit Sub
        Finally
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        End Try

        Me.lstAction_DestApp.Items.Clear()

        For Each AppName As String In _AppNamesToID.AllKeys
            ' The key is lowercased before comparing, so the placeholder entry is skipped whatever
            ' its case.
            If (AppName.ToLower() <> "application not specified") Then
                Me.lstAction_DestApp.Items.Add(AppName)
            End If
        Next

    End Sub

    Private Sub lstAction_Perform_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstAction_Perform.SelectedIndexChanged
        HideActionPanels()

        Me.cmdAction_Apply.Visible = True
        Me.cmdAction_Cancel.Visible = True

        ' Matching uses the lowercased list text. "lock document" shows no panel but keeps Apply
        ' and Cancel visible, while unrecognised text hides both buttons.
        Select Case Me.lstAction_Perform.Text.ToLower()
            Case "delete document"
                Me.pnlAction_DeleteDocument.Visible = True
            Case "lock document"
            Case "move document"
                Me.pnlAction_MoveDocument.Visible = True
            Case "run script"
                Me.pnlAction_Script.Visible = True
            Case "send email"
                Me.pnlAction_SendEmail.Visible = True
            Case "set field value"
                Me.pnlActions_SetFieldValue.Visible = True
            Case Else
                Me.cmdAction_Apply.Visible = False
                Me.cmdAction_Cancel.Visible = False
        End Select
    End Sub

    Private Sub HideActionPanels()
        Me.pnlAction_DeleteDocument.Visible = False
        Me.pnlAction_MoveDocument.Visible = False
        Me.pnlAction_SendEmail.Visible = False
        Me.pnlActions_SetFieldValue.Visible = False
        Me.pnlAction_Script.Visible = False
    End Sub
End Class
