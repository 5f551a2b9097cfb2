''' <summary>
''' Keeps a bounded stack of event names: StartEvent pushes a name and makes it current, and
''' ExitEvent pops back so the previous name becomes current again.
''' </summary>
Module DebugHelpers
    Dim CurrentEvent As String
    Dim CurrentEventId As Short
    Dim Events(32) As String


    Sub StartEvent(ByVal EventName As String)

        CurrentEventId = CurrentEventId + 1

        ' When a 33rd level is needed, every entry shifts down one slot and the oldest is dropped.
        ' The newest name then stays at index 32, the array's last slot.
        If CurrentEventId > 32 Then

            For CurrentEventId = 1 To 32
                Events(CurrentEventId - 1) = Events(CurrentEventId)
            Next

            CurrentEventId = 32

        End If

        Events(CurrentEventId) = EventName
        CurrentEvent = EventName

    End Sub

    Sub ExitEvent()
        CurrentEventId = CurrentEventId - 1

        If CurrentEventId < 0 Then
            CurrentEventId = 0
        End If

        CurrentEvent = Events(CurrentEventId)
    End Sub

    Sub ShowError(ByVal ErrNumber As Double, ByVal ErrDesc As String, ByVal ErrSource As String)

    End Sub

    Sub ShowExceptions(ByRef myException As System.Exception)

    End Sub

    Function SubmitError(ByVal ErrNumber As Double, ByVal ErrDesc As String, ByVal ErrSource As String, Optional ByVal MoreInfo As String = "") As Object

    End Function


End Module
