Partial Class frmConfigDBConnections

    ''' <summary>
    ''' The connection list and the server, database, sign-in fields of the selected connection, with Save and Close.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim flow As New FlowLayoutPanel()
        flow.Dock = DockStyle.Fill
        flow.FlowDirection = FlowDirection.TopDown
        flow.WrapContents = False
        flow.AutoScroll = True
        flow.Padding = New Padding(8, 40, 8, 8)
        Me.lblDBServer = New System.Windows.Forms.Label()
        Me.txtDBServer = New Telerik.WinControls.UI.RadTextBox()
        Me.txtDBName = New Telerik.WinControls.UI.RadTextBox()
        Me.lblDBName = New System.Windows.Forms.Label()
        Me.txtUName = New Telerik.WinControls.UI.RadTextBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.txtPwd = New Telerik.WinControls.UI.RadTextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.chkWinAuth = New System.Windows.Forms.CheckBox()
        Me.btnTestConn = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblConnection = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.cboConnections = New Telerik.WinControls.UI.RadDropDownList()

        'lblDBServer
        Me.lblDBServer.Name = "lblDBServer"
        Me.lblDBServer.Text = "Server"
        'txtDBServer
        Me.txtDBServer.Name = "txtDBServer"
        Me.txtDBServer.Width = 380
        'txtDBName
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.Width = 380
        'lblDBName
        Me.lblDBName.Name = "lblDBName"
        Me.lblDBName.Text = "Database"
        'txtUName
        Me.txtUName.Name = "txtUName"
        Me.txtUName.Width = 380
        'lblUserName
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Text = "User Name"
        'txtPwd
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Width = 380
        Me.txtPwd.PasswordChar = "*"c
        'lblPassword
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "Password"
        'chkWinAuth
        Me.chkWinAuth.Name = "chkWinAuth"
        Me.chkWinAuth.Text = "Windows Authentication"
        Me.chkWinAuth.AutoSize = True
        'btnTestConn
        Me.btnTestConn.Name = "btnTestConn"
        Me.btnTestConn.Text = "Test Connection"
        Me.btnTestConn.Width = 120
        'btnSave
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Text = "Save"
        'btnClose
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "Close"
        'lblConnection
        Me.lblConnection.Name = "lblConnection"
        Me.lblConnection.Text = "Connection"
        'btnDelete
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Text = "Delete"
        'cboConnections
        Me.cboConnections.Name = "cboConnections"
        Me.cboConnections.Width = 380
        ' The connections the code opens by ID (the league's is named after it), then any others saved in App.config.
        Me.cboConnections.Items.AddRange("GamevideoUser", "OfficialDB")
        For Each connectionID As String In New ArrayList(gSqlConnsAppConfig.Keys) From {gLeague}
            If connectionID <> "" AndAlso Not Me.cboConnections.Items.Contains(connectionID) Then Me.cboConnections.Items.Add(connectionID)
        Next

        Me.Controls.Add(flow)
        flow.Controls.Add(Me.lblConnection)
        flow.Controls.Add(Me.cboConnections)
        flow.Controls.Add(Me.btnDelete)
        flow.Controls.Add(Me.lblDBServer)
        flow.Controls.Add(Me.txtDBServer)
        flow.Controls.Add(Me.lblDBName)
        flow.Controls.Add(Me.txtDBName)
        flow.Controls.Add(Me.chkWinAuth)
        flow.Controls.Add(Me.lblUserName)
        flow.Controls.Add(Me.txtUName)
        flow.Controls.Add(Me.lblPassword)
        flow.Controls.Add(Me.txtPwd)
        flow.Controls.Add(Me.btnTestConn)
        flow.Controls.Add(Me.btnSave)
        flow.Controls.Add(Me.btnClose)
        Me.ClientSize = New Size(420, 520)
        Me.rlblDialogTitle.Text = "Configure DB Connections"
        Me.Name = "frmConfigDBConnections"
        Me.Text = "Configure DB Connections"
        Me.ShowInTaskbar = False
    End Sub

End Class
