Imports Unit_Timing

Public Class UnitTimingTests

    <Fact>
    Public Sub GetUnitInfo_SumsTheRecordedTicksOfOneUnit()
        Dim timer As New UnitTiming
        ' Unit names ignore case: Load, LOAD and load all feed one unit, which is reported in
        ' lower case.
        timer.StartUnit("Load", False)
        Threading.Thread.Sleep(40)
        timer.EndUnit("Load")
        timer.StartUnit("Other", False)
        timer.EndUnit("Other")
        timer.StartUnit("LOAD", False)
        timer.EndUnit("load")

        ' The unit has two timings, the slept one and an empty one. Its total is therefore their
        ' min plus max, and its average is the total's ticks halved with integer division.
        Dim info = timer.GetUnitInfo("Load")
        Assert.Equal(2, info.NumberOf)
        Assert.True(info.MaxTime >= TimeSpan.FromMilliseconds(30))
        Assert.True(info.MinTime < info.MaxTime)
        Assert.Equal(info.MinTime + info.MaxTime, info.TotalTime)
        Assert.Equal(info.TotalTime.Ticks \ 2, info.AverageTime.Ticks)
        Assert.Equal({"load", "other"}, Array.ConvertAll(timer.GetAllUnitInfo(), Function(u) u.UnitName))
        Assert.Equal(0, timer.GetUnitInfo("never").NumberOf)
    End Sub

    <Fact>
    Public Sub StartUnit_EndsTheOpenUnitOfThatNameOnce()
        Dim timer As New UnitTiming
        timer.StartUnit("Step")
        Threading.Thread.Sleep(20)
        ' Starting step while Step is open ends the first timing, which lasts at least the sleep,
        ' and opens a second timing that StopAllUnits ends.
        timer.StartUnit("step")
        timer.StopAllUnits()

        Assert.Equal(2L, timer.NumberUnits)
        Dim first = timer(0)
        Assert.True(TimeSpan.FromTicks(first.TotalTicks) >= TimeSpan.FromMilliseconds(15))
        Assert.True(first.TotalTicks < TimeSpan.TicksPerMinute)
    End Sub

End Class
