' Manages the workflow form's conditions, exclusions and workflow scripts. The New Script and Edit
' Script buttons read and write rows of the IM_Scripts table through ADO commands on the shared
' _AdoCon connection, and open the script engine's editor in between. The Apply, Edit and Remove
' buttons keep the Conditions and Exclusions collections in step with lstConditions and
' lstExclusions. Each entry is a WorkflowItemData whose Name is what the list shows and whose Data
' holds the panel's values by key. An edit is carried from its Edit click, through the list's
' selection handler, to Apply by the InConditionAdd, InConditionUpdate, InExclusionAdd and
' InExclusionUpdate flags and by intSelectedCondition and intSelectedExclusion.
Partial Public Class frmWorkflowProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One condition or exclusion entry. Name is the text its list box shows, and Data holds Check
    ''' plus whichever of Field, Comparision, Value1, Value2 and Script the Apply handlers stored
    ''' for its check type.
    ''' </summary>
    Private Structure WorkflowItemData
        Dim Name As String
        Dim Data As Dictionary(Of String, String)
    End Structure

    ''' <summary>
    ''' Asks for an unused script name and opens the editor on a starter template. If the user
    ''' saves, it inserts the script into IM_Scripts and adds the name to all three script lists,
    ''' selecting it in lstExclusions_Script.
    ''' </summary>
    Private Sub cmdExclusions_NewScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclusions_NewScript.Click
        Dim ScriptName As String = ""

        ' Only a name that is already taken loops back. The box then reopens prefilled with the
        ' rejected name. A short entry ends the handler instead, and so does Cancel, which makes
        ' InputBox return an empty string that fails the length check.
        While True
            ScriptName = InputBox("What is the name you would like to use for this script?", , ScriptName)
            If ScriptName Is Nothing Then Return

            ' A 4-character name such as "Test" shows this message and ends the handler without
            ' reopening the box.
            If ScriptName.Length < 5 Then
                MsgBox("You must specify a name of at least 5 characters.")
                Return
            End If

            Dim cmdCheck As New ADODB.Command()
            cmdCheck.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmdCheck.ActiveConnection = _AdoCon
            ' An exact match, so % and _ in the typed name are compared as themselves and only a
            ' script with that very name refuses it.
            cmdCheck.CommandText = "select code from IM_Scripts where Name=?"
            ' The parameter is sized to the name's length, so "Invoice" gives 7. The floor of 1
            ' never applies here, because the length check has already required at least 5
            ' characters.
            Dim prmCheck As ADODB.Parameter = cmdCheck.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, ScriptName.Length))
            cmdCheck.Parameters.Append(prmCheck)
            prmCheck.Value = ScriptName
            Dim rsCheck As ADODB.Recordset = cmdCheck.Execute()
            ' Any returned row means the name is taken. The recordset is closed before looping, so
            ' each pass opens and closes its own.
            If rsCheck.EOF = False Then
                rsCheck.Close() : rsCheck = Nothing
                MsgBox("There is already a script with the name '" & ScriptName & "'. Please choose a new name.")
                Continue While
            End If
            rsCheck.Close() : rsCheck = Nothing
            Exit While
        End While

        ' The engine is created only after a free name is found. Every path out of the handler
        ' below disposes it, including the save-failure path.
        Dim script As New BelmeTec.ScriptEngine(BelmeTec.ScriptEngine.ScriptLanguage.VB)
        script.ScriptType = BelmeTec.ScriptEngine.ScriptTypeEnum.BasicWorkflowScript

        ' Builds the starter source: a class implementing the workflow script interface, with a
        ' RunScript that takes the Fields dictionary ByRef, returns Boolean and is left for the
        ' user to fill in.
        Dim scriptBuilder As New System.Text.StringBuilder(8)
        scriptBuilder.AppendLine("Imports System")
        scriptBuilder.AppendLine("Imports System.Collections")
        scriptBuilder.AppendLine("Imports System.Collections.Generic")
        scriptBuilder.AppendLine("")
        scriptBuilder.AppendLine("Public Class BasicWorkflowScript")
        scriptBuilder.AppendLine("    Implements ImageMentor.BasicWorkflowScript")
        scriptBuilder.AppendLine("")
        scriptBuilder.AppendLine("    Public Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean Implements ImageMentor.BasicWorkflowScript.RunScript")
        scriptBuilder.AppendLine(vbTab & vbTab)
        scriptBuilder.AppendLine(vbTab & vbTab & "' TODO: Add your code here")
        scriptBuilder.AppendLine(vbTab & vbTab)
        scriptBuilder.AppendLine("    End Function")
        scriptBuilder.AppendLine("End Class")

        script.ScriptCode = scriptBuilder.ToString()
        script.ScriptName = ScriptName

        ' WantsSave is read only after the editor returns, so the insert below follows what the
        ' user chose in the editor.
        script.ShowEditor("")

        If script.WantsSave = True Then
            Try
                Dim cmdAddScript As New ADODB.Command()
                cmdAddScript.CommandType = ADODB.CommandTypeEnum.adCmdText
                cmdAddScript.ActiveConnection = _AdoCon
                ' On Oracle the ID comes from the IM_Scripts_seq sequence. The other insert names
                ' no ID column. Both statements take the same six ? parameters in the same order.
                If _DbType = DBTypes.Oracle Then
                    cmdAddScript.CommandText = "insert into IM_Scripts (ID,[Name],[Desc],[Active],LastModified,ModifiedBy,[Code]) values (IM_Scripts_seq.NEXTVAL,?,?,?,?,?,?)"
                Else
                    cmdAddScript.CommandText = "insert into IM_Scripts ([Name],[Desc],[Active],LastModified,ModifiedBy,[Code]) values (?,?,?,?,?,?)"
                End If

                ' ADO binds these parameters by position to the ? marks, so they must be appended
                ' in column order: Name, Desc, Active, LastModified, ModifiedBy, Code. Name goes
                ' in as a fixed 60-character value.
                Dim cmdName As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60)
                cmdAddScript.Parameters.Append(cmdName)
                cmdName.Value = ScriptName

                Dim cmdDesc As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 2048)
                cmdAddScript.Parameters.Append(cmdDesc)
                cmdDesc.Value = ""

                ' Active is 1 only when a compiled script exists and the compile reported no
                ' errors. A script that failed to compile is still saved, but stored inactive.
                ' SaveEditedScript applies the same rule on an update.
                Dim cmdActive As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 1)
                cmdAddScript.Parameters.Append(cmdActive)
                If Not script.CompiledScript Is Nothing AndAlso (script.CompilerResults.Errors Is Nothing OrElse script.CompilerResults.Errors.Count < 1) Then
                    cmdActive.Value = 1
                Else
                    cmdActive.Value = 0
                End If

                Dim cmdLastModified As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adDBTimeStamp, ADODB.ParameterDirectionEnum.adParamInput)
                cmdAddScript.Parameters.Append(cmdLastModified)
                ' The time is stored in UTC, as SaveEditedScript also does when it updates a
                ' script.
                cmdLastModified.Value = Now.ToUniversalTime

                Dim cmdModifiedBy As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60)
                cmdAddScript.Parameters.Append(cmdModifiedBy)
                cmdModifiedBy.Value = My.User.Name

                ' The parameter is sized to the code's exact length, so the whole edited text is
                ' sent.
                Dim cmdCode As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, script.ScriptCode.Length)
                cmdAddScript.Parameters.Append(cmdCode)
                cmdCode.Value = script.ScriptCode

                cmdAddScript.Execute()

                ' The lists change only after Execute succeeds, so a failed insert adds no name.
                ' The name goes into the condition, exclusion and action lists alike, so every
                ' picker offers it at once.
                lstAction_ScriptName.Items.Add(ScriptName)
                lstConditions_Script.Items.Add(ScriptName)
                lstExclusions_Script.Items.Add(ScriptName)
                lstExclusions_Script.Text = ScriptName
            Catch ex As Exception
                ' On failure the error and its stack are logged and shown. The engine is disposed
                ' here because the Return skips the Dispose at the end of the handler.
                LogEvent("Error occured saving script. " & vbCrLf & _
                         "Description= " & ex.Message & vbCrLf & _
                         "Stack: " & ex.StackTrace, LogLevel.Standard)
                MsgBox("Failed to save script. Description=" & ex.Message)
                script.Dispose()
                Return
            End Try
        End If


        script.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the selected script's code by exact name, opens it in the editor and stores what the
    ''' editor saved; every return below disposes the engine first.
    ''' </summary>
    Private Sub cmdExclusions_EditScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclusions_EditScript.Click
        ' The engine is created before the lookup, so both the not-found path and the exception
        ' path must dispose it themselves.
        Dim script As New BelmeTec.ScriptEngine(BelmeTec.ScriptEngine.ScriptLanguage.VB)
        script.ScriptType = BelmeTec.ScriptEngine.ScriptTypeEnum.BasicWorkflowScript

        Dim rsCheck As ADODB.Recordset
        Try
            Dim cmdCheck As New ADODB.Command()
            cmdCheck.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmdCheck.ActiveConnection = _AdoCon
            cmdCheck.CommandText = "select code from IM_Scripts where Name=?"
            ' The lookup uses the text shown in lstExclusions_Script as an exact name, the same
            ' kind of match the new-script check makes.
            Dim prmCheck As ADODB.Parameter = cmdCheck.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, lstExclusions_Script.Text.Length))
            cmdCheck.Parameters.Append(prmCheck)
            prmCheck.Value = lstExclusions_Script.Text
            rsCheck = cmdCheck.Execute()
            ' No row means the shown name matches no stored script. The user is told, and no
            ' editor opens.
            If rsCheck.EOF = True Then
                rsCheck.Close()
                rsCheck = Nothing
                script.Dispose()
                MsgBox("Failed to load script. Description = Script not found.")
                Return
            End If
            ' Trailing whitespace is dropped from the stored code before it reaches the editor.
            ' When the editor saves, SaveEditedScript writes the trimmed text back.
            script.ScriptCode = rsCheck.Fields("code").Value.ToString.TrimEnd()
            rsCheck.Close() : rsCheck = Nothing
        Catch ex As Exception
            LogEvent("Error occured loading script [" & lstExclusions_Script.Text & "]. " & vbCrLf & _
                     "Description= " & ex.Message & vbCrLf & _
                     "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to load script [" & lstExclusions_Script.Text & "]. Description=" & ex.Message)
            script.Dispose()
            Return
        End Try

        ' The name must be the one looked up, because SaveEditedScript finds the row to update by
        ' ScriptName.
        script.ScriptName = lstExclusions_Script.Text
        script.ShowEditor("")
        ' SaveEditedScript checks WantsSave itself, so closing the editor without saving writes
        ' nothing. The Dispose that follows runs either way.
        SaveEditedScript(script)
        script.Dispose()
    End Sub

    ''' <summary>
    ''' Takes the same steps as the exclusion New Script button, except that the new name ends up
    ''' selected in lstAction_ScriptName rather than in the exclusion list.
    ''' </summary>
    Private Sub cmdActions_NewScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActions_NewScript.Click
        Dim ScriptName As String = ""

        While True
            ScriptName = InputBox("What is the name you would like to use for this script?", , ScriptName)
            If ScriptName Is Nothing Then Return

            If ScriptName.Length < 5 Then
                MsgBox("You must specify a name of at least 5 characters.")
                Return
            End If

            Dim cmdCheck As New ADODB.Command()
            cmdCheck.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmdCheck.ActiveConnection = _AdoCon
            ' An exact match, as for exclusion scripts.
            cmdCheck.CommandText = "select code from IM_Scripts where Name=?"
            ' The size follows the name's length, as in the exclusion check, so "Approve" gives 7.
            Dim prmCheck As ADODB.Parameter = cmdCheck.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, ScriptName.Length))
            cmdCheck.Parameters.Append(prmCheck)
            prmCheck.Value = ScriptName
            Dim rsCheck As ADODB.Recordset = cmdCheck.Execute()
            If rsCheck.EOF = False Then
                rsCheck.Close() : rsCheck = Nothing
                MsgBox("There is already a script with the name '" & ScriptName & "'. Please choose a new name.")
                Continue While
            End If
            rsCheck.Close() : rsCheck = Nothing
            Exit While
        End While

        Dim script As New BelmeTec.ScriptEngine(BelmeTec.ScriptEngine.ScriptLanguage.VB)
        script.ScriptType = BelmeTec.ScriptEngine.ScriptTypeEnum.BasicWorkflowScript

        Dim scriptBuilder As New System.Text.StringBuilder(8)
        scriptBuilder.AppendLine("Imports System")
        scriptBuilder.AppendLine("Imports System.Collections")
        scriptBuilder.AppendLine("Imports System.Collections.Generic")
        scriptBuilder.AppendLine("")
        scriptBuilder.AppendLine("Public Class BasicWorkflowScript")
        scriptBuilder.AppendLine("    Implements ImageMentor.BasicWorkflowScript")
        scriptBuilder.AppendLine("")
        scriptBuilder.AppendLine("    Public Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean Implements ImageMentor.BasicWorkflowScript.RunScript")
        scriptBuilder.AppendLine(vbTab & vbTab)
        scriptBuilder.AppendLine(vbTab & vbTab & "' TODO: Add your code here")
        scriptBuilder.AppendLine(vbTab & vbTab)
        scriptBuilder.AppendLine("    End Function")
        scriptBuilder.AppendLine("End Class")

        script.ScriptCode = scriptBuilder.ToString()
        script.ScriptName = ScriptName

        script.ShowEditor("")

        ' The insert below matches the exclusion version column for column, Oracle sequence branch
        ' included.
        If script.WantsSave = True Then
            Try
                Dim cmdAddScript As New ADODB.Command()
                cmdAddScript.CommandType = ADODB.CommandTypeEnum.adCmdText
                cmdAddScript.ActiveConnection = _AdoCon
                If _DbType = DBTypes.Oracle Then
                    cmdAddScript.CommandText = "insert into IM_Scripts (ID,[Name],[Desc],[Active],LastModified,ModifiedBy,[Code]) values (IM_Scripts_seq.NEXTVAL,?,?,?,?,?,?)"
                Else
                    cmdAddScript.CommandText = "insert into IM_Scripts ([Name],[Desc],[Active],LastModified,ModifiedBy,[Code]) values (?,?,?,?,?,?)"
                End If

                Dim cmdName As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60)
                cmdAddScript.Parameters.Append(cmdName)
                cmdName.Value = ScriptName

                Dim cmdDesc As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 2048)
                cmdAddScript.Parameters.Append(cmdDesc)
                cmdDesc.Value = ""

                Dim cmdActive As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 1)
                cmdAddScript.Parameters.Append(cmdActive)
                If Not script.CompiledScript Is Nothing AndAlso (script.CompilerResults.Errors Is Nothing OrElse script.CompilerResults.Errors.Count < 1) Then
                    cmdActive.Value = 1
                Else
                    cmdActive.Value = 0
                End If

                Dim cmdLastModified As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adDBTimeStamp, ADODB.ParameterDirectionEnum.adParamInput)
                cmdAddScript.Parameters.Append(cmdLastModified)
                cmdLastModified.Value = Now.ToUniversalTime

                Dim cmdModifiedBy As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60)
                cmdAddScript.Parameters.Append(cmdModifiedBy)
                cmdModifiedBy.Value = My.User.Name

                Dim cmdCode As ADODB.Parameter = cmdAddScript.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, script.ScriptCode.Length)
                cmdAddScript.Parameters.Append(cmdCode)
                cmdCode.Value = script.ScriptCode

                cmdAddScript.Execute()

                ' The names are added in a different order from the exclusion handler, but the
                ' outcome is the same: all three lists gain the name, and the action list shows
                ' it.
                lstConditions_Script.Items.Add(ScriptName)
                lstExclusions_Script.Items.Add(ScriptName)
                lstAction_ScriptName.Items.Add(ScriptName)
                lstAction_ScriptName.Text = ScriptName
            Catch ex As Exception
                LogEvent("Error occured saving script. " & vbCrLf & _
                         "Description= " & ex.Message & vbCrLf & _
                         "Stack: " & ex.StackTrace, LogLevel.Standard)
                MsgBox("Failed to save script. Description=" & ex.Message)
                script.Dispose()
                Return
            End Try
        End If


        script.Dispose()
    End Sub

    ''' <summary>
    ''' Writes an edited script's code back to IM_Scripts (by its name) when the editor was left
    ''' with Save, stored active only when it compiled without errors, as a new script is.
    ''' </summary>
    Private Sub SaveEditedScript(ByVal script As BelmeTec.ScriptEngine)
        ' Nothing is written when the editor was closed without Save.
        If Not script.WantsSave Then Return
        Try
            Dim cmd As New ADODB.Command With {.CommandType = ADODB.CommandTypeEnum.adCmdText, .ActiveConnection = _AdoCon,
                .CommandText = "update IM_Scripts set [Code]=?, [Active]=?, LastModified=?, ModifiedBy=? where [Name]=?"}
            ' The fifth CreateParameter argument sets each value directly. Append order follows
            ' the ? marks: Code, Active, LastModified, ModifiedBy, then the Name used in the where
            ' clause.
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, script.ScriptCode.Length), script.ScriptCode))
            ' The Active value is 1 only for a compiled script with no errors, otherwise 0, the
            ' same rule the insert uses for a new script.
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 1, If(Not script.CompiledScript Is Nothing AndAlso (script.CompilerResults.Errors Is Nothing OrElse script.CompilerResults.Errors.Count < 1), 1, 0)))
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adDBTimeStamp, ADODB.ParameterDirectionEnum.adParamInput, 0, Now.ToUniversalTime))
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60, My.User.Name))
            ' The name used to find the row is bound as a 60-character fixed value, the same way
            ' the insert binds Name.
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60, script.ScriptName))
            cmd.Execute()
        Catch ex As Exception
            ' A failed update is logged and shown but not rethrown, so the calling Edit handler
            ' still disposes the engine afterwards.
            LogEvent("Error occured saving script. " & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to save script. Description=" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same load, edit and save sequence as the exclusion Edit Script button, driven by
    ''' the name shown in lstAction_ScriptName.
    ''' </summary>
    Private Sub cmdActions_EditScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActions_EditScript.Click
        Dim script As New BelmeTec.ScriptEngine(BelmeTec.ScriptEngine.ScriptLanguage.VB)
        script.ScriptType = BelmeTec.ScriptEngine.ScriptTypeEnum.BasicWorkflowScript

        Dim rsCheck As ADODB.Recordset
        Try
            Dim cmdCheck As New ADODB.Command()
            cmdCheck.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmdCheck.ActiveConnection = _AdoCon
            cmdCheck.CommandText = "select code from IM_Scripts where Name=?"
            Dim prmCheck As ADODB.Parameter = cmdCheck.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, lstAction_ScriptName.Text.Length))
            cmdCheck.Parameters.Append(prmCheck)
            prmCheck.Value = lstAction_ScriptName.Text
            rsCheck = cmdCheck.Execute()
            If rsCheck.EOF = True Then
                rsCheck.Close()
                rsCheck = Nothing
                script.Dispose()
                MsgBox("Failed to load script. Description = Script not found.")
                Return
            End If
            ' As in the exclusion edit, trailing whitespace is trimmed before the code is handed
            ' to the editor.
            script.ScriptCode = rsCheck.Fields("code").Value.ToString.TrimEnd()
            rsCheck.Close() : rsCheck = Nothing
        Catch ex As Exception
            LogEvent("Error occured loading script [" & lstAction_ScriptName.Text & "]. " & vbCrLf & _
                     "Description= " & ex.Message & vbCrLf & _
                     "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to load script [" & lstAction_ScriptName.Text & "]. Description=" & ex.Message)
            script.Dispose()
            Return
        End Try

        script.ScriptName = lstAction_ScriptName.Text
        script.ShowEditor("")
        SaveEditedScript(script)
        script.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a condition from the panel and appends it to Conditions and lstConditions, or on an
    ''' edit puts it in place of the condition edited.
    ''' Name is the check text plus the field or script name, so check "Include" and field "Invoice"
    ''' give "Include Invoice".
    ''' </summary>
    Private Sub cmdConditions_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConditions_Apply.Click
        ' Apply acts only while an add or an update is in progress, so a click after the panel has
        ' closed changes nothing.
        If InConditionAdd Or InConditionUpdate Then
            Dim newItem As New WorkflowItemData
            Dim data As New Dictionary(Of String, String)
            newItem.Data = data

            newItem.Name = lstConditions_Check.Text
            ' Check is always stored. Which other keys exist depends on the check type, and
            ' ShowItemData later blanks the box for any key an entry lacks.
            newItem.Data.Add("Check", lstConditions_Check.Text)

            ' The check is matched in lower case, so "Field" and "FIELD" both take the field
            ' branch. Any other check stores only Check, and the Name is the check text alone.
            Select Case lstConditions_Check.Text.ToLower
                Case "field"
                    newItem.Name &= " " & lstConditions_Field.Text
                    newItem.Data.Add("Field", lstConditions_Field.Text)
                    newItem.Data.Add("Comparision", lstConditions_Compare.Text)
                    newItem.Data.Add("Value1", lstConditions_Value1.Text)
                    ' Value2 is kept only for a between comparison, for example Value1 10 and
                    ' Value2 20. Any other comparison stores no Value2, even if its box still
                    ' holds text.
                    If lstConditions_Compare.Text.ToLower = "between" Then
                        newItem.Data.Add("Value2", lstConditions_Value2.Text)
                    End If
                ' A script check stores the chosen script name and appends it to Name, so "Script"
                ' plus "CheckTotals" gives "Script CheckTotals".
                Case "script"
                    newItem.Data.Add("Script", lstConditions_Script.Text)
                    newItem.Name &= " " & lstConditions_Script.Text
            End Select

            ' An edit replaces the condition it started on; the flags are cleared before the lists
            ' are rebuilt, so that no selection prompt runs.
            If InConditionAdd Then Conditions.Add(newItem) Else Conditions(intSelectedCondition) = newItem
            InConditionAdd = False
            InConditionUpdate = False
            RefreshConditions()

            ' The panel hides only after both lists have been rebuilt from the collections.
            pnlConditionsOptions.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the second value box and its label only for a between comparison, which matches when
    ''' Apply stores Value2.
    ''' </summary>
    Private Sub lstConditions_Compare_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstConditions_Compare.SelectedIndexChanged
        If lstConditions_Compare.Text.ToLower = "between" Then
            Label13.Visible = True
            lstConditions_Value2.Visible = True
        Else
            Label13.Visible = False
            lstConditions_Value2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the condition Apply, using Exclusions, intSelectedExclusion and pnlExclusionOptions.
    ''' RefreshConditions rebuilds the exclusion list together with the condition list.
    ''' </summary>
    Private Sub cmdExclusion_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclusion_Apply.Click
        If InExclusionAdd Or InExclusionUpdate Then
            Dim newItem As New WorkflowItemData
            Dim data As New Dictionary(Of String, String)
            newItem.Data = data

            newItem.Name = lstExclusions_Check.Text
            newItem.Data.Add("Check", lstExclusions_Check.Text)

            Select Case lstExclusions_Check.Text.ToLower
                Case "field"
                    newItem.Name &= " " & lstExclusions_Field.Text
                    newItem.Data.Add("Field", lstExclusions_Field.Text)
                    newItem.Data.Add("Comparision", lstExclusions_Compare.Text)
                    newItem.Data.Add("Value1", lstExclusions_Value1.Text)
                    If lstExclusions_Compare.Text.ToLower = "between" Then
                        newItem.Data.Add("Value2", lstExclusions_Value2.Text)
                    End If
                Case "script"
                    newItem.Name &= " " & lstExclusions_Script.Text
                    newItem.Data.Add("Script", lstExclusions_Script.Text)
            End Select

            ' On an update, the entry at intSelectedExclusion, the index saved by the Edit click,
            ' is replaced in place.
            If InExclusionAdd Then Exclusions.Add(newItem) Else Exclusions(intSelectedExclusion) = newItem
            InExclusionAdd = False
            InExclusionUpdate = False
            RefreshConditions()

            pnlExclusionOptions.Visible = False
        Else
        End If
    End Sub

    ''' <summary>
    ''' Removes the one selected condition from both Conditions and lstConditions. With zero or
    ''' several items selected it does nothing.
    ''' </summary>
    Private Sub cmdConditions_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConditions_Remove.Click
        Dim intSelectedItem As Integer

        If lstConditions.SelectedItems.Count <> 1 Then
            'no item selected
        Else
            If MsgBox("Are you sure you want to remove the selected item?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return
            ' The list index equals the collection index because RefreshConditions fills the list
            ' in collection order.
            intSelectedItem = lstConditions.SelectedIndices.Item(0)
            Conditions.RemoveAt(intSelectedItem)
            ' The row is removed directly rather than by a rebuild. The remaining rows keep their
            ' order, so later indexes still line up with Conditions.
            lstConditions.Items.RemoveAt(intSelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as removing a condition, applied to Exclusions and lstExclusions.
    ''' </summary>
    Private Sub cmdExclusion_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclusion_Remove.Click
        Dim intSelectedItem As Integer

        If lstExclusions.SelectedItems.Count <> 1 Then
            'no item selected
        Else
            If MsgBox("Are you sure you want to remove the selected item?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return
            intSelectedItem = lstExclusions.SelectedIndices.Item(0)
            Exclusions.RemoveAt(intSelectedItem)
            lstExclusions.Items.RemoveAt(intSelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Shows the second value box for exclusions only for a between comparison, as for conditions.
    ''' </summary>
    Private Sub lstExclusions_Compare_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstExclusions_Compare.SelectedIndexChanged
        If lstExclusions_Compare.Text.ToLower = "between" Then
            Label9.Visible = True
            lstExclusions_Value2.Visible = True
        Else
            Label9.Visible = False
            lstExclusions_Value2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Starts an update of the selected condition with its values shown; with nothing selected
    ''' (SelectedIndex -1) there is nothing to edit.
    ''' </summary>
    Private Sub cmdConditions_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConditions_Edit.Click
        ' The index is saved so Apply can write back to this slot and the selection handler can
        ' return the selection to it.
        intSelectedCondition = lstConditions.SelectedIndex
        If intSelectedCondition < 0 Then Return
        ' Clearing InConditionAdd ensures Apply replaces the entry rather than appending a new
        ' one.
        InConditionAdd = False
        InConditionUpdate = True
        ' The boxes go in the key order ShowItemData expects: check, field, compare, value 1,
        ' value 2, script.
        ShowItemData(Conditions(intSelectedCondition).Data, lstConditions_Check, lstConditions_Field, lstConditions_Compare, lstConditions_Value1, lstConditions_Value2, lstConditions_Script)
        pnlConditionsOptions.Visible = True
    End Sub

    ''' <summary>
    ''' During an add, this handler offers to drop the new exclusion. During an update, it offers to
    ''' forget the changes. At any other time a selection change does nothing here.
    ''' </summary>
    Private Sub lstExclusions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstExclusions.SelectedIndexChanged
        If InExclusionAdd Then
            ' Answering No keeps the add going, although the list selection has already moved.
            If MsgBox("Do you wish to cancel the new exclusion?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return

            InExclusionAdd = False
            pnlExclusionOptions.Hide()
            Return
        End If

        If InExclusionUpdate Then
            ' Restoring SelectedIndex re-enters this handler, so InExclusionUpdate is cleared around it.
            If MsgBox("Do you wish to forget changes to this item?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                InExclusionUpdate = False
                lstExclusions.SelectedIndex = intSelectedExclusion
                InExclusionUpdate = True
                Return
            End If

            ' Answering Yes ends the update. Nothing reached Exclusions, because only Apply stores
            ' changes.
            InExclusionUpdate = False
            pnlExclusionOptions.Hide()
            Return
        End If
    End Sub

    ''' <summary>
    ''' Same for exclusions.
    ''' </summary>
    Private Sub cmdExclusion_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclusion_Edit.Click
        ' Saved for Apply and for the selection handler, which restores the selection to this
        ' index when the user keeps editing.
        intSelectedExclusion = lstExclusions.SelectedIndex
        If intSelectedExclusion < 0 Then Return
        InExclusionAdd = False
        InExclusionUpdate = True
        ShowItemData(Exclusions(intSelectedExclusion).Data, lstExclusions_Check, lstExclusions_Field, lstExclusions_Compare, lstExclusions_Value1, lstExclusions_Value2, lstExclusions_Script)
        pnlExclusionOptions.Visible = True
    End Sub

    ''' <summary>
    ''' Fills a condition or exclusion panel from an entry's Check, Field, Comparision, Value1,
    ''' Value2 and Script (in that order of boxes); a key the entry lacks leaves its box empty.
    ''' </summary>
    Private Sub ShowItemData(ByVal Data As Dictionary(Of String, String), ByVal ParamArray Boxes() As ComboBox)
        ' Position k in Keys pairs with position k in Boxes, so callers must pass all six boxes in
        ' this order.
        Dim Keys() As String = {"Check", "Field", "Comparision", "Value1", "Value2", "Script"}
        For k As Integer = 0 To Keys.Length - 1
            ' A key the entry lacks, such as Value2 for an equals comparison, clears its box
            ' rather than leaving the previous entry's text.
            Boxes(k).Text = If(Data.ContainsKey(Keys(k)), Data(Keys(k)), "")
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the condition and exclusion lists from Conditions and Exclusions, as
    ''' RefreshActions does for the actions.
    ''' </summary>
    Private Sub RefreshConditions()
        ' Both lists are cleared and refilled in collection order, so row i shows the Name of
        ' entry i.
        lstConditions.Items.Clear()
        For i As Integer = 0 To Conditions.Count - 1
            lstConditions.Items.Add(Conditions(i).Name)
        Next
        lstExclusions.Items.Clear()
        For i As Integer = 0 To Exclusions.Count - 1
            lstExclusions.Items.Add(Exclusions(i).Name)
        Next
    End Sub

    ''' <summary>
    ''' Gives conditions the same add and update prompts that lstExclusions_SelectedIndexChanged
    ''' gives exclusions.
    ''' </summary>
    Private Sub lstConditions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstConditions.SelectedIndexChanged
        If InConditionAdd Then
            ' Answering No keeps the new condition's panel open, although the selection has moved.
            If MsgBox("Do you wish to cancel the new condition?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return

            InConditionAdd = False
            pnlConditionsOptions.Hide()
            Return
        End If

        If InConditionUpdate Then
            ' Setting SelectedIndex here raises this handler again, so InConditionUpdate is
            ' cleared around it.
            If MsgBox("Do you wish to forget changes to this item?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                InConditionUpdate = False
                lstConditions.SelectedIndex = intSelectedCondition
                InConditionUpdate = True
                Return
            End If

            ' Answering Yes drops the edit. Conditions is unchanged, because only Apply writes the
            ' entry back.
            InConditionUpdate = False
            pnlConditionsOptions.Hide()
            Return
        End If
    End Sub
End Class
