' Loads a stored workflow into the properties form and lets the user create or edit the scripts
' its conditions use. LoadWorkflow reads the workflow row into the form's fields, then reads the
' attribute rows for three sections. Each run of rows sharing a ParentName becomes one
' WorkflowItemData whose Data maps attribute names to values, filling Conditions, Exclusions and
' Actions. The new-script handler picks an unused name, opens the script editor on a template and
' inserts the result into IM_Scripts, then adds the name to the three script pickers. The edit
' handler loads a script's code by name into the editor and hands the engine to SaveEditedScript.
Imports ADODB
Imports System.Text

Partial Public Class frmWorkflowProperties
    Inherits System.Windows.Forms.Form

    Public Sub LoadWorkflow(ByVal ID As Integer)

        ' The lists are replaced before any query runs, so a load that fails part way leaves empty
        ' or partly filled lists rather than items from a previously loaded workflow.
        Actions = New List(Of WorkflowItemData)
        Conditions = New List(Of WorkflowItemData)
        Exclusions = New List(Of WorkflowItemData)

        Dim rs As ADODB.Recordset

        'Load basic info
        Dim sql As String = "select * from im_workflows where ID=" & ID.ToString
        ' Each section returns on failure, so later sections stay empty and the lists are not
        ' refreshed. WorkflowId is -1 only when the workflow row itself could not be read.
        Try
            ' ID is an Integer, so the concatenated filter can only hold digits.
            rs = _AdoCon.Execute(sql)
            ' EOF straight after Execute means no row matched the ID.
            If rs.EOF Then
                MsgBox("Failed to load workflow ID " & ID.ToString & ". No workflow with that ID was found in the system.")
                rs.Close()
                WorkflowId = -1
                Return
            End If
        Catch ex As Exception
            WorkflowId = -1
            LogEvent("Error occured loading workflow ID " & ID.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
            MsgBox("Failed to load workflow ID " & ID.ToString & ". Description=" & ex.Message)
            Return
        End Try

        Try
            ' WorkflowId takes the requested ID before the fields are read, so the section queries
            ' and error messages below all use it.
            WorkflowId = ID
            AppID = rs.Fields("appid").Value
            txtName.Text = rs.Fields("name").Value.ToString.TrimEnd
            txtDescription.Text = rs.Fields("desc").Value.ToString.TrimEnd
            lstTrigger.Text = rs.Fields("trigger").Value.ToString.TrimEnd
            ' Any stored value other than 1 leaves the option unchecked.
            optEnabled.Checked = IIf(rs.Fields("enabled").Value = 1, True, False)
            If Not IsDBNull(rs.Fields("lastmodified").Value) Then
                ' ToLocalTime treats a parsed value with no zone marker as UTC and shifts it into
                ' the machine's zone before display.
                Dim dt As DateTime = DateTime.Parse(rs.Fields("lastmodified").Value)
                dt = dt.ToLocalTime()
                txtLastUpdated.Text = dt.ToShortDateString & " " & dt.ToShortTimeString
            End If
            ' The result reads as date, time, then " by " and the user, or only "by" and the user
            ' when no timestamp was stored.
            If Not IsDBNull(rs.Fields("ModifiedBy").Value) Then
                If txtLastUpdated.Text.Length > 0 Then
                    txtLastUpdated.Text &= " by " & rs.Fields("ModifiedBy").Value.ToString.TrimEnd
                Else
                    txtLastUpdated.Text = "by " & rs.Fields("ModifiedBy").Value.ToString.TrimEnd
                End If
            End If
        Catch ex As Exception
            LogEvent("Error occured loading properties for Workflow ID " & WorkflowId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
            MsgBox("Failed to load properties for workflow ID " & WorkflowId.ToString & ". Description=" & ex.Message)
            Return
        End Try

        'Now get Conditions
        Try
            ' In these queries Section 1 holds conditions, 2 exclusions and 0 actions. Ordering by
            ' ParentName keeps each item's rows together, which the loop needs because it starts a
            ' new item only when ParentName changes.
            sql = "select * from IM_WFAttributes where WorkflowID=" & WorkflowId.ToString & " and Section=1 order by ParentName,AttrName,Part"
            ' The workflow recordset is closed before rs is pointed at the next query.
            rs.Close()
            rs = _AdoCon.Execute(sql)

            If Not rs.EOF Then
                ' Starting from an empty name makes the first non-blank ParentName open a new
                ' item, while the Add before it is skipped because nothing has been built yet.
                Dim CurrentScriptName As String = ""
                Dim Conditional As New WorkflowItemData
                Dim data As New Dictionary(Of String, String)

                While Not rs.EOF
                    ' Rows (A,x),(A,y),(B,z) give two items: when B arrives, A with {x,y} is
                    ' added, and B with {z} is added after the loop.
                    If Not CurrentScriptName = rs.Fields("ParentName").Value.ToString.TrimEnd Then 'Encountered new Condition
                        If Not CurrentScriptName Is Nothing AndAlso CurrentScriptName.Length > 0 Then
                            Conditions.Add(Conditional)
                        End If
                        CurrentScriptName = rs.Fields("ParentName").Value.ToString.TrimEnd
                        Conditional = New WorkflowItemData
                        data = New Dictionary(Of String, String)
                        Conditional.Name = CurrentScriptName
                        Conditional.Data = data
                    End If

                    ' A second row with the same AttrName under one ParentName makes
                    ' Dictionary.Add throw, which ends the load through the Catch below.
                    data.Add(rs.Fields("AttrName").Value.ToString.TrimEnd, rs.Fields("Value").Value.ToString.TrimEnd)

                    rs.MoveNext()
                End While
                ' The last item is added here because no later ParentName change triggers it. Rows
                ' whose ParentName trims to blank fill the unnamed placeholder, which this check
                ' leaves out.
                If Not Conditional.Name Is Nothing AndAlso Conditional.Name.Length > 0 Then
                    Conditions.Add(Conditional)
                End If
            End If
        Catch ex As Exception
            LogEvent("Error occured loading conditions for Workflow ID " & WorkflowId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
            MsgBox("Failed to load conditions for workflow ID " & WorkflowId.ToString & ". Description=" & ex.Message)
            Return
        End Try

        'Now get Exclusions
        Try
            ' Same grouping as the conditions section, applied to Section 2 rows.
            sql = "select * from IM_WFAttributes where WorkflowID=" & WorkflowId.ToString & " and Section=2 order by ParentName,AttrName,Part"
            rs.Close()
            rs = _AdoCon.Execute(sql)

            If Not rs.EOF Then
                Dim CurrentScriptName As String = ""
                Dim Exclusion As New WorkflowItemData
                Dim data As New Dictionary(Of String, String)

                While Not rs.EOF
                    If Not CurrentScriptName = rs.Fields("ParentName").Value.ToString.TrimEnd Then 'Encountered new Exclusion
                        If Not CurrentScriptName Is Nothing AndAlso CurrentScriptName.Length > 0 Then
                            Exclusions.Add(Exclusion)
                        End If
                        CurrentScriptName = rs.Fields("ParentName").Value.ToString.TrimEnd
                        Exclusion = New WorkflowItemData
                        data = New Dictionary(Of String, String)
                        Exclusion.Name = CurrentScriptName
                        Exclusion.Data = data
                    End If

                    ' A duplicate AttrName under one exclusion throws here, just as with
                    ' conditions.
                    data.Add(rs.Fields("AttrName").Value.ToString.TrimEnd, rs.Fields("Value").Value.ToString.TrimEnd)

                    rs.MoveNext()
                End While
                If Not Exclusion.Name Is Nothing AndAlso Exclusion.Name.Length > 0 Then
                    Exclusions.Add(Exclusion)
                End If
            End If
        Catch ex As Exception
            LogEvent("Error occured loading exlusions for Workflow ID " & WorkflowId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
            MsgBox("Failed to load exlusion for workflow ID " & WorkflowId.ToString & ". Description=" & ex.Message)
            Return
        End Try

        'Now get Actions
        Try
            ' Same grouping again for Section 0 rows. Actions load last, so the refresh below runs
            ' only if every section succeeded.
            sql = "select * from IM_WFAttributes where WorkflowID=" & WorkflowId.ToString & " and Section=0 order by ParentName,AttrName,Part"
            rs.Close()
            rs = _AdoCon.Execute(sql)

            If Not rs.EOF Then
                Dim CurrentScriptName As String = ""
                Dim Action As New WorkflowItemData
                Dim data As New Dictionary(Of String, String)

                While Not rs.EOF
                    If Not CurrentScriptName = rs.Fields("ParentName").Value.ToString.TrimEnd Then 'Encountered new Action
                        If Not CurrentScriptName Is Nothing AndAlso CurrentScriptName.Length > 0 Then
                            Actions.Add(Action)
                        End If
                        CurrentScriptName = rs.Fields("ParentName").Value.ToString.TrimEnd
                        Action = New WorkflowItemData
                        data = New Dictionary(Of String, String)
                        Action.Name = CurrentScriptName
                        Action.Data = data
                    End If

                    data.Add(rs.Fields("AttrName").Value.ToString.TrimEnd, rs.Fields("Value").Value.ToString.TrimEnd)

                    rs.MoveNext()
                End While
                If Not Action.Name Is Nothing AndAlso Action.Name.Length > 0 Then
                    Actions.Add(Action)
                End If
            End If
            ' Only this last recordset is closed inside the Try; earlier ones are closed as the
            ' next query starts.
            rs.Close()
        Catch ex As Exception
            LogEvent("Error occured loading actions for Workflow ID " & WorkflowId.ToString & ". " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
            MsgBox("Failed to load actions for workflow ID " & WorkflowId.ToString & ". Description=" & ex.Message)
            Return
        End Try

        ' Both displays refresh from the lists just built; no exclusion refresh is called here.
        RefreshActions()
        RefreshConditions()

    End Sub

    Private Sub cmdConditions_NewScript_Click(sender As Object, e As System.EventArgs) Handles cmdConditions_NewScript.Click
        Dim scriptname As String = ""
        Dim rs As Recordset = Nothing

        ' The loop repeats only when the name is already taken, prompting again with the rejected
        ' name filled in. A name under 5 characters ends the handler instead.
        While 1 = 1
            scriptname = InputBox("What is the name you would like to use for this script?", , scriptname)
            If scriptname Is Nothing Then Return
            If scriptname.Length < 5 Then
                MsgBox("You must specify a name of at least 5 characters.")
                Return
            End If
            ' Single quotes are doubled so the name stays inside the SQL string literal.
            rs = _AdoCon.Execute("select code from IM_Scripts where Name='" & scriptname.Replace("'", "''") & "'")
            If Not rs.EOF Then
                rs.Close()
                rs = Nothing
                MsgBox("There is already a script with the name '" & scriptname & "'. Please choose a new name.")
            Else
                Exit While
            End If
        End While

        ' Leaving the loop means the last recordset was empty but still open, so it is closed
        ' here.
        rs.Close()
        rs = Nothing

        ' The editor opens on a template class implementing ImageMentor.BasicWorkflowScript. Its
        ' RunScript takes the fields dictionary ByRef and returns a Boolean.
        Dim engine As New BelmeTec.ScriptEngine(BelmeTec.ScriptEngine.ScriptLanguage.VB)
        engine.ScriptType = BelmeTec.ScriptEngine.ScriptTypeEnum.BasicWorkflowScript
        Dim sb As New StringBuilder(8)
        sb.AppendLine("Imports System")
        sb.AppendLine("Imports System.Collections")
        sb.AppendLine("Imports System.Collections.Generic")
        sb.AppendLine("")
        sb.AppendLine("Public Class BasicWorkflowScript")
        sb.AppendLine("    Implements ImageMentor.BasicWorkflowScript")
        sb.AppendLine("")
        sb.AppendLine("    Public Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean Implements ImageMentor.BasicWorkflowScript.RunScript")
        sb.AppendLine("" & vbTab & vbTab & "")
        sb.AppendLine("" & vbTab & vbTab & "' TODO: Add your code here")
        sb.AppendLine("" & vbTab & vbTab & "")
        sb.AppendLine("    End Function")
        sb.AppendLine("End Class")
        engine.ScriptCode = sb.ToString
        engine.ScriptName = scriptname
        engine.ShowEditor("")
        ' Nothing is inserted when the user leaves the editor without asking to save.
        If engine.WantsSave Then
            Try
                Dim cmd As New Command
                cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
                cmd.ActiveConnection = _AdoCon
                ' The Oracle statement draws ID from the IM_Scripts_seq sequence. The other
                ' statement leaves ID out of its column list.
                If _DbType = modMain.DBTypes.Oracle Then
                    cmd.CommandText = "insert into IM_Scripts (ID,[Name],[Desc],[Active],LastModified,ModifiedBy,[Code]) values (IM_Scripts_seq.NEXTVAL,?,?,?,?,?,?)"
                Else
                    cmd.CommandText = "insert into IM_Scripts ([Name],[Desc],[Active],LastModified,ModifiedBy,[Code]) values (?,?,?,?,?,?)"
                End If

                ' The parameters are positional, so they must be appended in the order of the ?
                ' markers: Name, Desc, Active, LastModified, ModifiedBy, Code.
                Dim p As Parameter = cmd.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60, System.Reflection.Missing.Value)
                cmd.Parameters.Append(p)
                p.Value = scriptname
                p = cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 2048, System.Reflection.Missing.Value)
                cmd.Parameters.Append(p)
                p.Value = ""
                p = cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 1, System.Reflection.Missing.Value)
                cmd.Parameters.Append(p)
                ' Active is 1 only when a compiled script exists and the compiler reported no
                ' errors. A script that failed to compile is still saved, with Active set to 0.
                If Not engine.CompiledScript Is Nothing AndAlso (engine.CompilerResults.Errors Is Nothing OrElse engine.CompilerResults.Errors.Count < 1) Then
                    p.Value = 1
                Else
                    p.Value = 0
                End If
                p = cmd.CreateParameter("", ADODB.DataTypeEnum.adDBTimeStamp, ADODB.ParameterDirectionEnum.adParamInput, 0, System.Reflection.Missing.Value)
                cmd.Parameters.Append(p)
                ' The timestamp is stored as UTC.
                p.Value = Now.ToUniversalTime
                p = cmd.CreateParameter("", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 60, System.Reflection.Missing.Value)
                cmd.Parameters.Append(p)
                p.Value = My.User.Name
                ' The code parameter is sized to the script's exact length.
                p = cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, engine.ScriptCode.Length, System.Reflection.Missing.Value)
                cmd.Parameters.Append(p)
                p.Value = engine.ScriptCode
                cmd.Execute()

                ' The new name is added to all three script pickers and chosen as the current
                ' condition script, with no reload from the database.
                lstAction_ScriptName.Items.Add(scriptname)
                lstExclusions_Script.Items.Add(scriptname)
                lstConditions_Script.Items.Add(scriptname)
                lstConditions_Script.Text = scriptname
            Catch ex As Exception
                LogEvent("Error occured saving script. " & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
                MsgBox("Failed to save script. Description=" & ex.Message)
                ' The engine is disposed on the failure path as well as at the end of the handler.
                engine.Dispose()
                Return
            End Try
        End If
        engine.Dispose()
    End Sub

    ''' <summary>
    ''' The BinaryWriter overload is chosen from Obj's runtime type, and the method returns the
    ''' bytes the writer produced.
    ''' </summary>
    Public Function Object2Bytes(ByVal Obj As Object) As Byte()
        Using mstream As New System.IO.MemoryStream
            Using binWriter As New System.IO.BinaryWriter(mstream)
                binWriter.Write(Obj)
            End Using
            ' The writer's disposal also closes mstream, but MemoryStream.ToArray still returns
            ' its contents after that.
            Return mstream.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Reads one serialized object graph from the start of the byte array and returns it as Object.
    ''' </summary>
    Public Function Bytes2Object(ByVal bytes As Byte()) As Object
        Using mstream As New System.IO.MemoryStream(bytes)
            Dim binFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' The stream is freshly built over the array, so its position is already 0 before this
            ' reset.
            mstream.Position = 0
            Return binFormatter.Deserialize(mstream)
        End Using
    End Function

    Private Sub cmdConditions_EditScript_Click(sender As System.Object, e As System.EventArgs) Handles cmdConditions_EditScript.Click
        Dim engine As New BelmeTec.ScriptEngine(BelmeTec.ScriptEngine.ScriptLanguage.VB)
        engine.ScriptType = BelmeTec.ScriptEngine.ScriptTypeEnum.BasicWorkflowScript
        Try
            ' This looks for an exact name match with =, as the new-script check does.
            Dim rs As Recordset = _AdoCon.Execute("select code from IM_Scripts where Name='" & lstConditions_Script.Text.Replace("'", "''") & "'")
            If rs.EOF Then
                rs.Close()
                rs = Nothing
                engine.Dispose()
                MsgBox("Failed to load script. Description = Script not found.")
                Return
            End If
            ' Trailing spaces are trimmed from the stored code before it is put in the editor.
            engine.ScriptCode = rs.Fields("code").Value.ToString.TrimEnd
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            LogEvent("Error occured loading script [" & lstConditions_Script.Text & "]. " & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
            MsgBox("Failed to load script [" & lstConditions_Script.Text & "]. Description=" & ex.Message)
            engine.Dispose()
            Return
        End Try
        ' The editor is titled with the same picker text that was used for the lookup.
        engine.ScriptName = lstConditions_Script.Text
        engine.ShowEditor("")
        ' SaveEditedScript is called whatever the user did in the editor, and the engine is
        ' disposed only after it returns.
        SaveEditedScript(engine)
        engine.Dispose()
    End Sub

End Class
