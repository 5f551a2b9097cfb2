Imports System.Linq
Imports System.Windows.Forms
Imports TimeSpanSelector

Public Class TimeSpanSelectorTests

    ' Shows the control on a form, as a program does, so that clicks and focus work.
    Private Shared Function Host(control As Control) As Form
        Dim form As New Form With {.ShowInTaskbar = False}
        form.Controls.Add(control)
        form.Show()
        Return form
    End Function

    Private Shared Function Box(control As Control) As TextBox
        Return control.Controls.OfType(Of TextBox)().First()
    End Function

    ' Opens Dialog1 through the control's button, fills it and presses OK or Cancel.
    Private Shared Sub PickInDialog(selector As TimeSpanSelector.TimeSpanSelector, days As Integer, hours As Integer, minutes As Integer, button As String)
        ' The filling runs from Windows Forms timer ticks, which are processed on this thread
        ' while the dialog opened by the click below is showing; ticks that come before the dialog
        ' appears do nothing.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dlg = Application.OpenForms.OfType(Of Dialog1)().FirstOrDefault()
                                   If dlg Is Nothing Then Exit Sub
                                   ' Stopped before acting, so a later tick cannot fill in or
                                   ' click a second time.
                                   timer.Stop()
                                   CType(dlg.Controls("txtDays"), NumericUpDown).Value = days
                                   CType(dlg.Controls("txtHours"), NumericUpDown).Value = hours
                                   CType(dlg.Controls("txtMinutes"), NumericUpDown).Value = minutes
                                   CType(dlg.Controls.Find(button, True)(0), Button).PerformClick()
                               End Sub
        timer.Start()
        selector.Controls.OfType(Of Button)().First().PerformClick()
        ' By now OK or Cancel has closed the dialog, so the timer is no longer needed.
        timer.Dispose()
    End Sub

    ' On a form the control keeps its designed size.
    <Fact>
    Public Sub Dialog_OkSetsTheSpanAndCancelLeavesIt()
        Dim selector As New TimeSpanSelector.TimeSpanSelector
        Dim designed = selector.Size
        Dim changes = 0
        AddHandler selector.ValueChanged, Sub() changes += 1
        Using Host(selector)
            PickInDialog(selector, 1, 2, 5, "OK_Button")
            Assert.Equal(New TimeSpan(1, 2, 5, 0), selector.TimeSpan)
            ' A count of 1 takes the singular unit name, while larger counts take the plural.
            Assert.Equal("1 day, 2 hours, 5 minutes", Box(selector).Text)
            PickInDialog(selector, 9, 9, 9, "Cancel_Button")
            Assert.Equal(New TimeSpan(1, 2, 5, 0), selector.TimeSpan)
            Assert.Equal(designed, selector.Size)
        End Using
        ' Only the OK pick raised ValueChanged; Cancel leaves both the value and the event count
        ' alone.
        Assert.Equal(1, changes)
    End Sub

    <Fact>
    Public Sub TypedSpanBecomesTheValue()
        Dim selector As New TimeSpanSelector.TimeSpanSelector With {.ShowFriendlyText = False}
        Dim changes = 0
        AddHandler selector.ValueChanged, Sub() changes += 1
        selector.TimeSpan = New TimeSpan(0, 1, 0, 0)
        ' With friendly text off, typed text is parsed as a span in d.hh:mm:ss form.
        Box(selector).Text = "2.03:04:05"
        Assert.Equal(New TimeSpan(2, 3, 4, 5), selector.TimeSpan)
        ' Text that does not parse leaves the last good span in place.
        Box(selector).Text = "2.03:04:0x"
        Assert.Equal(New TimeSpan(2, 3, 4, 5), selector.TimeSpan)
        ' ValueChanged fires once across the property set and both typed texts.
        Assert.Equal(1, changes)
    End Sub

    <Fact>
    Public Sub FriendlyTextFollowsTheShowProperties()
        Dim selector As New TimeSpanSelector.TimeSpanSelector With {.TimeSpan = New TimeSpan(3, 1, 1, 7)}
        ' Seconds are hidden by default, so 3 days, 1 hour, 1 minute and 7 seconds shows without
        ' the 7 seconds.
        Assert.Equal("3 days, 1 hour, 1 minute", Box(selector).Text)
        selector.ShowSeconds = True
        Assert.Equal("3 days, 1 hour, 1 minute, 7 seconds", Box(selector).Text)
        selector.ShowSeconds = False
        selector.TimeSpan = New TimeSpan(0, 0, 0, 7)
        ' With seconds hidden, a span of only 7 seconds has nothing left to show.
        Assert.Equal("No time", Box(selector).Text)
        selector.ShowYears = True
        selector.TimeSpan = TimeSpan.FromDays(400)
        ' With ShowYears on, 400 days is shown as 1 year and 34 remaining days.
        Assert.Equal("1 years, 34 days", Box(selector).Text)
        selector.ShowFriendlyText = False
        ' Without friendly text, the box shows the span in TimeSpan's d.hh:mm:ss form.
        Assert.Equal("400.00:00:00", Box(selector).Text)
    End Sub

    <Fact>
    Public Sub DialogShowsYearsAndDaysOfALongSpan()
        Dim selector As New TimeSpanSelector.TimeSpanSelector With {.ShowYears = True, .TimeSpan = TimeSpan.FromDays(400)}
        Dim shown As Decimal() = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dlg = Application.OpenForms.OfType(Of Dialog1)().FirstOrDefault()
                                   If dlg Is Nothing Then Exit Sub
                                   timer.Stop()
                                   ' The dialog's years and days boxes are read as text and
                                   ' converted to Decimal on assignment, and then Cancel closes
                                   ' the dialog without changing the value.
                                   shown = {dlg.Controls("txtYears").Text, dlg.Controls("txtDays").Text}
                                   CType(dlg.Controls.Find("Cancel_Button", True)(0), Button).PerformClick()
                               End Sub
        Using Host(selector)
            timer.Start()
            selector.Controls.OfType(Of Button)().First().PerformClick()
        End Using
        Assert.Equal({1D, 34D}, shown)
    End Sub

End Class

Public Class DateSelectorTests

    <Fact>
    Public Sub ValueNothingIsEmptyAndFormatShapesTheDate()
        Dim selector As New DateSelector
        Dim changes = 0
        AddHandler selector.ValueChanged, Sub() changes += 1
        Using form As New Form With {.ShowInTaskbar = False}
            form.Controls.Add(selector)
            form.Show()
            Dim picker = selector.Controls.OfType(Of DateTimePicker)().First()
            Dim box = selector.Controls.OfType(Of TextBox)().First()
            ' A new DateSelector holds no date.
            Assert.Equal(Nothing, selector.Value)

            selector.Format = DateTimePickerFormat.Custom
            picker.CustomFormat = "yyyy-MM-dd"
            selector.Value = New Date(2024, 2, 29)
            Assert.Equal(New Date(2024, 2, 29), selector.Value)
            ' While it holds a date, the picker shows and the text box is hidden.
            Assert.True(picker.Visible And Not box.Visible)
            Assert.Equal("2024-02-29", picker.Text)
            Assert.Equal(1, changes)

            selector.Value = Nothing
            Assert.Equal(Nothing, selector.Value)
            ' When the value is set back to Nothing, the empty text box replaces the picker, and
            ' no ValueChanged is raised.
            Assert.True(box.Visible And Not picker.Visible)
            Assert.Equal("", box.Text)
            Assert.Equal(1, changes)
        End Using
    End Sub

End Class
