Imports System.Windows.Forms

Namespace BelmeTecTests
    ' Drives modal windows from a timer on the test thread, which ticks inside their message loops.
    Friend Module UiDriver
        Private ReadOnly closed As New List(Of String)
        Private closer As Timer

        ' Closes each message box as it opens; the list (emptied here) collects their captions.
        Function CloseMessageBoxes() As List(Of String)
            closed.Clear()
            If closer Is Nothing Then
                closer = New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                If f.GetType.Name.Contains("MessageBox") Then closed.Add(f.Text) : f.Close()
                                            Next
                                        End Sub
                closer.Start()
            End If
            Return closed
        End Function

        ' Stops closing message boxes, so that later tests see their own.
        Sub StopClosingMessageBoxes()
            If closer IsNot Nothing Then closer.Dispose() : closer = Nothing
        End Sub

        ' Answers the next file dialog with the given file name.
        Sub SaveFileAs(fileName As String)
            Dim t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       Dim name = f.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType Is GetType(ComboBox))
                                       Dim save = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Save")
                                       If name IsNot Nothing AndAlso save IsNot Nothing AndAlso f.Visible Then
                                           t.Stop()
                                           name.Text = fileName
                                           save.PerformClick()
                                       End If
                                   Next
                               End Sub
            t.Start()
        End Sub

        ' Types the answer into the next input box and presses OK.
        Sub Answer(text As String)
            Dim t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       Dim box = f.Controls.OfType(Of TextBox).FirstOrDefault()
                                       Dim ok = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
                                       If box IsNot Nothing AndAlso ok IsNot Nothing AndAlso f.Visible Then
                                           t.Stop()
                                           box.Text = text
                                           ok.PerformClick()
                                       End If
                                   Next
                               End Sub
            t.Start()
        End Sub

        ' Runs action once on the first shown form holding a control of type T, then stops.
        Sub OnShown(Of T As Control)(action As Action(Of T))
            Dim tm As New Timer With {.Interval = 300}
            AddHandler tm.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        Dim c = f.Controls.OfType(Of T).FirstOrDefault()
                                        If c IsNot Nothing AndAlso f.Visible Then
                                            tm.Stop()
                                            action(c)
                                            Return
                                        End If
                                    Next
                                End Sub
            tm.Start()
        End Sub
    End Module
End Namespace
