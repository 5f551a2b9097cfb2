Imports System.Runtime.InteropServices.ComTypes

Public Class AEX32Tests

    ' An event source as the provider finds it: a connection point container that hands out
    ' cookies and keeps the advised sinks.
    Private Class EventSource
        Implements IConnectionPointContainer, IConnectionPoint
        ''' <summary>
        ''' Maps each cookie to its sink, so the test can see which handlers are still advised and
        ''' call their sinks directly.
        ''' </summary>
        Public ReadOnly Sinks As New Dictionary(Of Integer, Object)
        Public Iid As Guid

        Public Sub FindConnectionPoint(ByRef riid As Guid, ByRef ppCP As IConnectionPoint) Implements IConnectionPointContainer.FindConnectionPoint
            Iid = riid
            ppCP = Me
        End Sub
        Public Sub Advise(pUnkSink As Object, ByRef pdwCookie As Integer) Implements IConnectionPoint.Advise
            ' Cookies follow the count of sinks: three handlers added in a row get 1, 2 and 3.
            pdwCookie = Sinks.Count + 1
            Sinks.Add(pdwCookie, pUnkSink)
        End Sub
        Public Sub Unadvise(dwCookie As Integer) Implements IConnectionPoint.Unadvise
            Sinks.Remove(dwCookie)
        End Sub
        Public Sub EnumConnectionPoints(ByRef ppEnum As IEnumConnectionPoints) Implements IConnectionPointContainer.EnumConnectionPoints
        End Sub
        Public Sub GetConnectionInterface(ByRef pIID As Guid) Implements IConnectionPoint.GetConnectionInterface
        End Sub
        Public Sub GetConnectionPointContainer(ByRef ppCPC As IConnectionPointContainer) Implements IConnectionPoint.GetConnectionPointContainer
        End Sub
        Public Sub EnumConnections(ByRef ppEnum As IEnumConnections) Implements IConnectionPoint.EnumConnections
        End Sub
    End Class

    <Fact>
    Public Sub EventProvider_AdvisesOneSinkPerHandlerAndForwardsEvents()
        Dim source As New EventSource
        ' The provider type is looked up by name in the interop assembly and constructed around
        ' the fake source.
        Dim providerType = GetType(AEX32.ApplicationEvents_Event).Assembly.GetType("AEX32.ApplicationEvents_EventProvider")
        Dim events = CType(Activator.CreateInstance(providerType, source), AEX32.ApplicationEvents_Event)
        Dim calls As New List(Of String)
        Dim quitA As AEX32.ApplicationEvents_AppQuitEventHandler = Sub() calls.Add("A")
        AddHandler events.AppQuit, quitA
        AddHandler events.AppQuit, Sub() calls.Add("B")
        AddHandler events.Notify, Sub(oldValue, newValue) calls.Add(oldValue & ">" & newValue)
        Assert.Equal(New Guid("c0001022-cbb6-11d1-abf8-444553540001"), source.Iid)

        ' Removing handler A unadvises only its cookie 1, which leaves the sinks of B and of the
        ' Notify handler.
        RemoveHandler events.AppQuit, quitA
        Assert.Equal({2, 3}, source.Sinks.Keys)
        ' Each sink forwards only to the handler it was advised for. B's sink records B for
        ' AppQuit, and the Notify sink records 1>2. The other call on each sink adds nothing.
        For Each sink As AEX32.ApplicationEvents In source.Sinks.Values
            sink.AppQuit()
            sink.Notify(1, 2)
        Next
        Assert.Equal({"B", "1>2"}, calls)
    End Sub

End Class
