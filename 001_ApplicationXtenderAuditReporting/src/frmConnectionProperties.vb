''' <summary>
''' Edits the named connection profiles held in the shared ConStrings collection, each keyed by its
''' name in upper case. Load lists the profiles, and Add, Modify and Remove change both that list
''' and ConStrings. Modify copies a profile into the editor controls and fills the database list
''' through the drop-down handler. Save rebuilds the profile from those controls, including a
''' connection string made by GetConnectionString. The driver choice decides which fields are
''' enabled, and Save and Close persists the collection through SaveConStrings.
''' </summary>
Public Class frmConnectionProperties

    ''' <summary>
    ''' Set by the last KeyDown in the password box, so KeyUp masks the text again only after a
    ''' Control-key press.
    ''' </summary>
    Dim boolShowsPassword As Boolean = True
    ''' <summary>
    ''' Read by the caller after ShowDialog; it starts True.
    ''' </summary>
    Public boolHasCanceled As Boolean = True

    Sub RefreshLists()

    End Sub

    Private Sub txtPassword_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        ' A PasswordChar of Chr(0) shows plain text, so the password is visible while Control is
        ' held.
        If e.Control Then
            boolShowsPassword = True
            txtPassword.PasswordChar = Chr(0)
        Else
            boolShowsPassword = False
        End If
    End Sub

    Private Sub txtPassword_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyUp
        If boolShowsPassword Then txtPassword.PasswordChar = "*"
    End Sub

    ''' <summary>
    ''' Needs a selected profile; with none, SelectedItem.ToString throws.
    ''' </summary>
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Dim adoCon As AdoConnection = New AdoConnection()
        With adoCon
            .Name = lstProfiles.SelectedItem.ToString
            .Type = lstDriver.Text
            .User = txtUserId.Text
            .Password = txtPassword.Text
            .Server = txtServer.Text
            .Dbase = txtDBase.Text
            .Scheme = txtScheme.Text
            ' Built from the controls as they are now, so the stored string matches the fields
            ' saved beside it.
            .ConString = GetConnectionString()
            ' Removing and then re-adding under the same upper-case key keeps one entry per
            ' profile name.
            ConStrings.Remove(.Name.ToUpper)
            ConStrings.Add(adoCon, .Name.ToUpper)
        End With
        adoCon = Nothing
        GroupBox1.Visible = False
    End Sub
    Private Sub txtDBase_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles txtDBase.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Opens the caller's connection with a string built from the current field values.
    ''' </summary>
    Public Sub ConnectToDBase(ByRef adoCon As ADODB.Connection)
        adoCon.Open(GetConnectionString)
    End Sub

    ''' <summary>
    ''' Maps the driver name to a connection string built from the fields; for example, DSN with
    ''' database Audit, user u and password p gives "DSN=Audit;Uid=u;Pwd=p". Access drivers take a
    ''' file path from txtServer. Other, an empty driver and unknown names all return an empty
    ''' string.
    ''' </summary>
    Public Function GetConnectionString() As String
        Dim strConString = ""

        Select Case lstDriver.Text
            Case "Microsoft SQL Server"
                strConString = "Provider=SQLOLEDB.1;Data Source=" & txtServer.Text & ";Use Procedure for Prepare=1;Auto Translate=True;Packet Size=4096;Workstation ID=" & My.Computer.Name & ";Use Encryption for Data=False;Tag with column collation when possible=False;User Id=" & txtUserId.Text & ";PASSWORD=" & txtPassword.Text & ";DATABASE=" & txtDBase.Text
            Case "Microsoft Access"
                strConString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & txtServer.Text & ";"
            Case "Microsoft Access 2007"
                strConString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & txtServer.Text & ";"
            Case "Flat File"
                strConString = "AxAuditFile=" & txtServer.Text
            Case "DSN"
                strConString = "DSN=" & txtDBase.Text & ";Uid=" & txtUserId.Text & ";Pwd=" & txtPassword.Text
            Case "Other"
                MsgBox("Other database types are not supported at this time.")
                strConString = ""
            Case Else

        End Select

        Return strConString
    End Function

    ''' <summary>
    ''' Fills the database list on demand by listing the server's catalogs. It queries only when a
    ''' driver is chosen and the list is empty, so each driver change causes at most one query.
    ''' </summary>
    Private Sub txtDBase_DropDown(sender As Object, e As System.EventArgs) Handles txtDBase.DropDown

        On Error GoTo ErrorTrap
        Dim adoCon As ADODB.Connection = New ADODB.Connection
        Dim adoRs As ADODB.Recordset

        If lstDriver.Text = "" Then Exit Sub

        If txtDBase.Items.Count <> 0 Then Exit Sub
        ' The form stays disabled until either the success path or the error trap enables it
        ' again.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' A State of 0 means the ADODB connection is closed.
        If adoCon.State = 0 Then
            ConnectToDBase(adoCon)
        End If

        adoRs = adoCon.OpenSchema(ADODB.SchemaEnum.adSchemaCatalogs)

        Do While Not adoRs.EOF
            ' The first field of each catalog row holds the catalog name.
            txtDBase.Items.Add(adoRs.Fields(0).Value)
            adoRs.MoveNext()
        Loop

        adoRs.Close()
        adoRs = Nothing

        Me.Enabled = True
        Me.Cursor = Cursors.Default

        adoCon.Close()

        adoCon = Nothing
        Exit Sub

' Any failure in the steps above lands here; it closes the connection if it was opened and gives
' the form back to the user.
ErrorTrap:
        MsgBox("Failed to optain list of databases on specified server." & vbCrLf & "Error: " & Err.Description)
        If adoCon.State <> 0 Then adoCon.Close()
        Me.Enabled = True
        Me.Cursor = Cursors.Default


    End Sub

    Private Sub lstDriver_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstDriver.SelectedIndexChanged
        ' Cleared so a new driver never offers the previous driver's names; the drop-down queries
        ' again only while the list is empty.
        txtDBase.Items.Clear()
        ' Everything is enabled first, and each branch below then disables what its driver does
        ' not use.
        Button1.Enabled = True
        txtServer.Enabled = True
        txtDBase.Enabled = True
        txtScheme.Enabled = True
        txtUserId.Enabled = True
        txtPassword.Enabled = True
        ' A flat file needs only its path, picked through the browse button.
        If lstDriver.Text = "Flat File" Then
            Button1.Visible = True
            txtDBase.Enabled = False
            txtScheme.Enabled = False
            txtUserId.Enabled = False
            txtPassword.Enabled = False
        ElseIf lstDriver.Text = "Microsoft Access" Or lstDriver.Text = "Microsoft Access 2007" Then
            Button1.Visible = True
            txtDBase.Enabled = False
        ElseIf lstDriver.Text = "DSN" Then
            Button1.Enabled = False
            txtServer.Enabled = False

            Dim reg As Microsoft.Win32.RegistryKey
            Try
                ' A missing key gives Nothing here, so GetValueNames throws and the Catch shows a
                ' message; the user list is still read afterwards.
                reg = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources", False)
                Dim arrValue As String() = reg.GetValueNames
                For Each value As String In arrValue
                    txtDBase.Items.Add(value)
                Next
                reg.Close()
            Catch ex As Exception
                MsgBox("Failed to get a list of system DSN names from the system. Error = " & ex.Message)
            End Try

            Try
                reg = My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources", False)
                Dim arrValue As String() = reg.GetValueNames
                For Each value As String In arrValue
                    txtDBase.Items.Add(value)
                Next
                reg.Close()
            Catch ex As Exception
                MsgBox("Failed to get a list of user DSN names from the system. Error = " & ex.Message)
            End Try
        Else
            ' Server-based drivers such as SQL Server enter a server name by hand, so browsing is
            ' hidden.
            Button1.Visible = False
            txtDBase.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Picks a file path for the Flat File and Access drivers; only a non-empty file name
    ''' overwrites the server field.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        With OpenFileDialog1
            If lstDriver.Text = "Flat File" Then
                .Title = "Select Audit Log File"
                .Filter = "Audit File|AxAudit.log|All Files|*.*"
            Else
                .Title = "Select Access Database"
                .Filter = "Access DBases|*.mdb;*.accdb|All Files|*.*"
            End If

            .ShowDialog()
            If .FileName <> "" Then txtServer.Text = .FileName
        End With
    End Sub

    ''' <summary>
    ''' Re-entrancy guard for the handler below.
    ''' </summary>
    Dim boolCancelCheckedChanged As Boolean = False
    ''' <summary>
    ''' Keeps only the selected item checked.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
        If boolCancelCheckedChanged Then
            Exit Sub
        End If
        boolCancelCheckedChanged = True
        Dim ChkLst As CheckedListBox = CType(sender, CheckedListBox)
        ' Suspend validation to prevent a recursive call 
        Dim Index As Integer = ChkLst.SelectedIndex
        Dim i As Integer

        ' Each SetItemChecked call raises ItemCheck again, and the guard makes those nested calls
        ' return at once.
        For i = 0 To ChkLst.Items.Count - 1

            If Not i = Index Then
                ChkLst.SetItemChecked(i, False)
            End If
        Next
        ChkLst = Nothing
        boolCancelCheckedChanged = False
    End Sub

    ''' <summary>
    ''' Shows names as they were typed, in the collection's order.
    ''' </summary>
    Private Sub frmConnectionProperties_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lstProfiles.Items.Clear()
        For Each adoCon As AdoConnection In ConStrings
            lstProfiles.Items.Add(adoCon.Name)
        Next
    End Sub

    ''' <summary>
    ''' Creates an empty profile and then opens it in the editor.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdd.Click
        Dim strName As String = InputBox("What is the name for this new connection profile?")
        ' InputBox returns an empty string on cancel, so cancelling ends up here too.
        If strName.Trim.Length = 0 Then Exit Sub
        For Each con As AdoConnection In ConStrings
            ' Names are compared trimmed and case-insensitively, so "prod " matches an existing
            ' "PROD".
            If con.Name.ToUpper = strName.Trim.ToUpper Then
                MsgBox("There is currently a connection profile already defined with the name '" & strName & "'.")
                Exit Sub
            End If
        Next

        Dim adoCon As AdoConnection = New AdoConnection()
        adoCon.Name = strName
        lstProfiles.Items.Add(strName)
        ' The key is the typed name in upper case, the same form that Remove and Modify look up.
        ConStrings.Add(adoCon, strName.ToUpper)
        lstProfiles.SelectedItem = strName
        ' The new name is selected first, because Modify loads whatever is selected.
        cmdModify_Click(sender, e)
    End Sub

    Private Sub cmdRemove_Click(sender As System.Object, e As System.EventArgs) Handles cmdRemove.Click
        If lstProfiles.SelectedItem Is Nothing Then Exit Sub
        If MsgBox("Are you sure you want to remove the selected connection profile?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' Looks up the upper-cased display name, matching the key used when the profile was added.
        ConStrings.Remove(lstProfiles.SelectedItem.ToString.ToUpper)
        lstProfiles.Items.Remove(lstProfiles.SelectedItem)
        GroupBox1.Visible = False
    End Sub

    ''' <summary>
    ''' Clears the editor first, so a failed load leaves blank fields instead of another profile's
    ''' values.
    ''' </summary>
    Private Sub cmdModify_Click(sender As System.Object, e As System.EventArgs) Handles cmdModify.Click
        lstDriver.Text = ""
        txtDBase.Items.Clear()
        txtDBase.Text = ""
        txtScheme.Text = ""
        txtPassword.Text = ""
        txtUserId.Text = ""
        txtServer.Text = ""

        Try
            Dim adoCon As AdoConnection = ConStrings.Item(lstProfiles.SelectedItem.ToString.ToUpper)
            GroupBox1.Visible = True
            lstDriver.Text = adoCon.Type
            txtPassword.Text = adoCon.Password
            txtUserId.Text = adoCon.User
            txtServer.Text = adoCon.Server
            txtScheme.Text = adoCon.Scheme
            ' Runs after the driver and credentials are set, because it connects with them, and
            ' before Dbase is assigned, so the list is filled first.
            txtDBase_DropDown(sender, e)
            txtDBase.Text = adoCon.Dbase
            adoCon = Nothing

        Catch ex As Exception
            ' Reached when nothing is selected or the key is missing, for example; the editor is
            ' hidden again.
            MsgBox("An error occured while trying to edit the selected item. Description: " & ex.Message)
            GroupBox1.Visible = False

        End Try
    End Sub

    Private Sub cmdSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveAndClose.Click
        ' Writes the collection out before the dialog closes with OK.
        SaveConStrings()
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' Skips SaveConStrings, but edits already made to ConStrings stay in memory.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lstProfiles_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub GroupBox1_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
