''' <summary>
''' The interop's events, served by its event provider on the control's connection point.
''' </summary>
Public Class InteropTests
    <Fact>
    Public Sub EventProviderDeliversEventsToEachHandlerUntilRemoved()
        ' The control is created late-bound through its ProgId.
        Dim control As _cShutdown = CType(CreateObject("Shutdown_Logoff_Reboot.cShutdown"), _cShutdown)
        Dim provider As New __cShutdown_EventProvider(control)
        Dim events As __cShutdown_Event = provider
        Dim first As New List(Of Integer)
        Dim second As New List(Of Integer)
        ' The delegate is kept in a variable so that the same handler can be removed later.
        Dim firstHandler As __cShutdown_ProcessesEventHandler = Sub(name, id) first.Add(id)
        AddHandler events.Processes, firstHandler
        AddHandler events.Processes, Sub(name, id) second.Add(id)
        AddHandler events.Error, Sub(ByRef errNum As Integer, ByRef errDescription As String) errNum = 42

        ' Each handler gets one Processes event per reported process, so second's count equals the
        ' number GetProcesses returns.
        Assert.Equal(control.GetProcesses(), second.Count)
        Assert.Contains(Process.GetCurrentProcess().Id, first)
        Assert.Equal(42, control.KillProcess(Integer.MaxValue))

        RemoveHandler events.Processes, firstHandler
        first.Clear()
        control.GetProcesses()
        Assert.Empty(first)
        Assert.NotEmpty(second)

        ' After Dispose, no handler is expected to receive events.
        provider.Dispose()
        second.Clear()
        control.GetProcesses()
        Assert.Empty(second)
    End Sub
End Class
