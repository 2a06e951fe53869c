Partial Class frmMain
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmbAction As System.Windows.Forms.ComboBox
	Public WithEvents cmdRefreshList As System.Windows.Forms.Button
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents cmdViolentShutdown As System.Windows.Forms.Button
	Public WithEvents cmdTerminate As System.Windows.Forms.Button
	Public WithEvents lstServices As System.Windows.Forms.ListBox
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents picTitle As System.Windows.Forms.Panel
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cShutdown1 As AxShutdown_Logoff_Reboot.AxcShutdown
	Public ToolTip1 As System.Windows.Forms.ToolTip

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            Static fTerminateCalled As Boolean
            If Not fTerminateCalled Then
                fTerminateCalled = True
            End If
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbAction = New System.Windows.Forms.ComboBox
        Me.cmdRefreshList = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdViolentShutdown = New System.Windows.Forms.Button
        Me.cmdTerminate = New System.Windows.Forms.Button
        Me.lstServices = New System.Windows.Forms.ListBox
        Me.cmdProcess = New System.Windows.Forms.Button
        Me.picTitle = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cShutdown1 = New AxShutdown_Logoff_Reboot.AxcShutdown
        Me.picTitle.SuspendLayout()
        CType(Me.cShutdown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbAction
        '
        Me.cmbAction.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAction.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAction.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAction.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAction.Items.AddRange(New Object() {"Power Off - Power Off local computer", "Reboot - Reboot local computer", "Log Off - Log off current user", "Hibernating - Hibernate computer", "Lock - Lock this computer"})
        Me.cmbAction.Location = New System.Drawing.Point(16, 48)
        Me.cmbAction.Name = "cmbAction"
        Me.cmbAction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAction.Size = New System.Drawing.Size(425, 22)
        Me.cmbAction.TabIndex = 10
        '
        'cmdRefreshList
        '
        Me.cmdRefreshList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefreshList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefreshList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefreshList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefreshList.Location = New System.Drawing.Point(144, 312)
        Me.cmdRefreshList.Name = "cmdRefreshList"
        Me.cmdRefreshList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefreshList.Size = New System.Drawing.Size(121, 25)
        Me.cmdRefreshList.TabIndex = 9
        Me.cmdRefreshList.Text = "Refresh List"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'cmdViolentShutdown
        '
        Me.cmdViolentShutdown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViolentShutdown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViolentShutdown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViolentShutdown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViolentShutdown.Location = New System.Drawing.Point(16, 120)
        Me.cmdViolentShutdown.Name = "cmdViolentShutdown"
        Me.cmdViolentShutdown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViolentShutdown.Size = New System.Drawing.Size(217, 25)
        Me.cmdViolentShutdown.TabIndex = 8
        Me.cmdViolentShutdown.Text = "Violent Power-Off!"
        '
        'cmdTerminate
        '
        Me.cmdTerminate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTerminate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTerminate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTerminate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTerminate.Location = New System.Drawing.Point(16, 312)
        Me.cmdTerminate.Name = "cmdTerminate"
        Me.cmdTerminate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTerminate.Size = New System.Drawing.Size(121, 25)
        Me.cmdTerminate.TabIndex = 7
        Me.cmdTerminate.Text = "Terminate Process"
        '
        'lstServices
        '
        Me.lstServices.BackColor = System.Drawing.SystemColors.Window
        Me.lstServices.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstServices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstServices.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstServices.ItemHeight = 14
        Me.lstServices.Location = New System.Drawing.Point(16, 160)
        Me.lstServices.Name = "lstServices"
        Me.lstServices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstServices.Size = New System.Drawing.Size(425, 144)
        Me.lstServices.TabIndex = 6
        '
        'cmdProcess
        '
        Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcess.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcess.Location = New System.Drawing.Point(336, 120)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(105, 25)
        Me.cmdProcess.TabIndex = 5
        Me.cmdProcess.Text = "Process <"
        '
        'picTitle
        '
        Me.picTitle.BackColor = System.Drawing.SystemColors.Highlight
        Me.picTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTitle.Controls.Add(Me.lblTitle)
        Me.picTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTitle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picTitle.Location = New System.Drawing.Point(0, 0)
        Me.picTitle.Name = "picTitle"
        Me.picTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picTitle.Size = New System.Drawing.Size(465, 33)
        Me.picTitle.TabIndex = 3
        Me.picTitle.TabStop = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(263, 16)
        Me.lblTitle.TabIndex = 4
        Me.lblTitle.Text = "Windows Shutdown/Reboot/Loggoff ActiveX 1.0"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(336, 88)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(105, 25)
        Me.cmdExit.TabIndex = 2
        Me.cmdExit.Text = "Exit"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(128, 88)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(105, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(16, 88)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(105, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'cShutdown1
        '
        Me.cShutdown1.Enabled = True
        Me.cShutdown1.Location = New System.Drawing.Point(304, 320)
        Me.cShutdown1.Name = "cShutdown1"
        Me.cShutdown1.OcxState = CType(resources.GetObject("cShutdown1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.cShutdown1.Size = New System.Drawing.Size(34, 34)
        Me.cShutdown1.TabIndex = 11
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(462, 350)
        Me.Controls.Add(Me.cShutdown1)
        Me.Controls.Add(Me.cmbAction)
        Me.Controls.Add(Me.cmdRefreshList)
        Me.Controls.Add(Me.cmdViolentShutdown)
        Me.Controls.Add(Me.cmdTerminate)
        Me.Controls.Add(Me.lstServices)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.picTitle)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Shutdown Reboot Logoff ActiveX Sample 1.0"
        Me.picTitle.ResumeLayout(False)
        CType(Me.cShutdown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
