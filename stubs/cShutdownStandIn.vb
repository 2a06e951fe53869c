' Stand-in for the ActiveX control Shutdown_Logoff_Reboot.cShutdown, which is not to be had here
' (there is no COM). It lists and ends processes for real; the computer's power is not touched: each
' power call writes one line naming it. No key licenses it: it works in trial mode.
<ProgId("Shutdown_Logoff_Reboot.cShutdown")>
Public Class cShutdownStandIn
    Implements _cShutdown, UCOMIConnectionPointContainer, UCOMIConnectionPoint

    ' The sinks advised on the control's connection point, by cookie.
    Private ReadOnly sinks As New Dictionary(Of Integer, __cShutdown)
    Private lastCookie As Integer

    Public Function ShutDown(ByVal mAction As eShutDownAction, ByVal mForceAppsClosed As Boolean) As Boolean Implements _cShutdown.ShutDown
        Console.WriteLine("ShutDown " & mAction.ToString() & " " & mForceAppsClosed)
        Return True
    End Function

    Public Function SetSystemPowerState(ByVal mAction As eSystemPowerState, ByVal mForceSuspension As Boolean, ByVal mDisableWakeEvents As Boolean) As Boolean Implements _cShutdown.SetSystemPowerState
        Console.WriteLine("SetSystemPowerState " & mAction.ToString() & " " & mForceSuspension & " " & mDisableWakeEvents)
        Return True
    End Function

    Public Function LockComputer() As Boolean Implements _cShutdown.LockComputer
        Console.WriteLine("LockComputer")
        Return True
    End Function

    ''' <summary>
    ''' The key is not read (AxcShutdown.Init() hands it Missing.Value), and none licenses the control.
    ''' </summary>
    Public Function Init(Optional ByVal sKey As String = Nothing) As Integer Implements _cShutdown.Init
        Return 0
    End Function

    Public Function CheckLicense() As Object Implements _cShutdown.CheckLicense
        Return False
    End Function

    ''' <summary>
    ''' Reports each process, in order of id, to every sink; returns how many it reported.
    ''' </summary>
    Public Function GetProcesses() As Object Implements _cShutdown.GetProcesses
        Dim list As Process() = Process.GetProcesses()
        Dim count As Integer = 0
        Array.Sort(list, Function(a, b) a.Id.CompareTo(b.Id))
        For Each p As Process In list
            Dim name As String
            Try
                name = p.ProcessName
            Catch ex As InvalidOperationException
                ' It ended after it was listed.
                Continue For
            End Try
            For Each sink As __cShutdown In sinks.Values.ToArray()
                sink.Processes(name, p.Id)
            Next
            count += 1
        Next
        Return count
    End Function

    ''' <summary>
    ''' Returns 0 once the process is ended; else raises Error on every sink and returns the number
    ''' as the handlers left it.
    ''' </summary>
    Public Function KillProcess(ByVal lProcessID As Integer) As Integer Implements _cShutdown.KillProcess
        Dim errNum As Integer
        Dim errDescription As String
        Try
            Using p As Process = Process.GetProcessById(lProcessID)
                p.Kill()
                p.WaitForExit(2000)
            End Using
            Return 0
        Catch ex As Exception
            errNum = Err.Number
            errDescription = ex.Message
        End Try
        ' Raised after the Try, where Err is cleared again, as a handler of the real control finds it.
        For Each sink As __cShutdown In sinks.Values.ToArray()
            sink.Error(errNum, errDescription)
        Next
        Return errNum
    End Function

    Public ReadOnly Property Platform As String Implements _cShutdown.Platform
        Get
            Return Environment.OSVersion.Platform.ToString()
        End Get
    End Property

    Public ReadOnly Property System As String Implements _cShutdown.System
        Get
            Return Environment.OSVersion.VersionString
        End Get
    End Property

    Public ReadOnly Property BuildNumber As Integer Implements _cShutdown.BuildNumber
        Get
            Return Environment.OSVersion.Version.Build
        End Get
    End Property

    Public ReadOnly Property WindowsVersion As String Implements _cShutdown.WindowsVersion
        Get
            Return Environment.OSVersion.Version.Major & "." & Environment.OSVersion.Version.Minor
        End Get
    End Property

    Public Sub FindConnectionPoint(ByRef riid As Guid, ByRef ppCP As UCOMIConnectionPoint) Implements UCOMIConnectionPointContainer.FindConnectionPoint
        ppCP = If(riid = GetType(__cShutdown).GUID, Me, Nothing)
    End Sub

    Public Sub Advise(ByVal pUnkSink As Object, ByRef pdwCookie As Integer) Implements UCOMIConnectionPoint.Advise
        lastCookie += 1
        pdwCookie = lastCookie
        sinks.Add(pdwCookie, CType(pUnkSink, __cShutdown))
    End Sub

    Public Sub Unadvise(ByVal dwCookie As Integer) Implements UCOMIConnectionPoint.Unadvise
        sinks.Remove(dwCookie)
    End Sub

    Public Sub EnumConnectionPoints(ByRef ppEnum As UCOMIEnumConnectionPoints) Implements UCOMIConnectionPointContainer.EnumConnectionPoints
    End Sub

    Public Sub GetConnectionInterface(ByRef pIID As Guid) Implements UCOMIConnectionPoint.GetConnectionInterface
    End Sub

    Public Sub GetConnectionPointContainer(ByRef ppCPC As UCOMIConnectionPointContainer) Implements UCOMIConnectionPoint.GetConnectionPointContainer
    End Sub

    Public Sub EnumConnections(ByRef ppEnum As UCOMIEnumConnections) Implements UCOMIConnectionPoint.EnumConnections
    End Sub
End Class
