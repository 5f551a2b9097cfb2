''' <summary>
''' Dialog whose OK and Cancel buttons close it with the matching DialogResult for the caller to
''' read, and where any edit to the text box selects the custom-text option.
''' </summary>
Public Class frmLinkValue

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This also fires when code sets the text, so filling the box programmatically selects the
    ''' custom-text option too.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        optCustomText.Checked = True
    End Sub
End Class
