' A Windows Forms control that holds a TimeSpan and shows it in a text box, either as friendly
' text such as "1 day, 2 hours" or in raw TimeSpan form for direct typing. Focus switches the two
' forms: entering the box shows the raw form, and leaving it shows the friendly text again when
' that is allowed. The button opens Dialog1 with one field per shown unit and writes the edited
' span back. The _InUpdate flag keeps the control's own text writes from being read back as user
' input, and ValueChanged is raised only by the dialog or a parsed edit, never by the TimeSpan
' setter.
Partial Public Class TimeSpanSelector
    Dim _TimeSpan As TimeSpan
    ''' <summary>
    ''' True while the box holds the friendly rendering, false while it holds the raw
    ''' TimeSpan.ToString form that TextChanged parses.
    ''' </summary>
    Dim FriendlyText As Boolean = True
    ''' <summary>
    ''' Whether friendly rendering is permitted at all; FriendlyText can be false while this stays
    ''' true, for example while the box has focus.
    ''' </summary>
    Dim AllowedToShowFriendly As Boolean = True
    Public Event ValueChanged()

    Dim _AllowYears As Boolean = False
    Dim _AllowSeconds As Boolean = False
    Dim _ShowMinutes As Boolean = True
    Dim _ShowHours As Boolean = True
    ''' <summary>
    ''' Re-entrancy guard, set for the whole of UpdateFriendlyText so the TextChanged, Enter and
    ''' Leave handlers ignore the control's own text writes.
    ''' </summary>
    Dim _InUpdate As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' The handler is attached after InitializeComponent, so text set during designer setup
        ' never reaches it.
        AddHandler TextBox1.TextChanged, AddressOf TextBox1_TextChanged
    End Sub

    Public Property ShowMinutes() As Boolean
        Get
            Return _ShowMinutes
        End Get
        Set(ByVal value As Boolean)
            ' Only stored here; the text keeps its old form until the next render.
            _ShowMinutes = value
        End Set
    End Property

    Public Property ShowHours() As Boolean
        Get
            Return _ShowHours
        End Get
        Set(ByVal value As Boolean)
            _ShowHours = value
        End Set
    End Property

    Public Property ShowSeconds() As Boolean
        Get
            Return _AllowSeconds
        End Get
        Set(ByVal value As Boolean)
            _AllowSeconds = value
            If FriendlyText Then UpdateFriendlyText()
        End Set
    End Property

    Public Property ShowYears() As Boolean
        Get
            Return _AllowYears
        End Get
        Set(ByVal value As Boolean)
            _AllowYears = value
            If FriendlyText Then UpdateFriendlyText()
        End Set
    End Property

    ''' <summary>
    ''' Uses ReadOnly rather than disabling the box, so its text stays visible and selectable while
    ''' the button is turned off.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return Not TextBox1.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            TextBox1.ReadOnly = Not value
            Button1.Enabled = value
        End Set
    End Property

    Public Property TimeSpan() As TimeSpan
        Get
            Return _TimeSpan
        End Get
        Set(ByVal value As TimeSpan)
            _TimeSpan = value
            ' The raw-form write below re-enters TextChanged, but the parsed value equals
            ' _TimeSpan, so setting this property never raises ValueChanged.
            If FriendlyText Then
                UpdateFriendlyText()
            Else
                TextBox1.Text = value.ToString
            End If
        End Set
    End Property

    Public Property ShowFriendlyText() As Boolean
        Get
            Return AllowedToShowFriendly
        End Get
        Set(ByVal value As Boolean)
            AllowedToShowFriendly = value
            ' Turning friendly text off while it is showing switches at once to the raw form.
            If Not value AndAlso FriendlyText Then
                FriendlyText = False
                TextBox1.Text = _TimeSpan.ToString
            ElseIf value And Not FriendlyText Then
                UpdateFriendlyText()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the text from largest to smallest unit, stripping each rendered unit from TotalText
    ''' and joining parts with ", ". For 1.02:03:04 with seconds shown this gives "1 day, 2 hours, 3
    ''' minutes, 4 seconds".
    ''' </summary>
    Private Sub UpdateFriendlyText()
        If _InUpdate Then Exit Sub
        _InUpdate = True

        FriendlyText = True
        Try
            Dim AddComma As Boolean
            Dim result As String = ""
            Dim TotalText As TimeSpan = _TimeSpan
            Dim i As TimeSpan
            AddComma = False
            If TotalText.Days > 0 Then
                If _TimeSpan.Days > 1 Then
                    If ShowYears AndAlso _TimeSpan.Days > 365 Then
                        ' Whole years of 365.4 days, the year the remaining days and the dialog
                        ' count with. Abs keeps the count positive for a negative span.
                        Dim Years As Integer = Math.Abs(Fix(_TimeSpan.Days / 365.4))
                        ' For 800 days, Years is Fix(800 / 365.4) = 2 and Days is Fix(800 - 730.8)
                        ' = 69, giving "2 years, 69 days".
                        Dim Days As Integer = Fix(_TimeSpan.Days - (Years * 365.4))
                        result &= Years.ToString("#,###") & " years"
                        If Days > 0 Then result &= ", " & Days.ToString & " days"
                    Else
                        ' Covers 2 to 365 days, or any count with years off, so 400 days reads
                        ' "400 days".
                        result &= _TimeSpan.Days.ToString("#,###") & " days"
                    End If
                Else
                    result &= _TimeSpan.Days.ToString("#,###") & " day"
                End If
                i = New TimeSpan(TotalText.Days, 0, 0, 0)
                TotalText = TotalText.Subtract(i)
                AddComma = True
            End If
            If _ShowHours And TotalText.Hours > 0 Then
                If AddComma Then result &= ", "
                If TotalText.Hours > 1 Then
                    result &= _TimeSpan.Hours.ToString & " hours"
                Else
                    result &= _TimeSpan.Hours.ToString & " hour"
                End If
                i = New TimeSpan(0, TotalText.Hours, 0, 0)
                TotalText = TotalText.Subtract(i)
                AddComma = True
            End If
            If _ShowMinutes And TotalText.Minutes > 0 Then
                If AddComma Then result &= ", "
                If TotalText.Minutes > 1 Then
                    result &= _TimeSpan.Minutes.ToString & " minutes"
                Else
                    result &= _TimeSpan.Minutes.ToString & " minute"
                End If
                i = New TimeSpan(0, 0, TotalText.Minutes, 0)
                TotalText = TotalText.Subtract(i)
                AddComma = True
            End If
            If _AllowSeconds AndAlso TotalText.Seconds > 0 Then
                If AddComma Then result &= ", "
                If TotalText.Seconds > 1 Then
                    result &= _TimeSpan.Seconds.ToString("#0") & " seconds"
                Else
                    result &= _TimeSpan.Seconds.ToString("#0") & " second"
                End If
                i = New TimeSpan(0, 0, TotalText.Minutes, 0)
                TotalText = TotalText.Subtract(i)
            End If
            ' An empty result means a zero span or one whose only nonzero parts are hidden, so 45
            ' seconds with seconds hidden reads "No time".
            If result.Length = 0 Then
                If _AllowSeconds Then
                    result = "0 seconds"
                Else
                    result = "No time"
                End If
            End If
            TextBox1.Text = result
        Catch ex As Exception
            ' If formatting fails, the text keeps its old content, and the TimeSpan setter writes
            ' raw form until the next render.
            FriendlyText = False
        End Try
        ' Reached even after a failure, because the Catch takes every exception.
        _InUpdate = False
    End Sub

    ''' <summary>
    ''' Shows only the fields for enabled units, pre-fills them from the current value, and on OK
    ''' rebuilds the span, re-renders and raises ValueChanged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dlg As New Dialog1
        Dim Result As String = ""
        Dim Years As Integer
        dlg.StartPosition = FormStartPosition.CenterParent
        If _AllowYears = True Then
            dlg.lblYears.Visible = True
            dlg.txtYears.Visible = True
        Else
            dlg.lblYears.Visible = False
            dlg.txtYears.Visible = False
        End If
        If _ShowHours = True Then
            dlg.lblHours.Visible = True
            dlg.txtHours.Visible = True
        Else
            dlg.lblHours.Visible = False
            dlg.txtHours.Visible = False
        End If
        If _ShowMinutes = True Then
            dlg.lblMinutes.Visible = True
            dlg.txtMinutes.Visible = True
        Else
            dlg.lblMinutes.Visible = False
            dlg.txtMinutes.Visible = False
        End If
        If _AllowSeconds = True Then
            dlg.lblSeconds.Visible = True
            dlg.txtSeconds.Visible = True
        Else
            dlg.lblSeconds.Visible = False
            dlg.txtSeconds.Visible = False
        End If
        ' Fields are pre-filled only when the box has text; otherwise the dialog opens with its
        ' own defaults.
        If TextBox1.Text <> "" Then
            If ShowYears Then
                Years = Math.Abs(Fix(_TimeSpan.Days / 365.4))
                dlg.txtYears.Value = Years
                dlg.txtDays.Value = Fix(_TimeSpan.Days - (Years * 365.4))
            Else
                dlg.txtDays.Value = _TimeSpan.Days
            End If
            dlg.txtHours.Value = _TimeSpan.Hours
            dlg.txtMinutes.Value = _TimeSpan.Minutes
            If _AllowSeconds = True Then
                dlg.txtSeconds.Value = _TimeSpan.Seconds
            Else
                ' A hidden seconds field is forced to 0 so it adds nothing to the span built on
                ' OK.
                dlg.txtSeconds.Value = 0
            End If
        End If
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim t As TimeSpan
            If ShowYears Then
                ' The day total is a Double that becomes an Integer by rounding, so 2 years and 69
                ' days give 799.8 and then 800, matching the 800 days split earlier.
                t = New TimeSpan(Convert.ToDouble(dlg.txtDays.Value) + (Convert.ToDouble(dlg.txtYears.Value) * 365.4), Convert.ToInt32(dlg.txtHours.Value), Convert.ToInt32(dlg.txtMinutes.Value), Convert.ToInt32(dlg.txtSeconds.Value))
            Else
                t = New TimeSpan(Convert.ToInt32(dlg.txtDays.Value), Convert.ToInt32(dlg.txtHours.Value), Convert.ToInt32(dlg.txtMinutes.Value), Convert.ToInt32(dlg.txtSeconds.Value))
            End If
            _TimeSpan = t
            ' Tests AllowedToShowFriendly rather than FriendlyText, so the friendly form returns
            ' even if the box was left in raw form.
            If AllowedToShowFriendly Then
                UpdateFriendlyText()
            Else
                TextBox1.Text = _TimeSpan.ToString
            End If
            RaiseEvent ValueChanged()
        End If
    End Sub

    Private Sub TextBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        If _InUpdate Then Exit Sub
        If FriendlyText Then
            FriendlyText = False
            ' This write raises TextChanged, but FriendlyText is already false and the parsed text
            ' equals _TimeSpan, so no ValueChanged follows.
            TextBox1.Text = _TimeSpan.ToString
        End If
    End Sub

    ''' <summary>
    ''' A span typed in the raw form ("1.02:03:04") becomes the value and raises ValueChanged.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _InUpdate OrElse FriendlyText Then Exit Sub
        Dim t As TimeSpan
        ' Text that does not parse, such as a half-typed value, is ignored and the previous span
        ' is kept.
        If System.TimeSpan.TryParse(TextBox1.Text, t) AndAlso t <> _TimeSpan Then
            _TimeSpan = t
            RaiseEvent ValueChanged()
        End If
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        If _InUpdate Then Exit Sub
        ' With friendly text disallowed, the box keeps whatever raw text was typed.
        If AllowedToShowFriendly Then
            UpdateFriendlyText()
        End If
    End Sub

End Class
