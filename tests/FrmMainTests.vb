<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The window's actions, through frmMain and AxcShutdown as the program joins them. Only processes that
''' a test started itself are ever ended.
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Every process a test starts is kept here so that Dispose can end those still running; it
    ''' must be declared before mine, because field initializers run in order and Start adds to this
    ''' list.
    ''' </summary>
    Private ReadOnly started As New List(Of Process)
    ''' <summary>
    ''' A process started with "sleep 60" before the form is created; tests end only this and the
    ''' other processes in started.
    ''' </summary>
    Private ReadOnly mine As Process = Start("sleep")
    ''' <summary>
    ''' xUnit builds a new FrmMainTests for each Fact, so each test gets its own window, queues and
    ''' captured output.
    ''' </summary>
    Private ReadOnly form As New frmMain()
    ''' <summary>
    ''' Receives console output, where each power call of the control writes one line; tests compare
    ''' these lines with the calls they expect.
    ''' </summary>
    Private ReadOnly output As New StringWriter()
    ' The answers to the next message boxes; any other is answered OK.
    Private ReadOnly answers As New Queue(Of DialogResult)
    ' The texts of the message boxes answered, in order.
    Private ReadOnly texts As New List(Of String)
    ''' <summary>
    ''' Ticks every 50 ms through the message loop, which a modal message box keeps running, so
    ''' boxes opened inside PerformClick are answered while that call is still blocked.
    ''' </summary>
    Private WithEvents answerTimer As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub New()
        ' Console.SetOut is process-wide, one reason the assembly attribute turns off parallel
        ' test runs.
        Console.SetOut(output)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerTimer.Dispose()
        form.Dispose()
        For Each p As Process In started
            ' Processes that a test already ended are skipped by the HasExited check.
            If Not p.HasExited Then p.Kill()
        Next
    End Sub

    Private Function Start(ByVal file As String) As Process
        ' The argument "60" keeps sleep running for sixty seconds unless it is ended first.
        Dim p As Process = Process.Start(file, "60")
        started.Add(p)
        Return p
    End Function

    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        ' The forms are copied with ToArray because answering a box closes it, which changes
        ' OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' DialogResult None marks a box not yet answered, so each box is recorded and answered
            ' only once, even if a later tick sees it before it has closed.
            If f.GetType().Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                ' The box's text is read through reflection from a non-public field of the
                ' library's message box form.
                texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub

    Private Function Item(ByVal p As Process) As String
        ' Builds the text the list is expected to show, e.g. "sleep (4242)"; for a process started
        ' from a full path, only the file name is kept.
        Return Path.GetFileName(p.StartInfo.FileName) & " (" & p.Id & ")"
    End Function

    <Fact>
    Public Sub StartListsEveryProcessWithItsIdAndChoosesPowerOff()
        Dim index As Integer = form.lstServices.Items.IndexOf(Item(mine))
        Assert.True(index >= 0)
        ' The item data of a process's entry is expected to hold its process id.
        Assert.Equal(mine.Id, GetItemData(form.lstServices, index))
        Assert.StartsWith("Power Off", form.cmbAction.Text)
    End Sub

    <Fact>
    Public Sub OKSendsTheChosenActionToTheControl()
        ' Indices 0 to 4 are expected to give power off, reboot, log off, hibernate and lock, in
        ' the order of the expected lines.
        For index As Integer = 0 To 4
            form.cmbAction.SelectedIndex = index
            form.cmdOK.PerformClick()
        Next
        Assert.Equal({"ShutDown waPOWEROFF True", "ShutDown waREBOOT True", "ShutDown waLOGOFF True", "SetSystemPowerState waHIBERNATE True False", "LockComputer"},
                     output.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub OKAnsweredCancelDoesNothing()
        ' Cancel answers the confirmation box, so no call may reach the console.
        answers.Enqueue(DialogResult.Cancel)
        form.cmdOK.PerformClick()
        Assert.Equal({"Are you sure?"}, texts)
        Assert.Equal("", output.ToString())
    End Sub

    <Fact>
    Public Sub CancelAndExitCloseTheWindow()
        form.cmdCancel.PerformClick()
        Assert.True(form.IsDisposed)
        Dim other As New frmMain()
        other.Show()
        other.cmdExit.PerformClick()
        Assert.True(other.IsDisposed)
    End Sub

    <Fact>
    Public Sub ProcessButtonCollapsesAndExpandsTheWindow()
        form.cmdProcess.PerformClick()
        ' When collapsed, the height must fall between the bottom of the Process button and the
        ' top of the Terminate button, and the list's timer stops.
        Assert.InRange(form.ClientSize.Height, form.cmdProcess.Bottom, form.cmdTerminate.Top)
        Assert.Equal("Process >", form.cmdProcess.Text)
        Assert.False(form.Timer1.Enabled)
        form.cmdProcess.PerformClick()
        Assert.True(form.ClientSize.Height >= form.cmdTerminate.Bottom)
        Assert.Equal("Process <", form.cmdProcess.Text)
        Assert.True(form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub RefreshListShowsNewProcessesAndKeepsTheSelection()
        Dim later As Process = Start("sleep")
        form.lstServices.SelectedIndex = 1
        form.cmdRefreshList.PerformClick()
        Assert.Contains(Item(later), form.lstServices.Items.Cast(Of String)())
        Assert.Equal(1, form.lstServices.SelectedIndex)
        ' Two processes at once have ended since the last item was chosen.
        form.lstServices.SelectedIndex = form.lstServices.Items.Count - 1
        ' Ending both processes shortens the list by two, which puts the old selected index past
        ' its end; the last item is then expected to be selected.
        For Each p As Process In {mine, later}
            p.Kill()
            p.WaitForExit()
        Next
        form.cmdRefreshList.PerformClick()
        Assert.Equal(form.lstServices.Items.Count - 1, form.lstServices.SelectedIndex)
    End Sub

    <Fact>
    Public Sub TerminateProcessEndsTheSelectedProcess()
        form.lstServices.SelectedIndex = form.lstServices.Items.IndexOf(Item(mine))
        form.cmdTerminate.PerformClick()
        Assert.True(mine.WaitForExit(5000))
        Assert.DoesNotContain(Item(mine), form.lstServices.Items.Cast(Of String)())
        Assert.Empty(texts)
    End Sub

    <Fact>
    Public Sub TerminateIgnoresNoSelectionAndShowsTheErrorThenCannotCloseForAnEndedProcess()
        ' -1 clears the selection, and clicking Terminate must then show no box.
        form.lstServices.SelectedIndex = -1
        form.cmdTerminate.PerformClick()
        Assert.Empty(texts)
        form.lstServices.SelectedIndex = form.lstServices.Items.IndexOf(Item(mine))
        ' The process has already ended, so Terminate is expected to show an error box and then
        ' "Cannot close".
        mine.Kill()
        mine.WaitForExit()
        form.cmdTerminate.PerformClick()
        Assert.Equal(2, texts.Count)
        ' Matches, for example, "Error: some text (5)": a description, then a nonzero number in
        ' brackets, possibly negative.
        Assert.Matches("^Error: \S.* \(-?[1-9][0-9]*\)$", texts(0))
        Assert.Equal("Cannot close " & Item(mine), texts(1))
        Assert.False(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ViolentPowerOffEndsAllButNecessaryProcessesThenPowersOff()
        ' A copy of sleep named EXPLORER.EXE is a process that the violent power-off is expected
        ' to leave running.
        Dim explorer As String = Path.Combine(Path.GetTempPath(), "EXPLORER.EXE")
        File.Copy("/bin/sleep", explorer, True)
        Dim necessary As Process = Start(explorer)
        Dim other As Process = Start("sleep")
        form.cmdRefreshList.PerformClick()
        ' Only this test's own processes stay in the list.
        Dim own As String() = {Item(mine), Item(necessary), Item(other)}
        ' The loop iterates over a copy because removing items changes Items.
        For Each text As String In form.lstServices.Items.Cast(Of String)().ToArray()
            If Not own.Contains(text) Then form.lstServices.Items.Remove(text)
        Next
        Assert.Equal(3, form.lstServices.Items.Count)
        answers.Enqueue(DialogResult.Yes)
        form.cmdViolentShutdown.PerformClick()
        Assert.True(mine.WaitForExit(5000) AndAlso other.WaitForExit(5000))
        Assert.False(necessary.HasExited)
        Assert.Equal("ShutDown waPOWEROFF True", output.ToString().Trim())
    End Sub

    <Fact>
    Public Sub WrapperInitsWithoutAKeyAndAnErrorHandlerSetsWhatKillProcessReturns()
        Assert.Equal(0, form.cShutdown1.Init())
        Assert.False(CBool(form.cShutdown1.CheckLicense()))
        ' The handler changes errNum through ByRef; Integer.MaxValue is expected to match no
        ' running process, so KillProcess returns 42.
        AddHandler form.cShutdown1.Error, Sub(sender, e) e.errNum = 42
        Assert.Equal(42, form.cShutdown1.KillProcess(Integer.MaxValue))
    End Sub
End Class
