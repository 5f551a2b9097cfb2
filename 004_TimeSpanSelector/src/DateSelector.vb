Public Class DateSelector
    Private _Date As Date
    Private HasValue As Boolean

    Public Delegate Sub ValueChangedEventHandler()
    Public Event ValueChanged As ValueChangedEventHandler

    Public Property Format() As DateTimePickerFormat
        Get
            Return DateTimePicker1.Format
        End Get
        Set(ByVal Value As DateTimePickerFormat)
            DateTimePicker1.Format = Value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            DateTimePicker1.Font = value
            ' Both children get the font so the empty box and the picker match.
            TextBox1.Font = value
        End Set
    End Property

    Private Sub DateTimePicker1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.LostFocus
        ' The box only reverts to empty if no date was ever picked.
        If Not HasValue Then
            DateTimePicker1.Visible = False
            TextBox1.Visible = True
            TextBox1.Text = ""
        End If
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        _Date = DateTimePicker1.Value
        HasValue = True
        RaiseEvent ValueChanged()
    End Sub

    Public Property Value() As Date
        Get
            If HasValue Then
                Return _Date
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Date)
            ' Nothing is Date.MinValue, so assigning it clears the date, and that day can never be
            ' held as a real value. Clearing raises no ValueChanged.
            If Value = Nothing Then
                HasValue = False
            Else
                HasValue = True
            End If
            _Date = Value
            If HasValue Then
                TextBox1.Visible = False
                DateTimePicker1.Visible = True
                ' The picker raises ValueChanged only if this differs from its current value.
                ' Dates outside its MinDate to MaxDate range throw.
                DateTimePicker1.Value = _Date
            Else
                DateTimePicker1.Visible = False
                TextBox1.Visible = True
                TextBox1.Text = ""
            End If
        End Set
    End Property

    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.Visible = False
        DateTimePicker1.Visible = True
        DateTimePicker1.Focus()
    End Sub

    Private Sub DateSelector_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before InitializeComponent creates TextBox1.
        If TextBox1 Is Nothing Then Exit Sub
        If Me.Height > TextBox1.Height Then Me.Height = TextBox1.Height
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
