Partial Public Class UnitTiming
Private _ActiveUnits As New List(Of UnitTimingEntry)
Private _AllUnits As New List(Of UnitTimingEntry)

' Start your code unit with a name
Public Sub StartUnit(ByVal UnitName As String, Optional ByVal EndLast As Boolean = True)
    ' Names are lower-cased so they match regardless of case.
    UnitName = UnitName.ToLower
    If (EndLast = True) Then
        Dim Now = Date.Now
        For Each entry In _ActiveUnits
            If (entry.UnitName = UnitName) Then
                ' While a unit is open, TotalTicks holds its start ticks. Here it becomes elapsed
                ' ticks: started at 1000, ended at 1500, it stores 500.
                _ActiveUnits.Remove(entry)
                entry.TotalTicks = Now.Ticks - entry.TotalTicks
                _AllUnits.Add(entry)
                Exit For
            End If
        Next
    End If
    Dim NewUnit As New UnitTimingEntry
    NewUnit.UnitName = UnitName
    NewUnit.TotalTicks = Date.Now.Ticks
    _ActiveUnits.Add(NewUnit)
End Sub
' Close your code unit, using the same name as in StartUnit
Public Sub EndUnit(ByVal UnitName)
    UnitName = UnitName.ToLower
    Dim EndTime As Date = Date.Now
    ' Walks backwards so the most recently started open unit with this name closes first, and Exit
    ' For closes only one.
    For X = _ActiveUnits.Count - 1 To 0 Step -1
        Dim entry = _ActiveUnits(X)
        If (entry.UnitName = UnitName) Then
            entry.TotalTicks = EndTime.Ticks - entry.TotalTicks
            _AllUnits.Add(entry)
            _ActiveUnits.Remove(_ActiveUnits(X))
            Exit For
        End If
    Next
End Sub
' Close all units
Public Sub StopAllUnits()
    ' Each EndUnit call closes one entry whose name is known to be open, so the count drops every
    ' pass and the loop ends.
    Do While _ActiveUnits.Count > 0
        Dim CurrentName As String
        CurrentName = _ActiveUnits(0).UnitName
        EndUnit(CurrentName)
    Loop
End Sub

' Get a list of the names of all logged units
Public Function GetAllUnitNames() As String()
    Dim Result As New List(Of String)
    Dim Current As String = ""
    For Each entry In _AllUnits
        ' Names are kept in first-seen order, and consecutive repeats skip the Contains scan.
        If (entry.UnitName <> Current) Then
            If (Result.Contains(entry.UnitName) = False) Then
                Result.Add(entry.UnitName)
            End If
            Current = entry.UnitName
        End If
    Next
    Return Result.ToArray
End Function
' Get a list of all unit info for all unit names
Public Function GetAllUnitInfo() As UnitInfo()
    Dim UnitNames() As String
    UnitNames = GetAllUnitNames()
    Dim Info As New List(Of UnitInfo)
    For Each Current In UnitNames
        Info.Add(GetUnitInfo(Current))
    Next
    Return Info.ToArray
End Function
' Get the count, min, max, total and average time of one unit name
Public Function GetUnitInfo(ByVal UnitName As String) As UnitInfo
    Dim Info As New UnitInfo
    Info.UnitName = UnitName.ToLower
    For Each entry In _AllUnits
        If (entry.UnitName = Info.UnitName) Then
            Dim Time = TimeSpan.FromTicks(entry.TotalTicks)
            If (Info.NumberOf = 0 OrElse Time < Info.MinTime) Then Info.MinTime = Time
            If (Time > Info.MaxTime) Then Info.MaxTime = Time
            Info.TotalTime += Time
            Info.NumberOf += 1
        End If
    Next
    If (Info.NumberOf > 0) Then Info.AverageTime = TimeSpan.FromTicks(Info.TotalTime.Ticks \ Info.NumberOf)
    Return Info
End Function
' Get the number of units currently recorded
Public ReadOnly Property NumberUnits As Long
    Get
        NumberUnits = _AllUnits.Count
    End Get
End Property
' Get the ad-hoc info of one record by index
Default Public ReadOnly Property UnitTimingData(ByVal UnitID As Long) As UnitTimingEntry
    Get
        Try
            UnitTimingData = _AllUnits(UnitID)
        Catch ex As Exception
            ' An index out of range yields a default entry: no name and zero ticks.
            Return Nothing
        End Try
    End Get
End Property
' Info structure
Public Structure UnitInfo
    ' Name
    Dim UnitName As String
    ' Number of entries
    Dim NumberOf As Integer
    ' Min Time
    Dim MinTime As TimeSpan
    ' Max Time
    Dim MaxTime As TimeSpan
    ' Total Time
    Dim TotalTime As TimeSpan
    ' Average Time
    Dim AverageTime As TimeSpan
End Structure
' Entry structure
Public Structure UnitTimingEntry
    ' Name of unit
    Dim UnitName As String
    ' Total ticks used for this
    Dim TotalTicks As Long
End Structure

End Class
