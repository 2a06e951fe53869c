' Drives a shutdown component (cShutdown1) from a single form: the user can power off, reboot, log
' off, hibernate or lock the machine, and can list, end or mass-end running processes before
' powering off. The process list is built by events. DisplayProcesses clears the list and calls
' GetProcesses, and the component then raises Processes once per process, which appends a row and
' stores its ID as item data. Every kill reads that ID back from the list. Errors inside the
' component come back through its Error event and are shown in a message box.
Option Strict Off
Option Explicit On
Friend Class frmMain
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Index for the next SetItemData call; it must match the position of the row just added, so it
    ''' is reset to 0 together with every list clear.
    ''' </summary>
    Private iItemCount As Short
    ''' <summary>
    ''' True while the form is expanded; Load sets it without resizing, so the first Process click
    ''' collapses the form.
    ''' </summary>
    Private bDisplayProcesses As Boolean

    Private Shared m_vb6FormDefInstance As frmMain
    Private Shared m_InitializingDefInstance As Boolean

    <System.STAThread()> Public Shared Sub Main()
        Windows.Forms.Application.Run(New frmMain)
    End Sub

    ''' <summary>
    ''' The shared flag lets DefInstance register the instance it creates; otherwise only an
    ''' instance of the entry-point type becomes the default, and reflection failures are ignored.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As frmMain
        Get
            ' A disposed default instance is replaced, so a closed form is rebuilt on next access.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMain()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMain)
            m_vb6FormDefInstance = Value
        End Set
    End Property
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub
	
	
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()

    End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click


        If MsgBox("Are you sure?", MsgBoxStyle.OKCancel + MsgBoxStyle.Information) = MsgBoxResult.Ok Then

            ' Combo order maps to actions: 0 power off, 1 reboot, 2 log off, 3 hibernate, 4 lock.
            Select Case Me.cmbAction.SelectedIndex

                Case 0
                    cShutdown1.ShutDown(Shutdown_Logoff_Reboot.eShutDownAction.waPOWEROFF, True)
                Case 1
                    cShutdown1.ShutDown(Shutdown_Logoff_Reboot.eShutDownAction.waREBOOT, True)
                Case 2
                    cShutdown1.ShutDown(Shutdown_Logoff_Reboot.eShutDownAction.waLOGOFF, True)

                Case 3
                    cShutdown1.SetSystemPowerState(Shutdown_Logoff_Reboot.eSystemPowerState.waHIBERNATE, True, False)
                Case 4
                    cShutdown1.LockComputer()
            End Select

            Exit Sub

        End If
    End Sub
	
    Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click


        ' Toggles between the tall layout (5715 twips, timer on) and the short layout (2790 twips,
        ' timer off), converted to pixels for the .NET form.
        If Not bDisplayProcesses Then
            Timer1.Enabled = True
            Me.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(5715))
            bDisplayProcesses = True
            cmdProcess.Text = "Process <"
        Else
            Timer1.Enabled = False
            Me.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(2790))
            bDisplayProcesses = False
            cmdProcess.Text = "Process >"
        End If
    End Sub

    Private Sub cmdRefreshList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefreshList.Click
        Call DisplayProcesses()

    End Sub
	
    Private Sub cmdTerminate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTerminate.Click


        ' With nothing selected there is no process to end.
        If lstServices.SelectedIndex = -1 Then Exit Sub

        ' A True result is reported as a failure to close; otherwise the list is rebuilt so the
        ' ended process disappears.
        If cShutdown1.KillProcess(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstServices, lstServices.SelectedIndex)) Then
            MsgBox("Cannot close " & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstServices, lstServices.SelectedIndex), MsgBoxStyle.Information)
        Else

            DisplayProcesses()
        End If
    End Sub
	
	Private Sub DisplayProcesses()
		
		Dim iCurrItem As Integer
		
		iCurrItem = lstServices.SelectedIndex
		
		'Clean list
		lstServices.Items.Clear()
		iItemCount = 0
		
		'Get running processes
		Call cShutdown1.GetProcesses()
		
		' If the old index is still inside the new list, it is kept. Otherwise the last item is used.
		If iCurrItem < lstServices.Items.Count Then
			lstServices.SelectedIndex = iCurrItem
		Else
			lstServices.SelectedIndex = lstServices.Items.Count - 1
		End If
		
	End Sub
	
    Private Sub cmdViolentShutdown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViolentShutdown.Click


        ' Any failed kill is skipped so the loop still reaches the shutdown call.
        On Error Resume Next

        Dim rVal As Integer
        Dim i As Integer
        Dim sText As String = "*** This action will close all the processes then shutdown this PC! Save your documents before you continue!!! ***" & vbCrLf & vbCrLf & "Continue?"

        If MsgBox(sText, MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            For i = 0 To Me.lstServices.Items.Count - 1
                ' Rows are "name (id)" text, so the check matches names by substring.
                If Not NecessaryProcess(Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstServices, i)) Then
                    ' A Boolean True stored in this Integer becomes -1, which is nonzero and
                    ' counts as a failure.
                    rVal = cShutdown1.KillProcess(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstServices, i))

                    If rVal Then
                        Debug.WriteLine("Cannot close " & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstServices, i))
                    End If
                End If
            Next i

            'Shutdown
            cShutdown1.ShutDown(Shutdown_Logoff_Reboot.eShutDownAction.waPOWEROFF, True)
        End If
    End Sub

    Private Function NecessaryProcess(ByRef sProcessName As String) As Boolean
        ' InStr gives the match position or 0; Or-ing the three positions is nonzero, and so True,
        ' when any name matches. Example: "EXPLORER.EXE (1234)" gives 1 Or 0 Or 0 = 1.
        NecessaryProcess = InStr(1, sProcessName, "EXPLORER.EXE") Or InStr(1, sProcessName, "vb6.exe") Or InStr(1, sProcessName, Microsoft.VisualBasic.Compatibility.VB6.GetEXEName)
    End Function

    '*****************************************************************************'
    '   Error Event: Raised when an error occurs inside cShutdown1 class
    '   For example, when a user tries to shutdown the PC without 
    '   SHUTDOWN_PRIVILEGES
    '*****************************************************************************'
    Private Sub cShutdown1_Error(ByVal eventSender As System.Object, ByVal eventArgs As AxShutdown_Logoff_Reboot.__cShutdown_ErrorEvent) Handles cShutdown1.Error

        ' Shows the description the component supplies, followed by its error number in brackets.
        MsgBox("Error: " & eventArgs.errDescription & " (" & eventArgs.errNum & ")")

    End Sub


    '*****************************************************************************'
    '   Processes Event: Raised for every running process once the method 
    '   GetProcesses() is called.
    '   Return processName and processID for each process
    '*****************************************************************************'
    Private Sub cShutdown1_Processes(ByVal eventSender As System.Object, ByVal eventArgs As AxShutdown_Logoff_Reboot.__cShutdown_ProcessesEvent) Handles cShutdown1.Processes

        lstServices.Items.Add(eventArgs.processName & " (" & eventArgs.processID & ")")

        ' The row was just appended, so its index equals iItemCount only while the counter was
        ' reset with the list.
        Microsoft.VisualBasic.Compatibility.VB6.SetItemData(lstServices, iItemCount, eventArgs.processID)

        ' Short counter: more than 32767 processes in one pass would overflow it.
        iItemCount = iItemCount + 1

    End Sub

    '*****************************************************************************'
    '   Init class
    '   Change "Trial Mode." with the serial you will receive
    '   once you buy the component
    '*****************************************************************************'
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Init runs before the first GetProcesses call below.
        cShutdown1.Init("Trial Mode.")

        Me.cmbAction.SelectedIndex = 0

        iItemCount = 0

        Call DisplayProcesses()

        Me.bDisplayProcesses = True


    End Sub

End Class
