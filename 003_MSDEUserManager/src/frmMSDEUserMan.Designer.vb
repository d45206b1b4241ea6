Partial Class frmMSDEUserMan
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lstServers As System.Windows.Forms.ListBox
    Public WithEvents cmdConnect As System.Windows.Forms.Button
    Public WithEvents lstDatabases As System.Windows.Forms.ListBox
    Public WithEvents lstUsers As System.Windows.Forms.ListBox
    Public WithEvents lstRoles As System.Windows.Forms.ListBox
    Public WithEvents txtLogin As System.Windows.Forms.TextBox
    Public WithEvents cmdAddLogin As System.Windows.Forms.Button
    Public WithEvents chkWinNTGroup As System.Windows.Forms.CheckBox
    Public WithEvents lstTables As System.Windows.Forms.ListBox
    Public WithEvents lstViews As System.Windows.Forms.ListBox
    Public WithEvents lstProcs As System.Windows.Forms.ListBox
    Public WithEvents lstFunctions As System.Windows.Forms.ListBox
    Public WithEvents tabMain As System.Windows.Forms.TabControl
    Public WithEvents lblServers As System.Windows.Forms.Label
    Public WithEvents lblLogins As System.Windows.Forms.Label
    Public WithEvents lblDatabases As System.Windows.Forms.Label
    Public WithEvents lblUsers As System.Windows.Forms.Label
    Public WithEvents lblExplicitPerms As System.Windows.Forms.Label
    Public WithEvents lblRoles As System.Windows.Forms.Label
    Public WithEvents lblAddUser As System.Windows.Forms.Label
    Public WithEvents lblPerms As System.Windows.Forms.Label
    Public WithEvents lblRemove As System.Windows.Forms.Label
    Public WithEvents lstLogins As System.Windows.Forms.ListBox
    Public WithEvents chkAddUser As System.Windows.Forms.CheckBox
    Public WithEvents chkReader As System.Windows.Forms.CheckBox
    Public WithEvents chkWriter As System.Windows.Forms.CheckBox
    Public WithEvents chkDDL As System.Windows.Forms.CheckBox
    Public WithEvents chkDefaultNames As System.Windows.Forms.CheckBox
    Public WithEvents lblObjPerms As System.Windows.Forms.Label
    Public WithEvents lblTables As System.Windows.Forms.Label
    Public WithEvents lblViews As System.Windows.Forms.Label
    Public WithEvents lblProcs As System.Windows.Forms.Label
    Public WithEvents lblFunctions As System.Windows.Forms.Label
    Public WithEvents chkSelect As System.Windows.Forms.CheckBox
    Public WithEvents chkUpdate As System.Windows.Forms.CheckBox
    Public WithEvents chkInsert As System.Windows.Forms.CheckBox
    Public WithEvents chkDelete As System.Windows.Forms.CheckBox
    Public WithEvents chkExecute As System.Windows.Forms.CheckBox
    Public WithEvents lstPerms As System.Windows.Forms.ListBox
    Public WithEvents chkDRI As System.Windows.Forms.CheckBox
    Public WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents lblTab0 As System.Windows.Forms.Label
    Public WithEvents _tabMain_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents _tabMain_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents _tabMain_TabPage2 As System.Windows.Forms.TabPage
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.lstServers = New System.Windows.Forms.ListBox
		Me.cmdConnect = New System.Windows.Forms.Button
		Me.lstDatabases = New System.Windows.Forms.ListBox
		Me.lstUsers = New System.Windows.Forms.ListBox
		Me.lstRoles = New System.Windows.Forms.ListBox
		Me.txtLogin = New System.Windows.Forms.TextBox
		Me.cmdAddLogin = New System.Windows.Forms.Button
		Me.chkWinNTGroup = New System.Windows.Forms.CheckBox
		Me.lstTables = New System.Windows.Forms.ListBox
		Me.lstViews = New System.Windows.Forms.ListBox
		Me.lstProcs = New System.Windows.Forms.ListBox
		Me.lstFunctions = New System.Windows.Forms.ListBox
		Me.tabMain = New System.Windows.Forms.TabControl
		Me._tabMain_TabPage0 = New System.Windows.Forms.TabPage
		Me.lblServers = New System.Windows.Forms.Label
		Me.lblLogins = New System.Windows.Forms.Label
		Me.lblDatabases = New System.Windows.Forms.Label
		Me.lblUsers = New System.Windows.Forms.Label
		Me.lblRoles = New System.Windows.Forms.Label
		Me.lblAddUser = New System.Windows.Forms.Label
		Me.lblRemove = New System.Windows.Forms.Label
		Me.lstLogins = New System.Windows.Forms.ListBox
		Me.chkAddUser = New System.Windows.Forms.CheckBox
		Me.chkReader = New System.Windows.Forms.CheckBox
		Me.chkWriter = New System.Windows.Forms.CheckBox
		Me.chkDDL = New System.Windows.Forms.CheckBox
		Me.chkDefaultNames = New System.Windows.Forms.CheckBox
		Me._tabMain_TabPage1 = New System.Windows.Forms.TabPage
		Me.lblObjPerms = New System.Windows.Forms.Label
		Me.lblTables = New System.Windows.Forms.Label
		Me.lblViews = New System.Windows.Forms.Label
		Me.lblProcs = New System.Windows.Forms.Label
		Me.lblFunctions = New System.Windows.Forms.Label
		Me.lblPerms = New System.Windows.Forms.Label
		Me.lblExplicitPerms = New System.Windows.Forms.Label
		Me.chkSelect = New System.Windows.Forms.CheckBox
		Me.chkUpdate = New System.Windows.Forms.CheckBox
		Me.chkInsert = New System.Windows.Forms.CheckBox
		Me.chkDelete = New System.Windows.Forms.CheckBox
		Me.chkExecute = New System.Windows.Forms.CheckBox
		Me.lstPerms = New System.Windows.Forms.ListBox
		Me.chkDRI = New System.Windows.Forms.CheckBox
		Me._tabMain_TabPage2 = New System.Windows.Forms.TabPage
		Me.txtHelp = New System.Windows.Forms.TextBox
		Me.lblTab0 = New System.Windows.Forms.Label
		Me.tabMain.SuspendLayout()
		Me._tabMain_TabPage0.SuspendLayout()
		Me._tabMain_TabPage1.SuspendLayout()
		Me._tabMain_TabPage2.SuspendLayout()
		Me.SuspendLayout()
		'
		'lstServers
		'
		Me.lstServers.BackColor = System.Drawing.SystemColors.Window
		Me.lstServers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstServers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstServers.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstServers.ItemHeight = 14
		Me.lstServers.Location = New System.Drawing.Point(16, 48)
		Me.lstServers.Name = "lstServers"
		Me.lstServers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstServers.Size = New System.Drawing.Size(160, 102)
		Me.lstServers.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.lstServers, "Select a server and click connect or double-click the server item.")
		'
		'cmdConnect
		'
		Me.cmdConnect.BackColor = System.Drawing.SystemColors.Control
		Me.cmdConnect.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdConnect.Enabled = False
		Me.cmdConnect.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdConnect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdConnect.Location = New System.Drawing.Point(48, 160)
		Me.cmdConnect.Name = "cmdConnect"
		Me.cmdConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdConnect.Size = New System.Drawing.Size(89, 25)
		Me.cmdConnect.TabIndex = 2
		Me.cmdConnect.Text = "Connect"
		Me.ToolTip1.SetToolTip(Me.cmdConnect, "Click to connect to selected server with 'sa' account.")
		'
		'lstDatabases
		'
		Me.lstDatabases.BackColor = System.Drawing.SystemColors.Window
		Me.lstDatabases.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstDatabases.Enabled = False
		Me.lstDatabases.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDatabases.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstDatabases.ItemHeight = 14
		Me.lstDatabases.Location = New System.Drawing.Point(200, 48)
		Me.lstDatabases.Name = "lstDatabases"
		Me.lstDatabases.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstDatabases.Size = New System.Drawing.Size(144, 102)
		Me.lstDatabases.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.lstDatabases, "Select a database to display its users.")
		'
		'lstUsers
		'
		Me.lstUsers.BackColor = System.Drawing.SystemColors.Window
		Me.lstUsers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstUsers.Enabled = False
		Me.lstUsers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstUsers.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstUsers.ItemHeight = 14
		Me.lstUsers.Location = New System.Drawing.Point(200, 208)
		Me.lstUsers.Name = "lstUsers"
		Me.lstUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstUsers.Size = New System.Drawing.Size(144, 88)
		Me.lstUsers.TabIndex = 8
		Me.ToolTip1.SetToolTip(Me.lstUsers, "Select a user to display roles. Right click to remove selected user.")
		'
		'lstRoles
		'
		Me.lstRoles.BackColor = System.Drawing.SystemColors.Window
		Me.lstRoles.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstRoles.Enabled = False
		Me.lstRoles.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstRoles.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstRoles.ItemHeight = 14
		Me.lstRoles.Location = New System.Drawing.Point(368, 208)
		Me.lstRoles.Name = "lstRoles"
		Me.lstRoles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstRoles.Size = New System.Drawing.Size(168, 88)
		Me.lstRoles.TabIndex = 10
		Me.ToolTip1.SetToolTip(Me.lstRoles, "Right-click to remove selected role.")
		'
		'txtLogin
		'
		Me.txtLogin.AcceptsReturn = True
		Me.txtLogin.AutoSize = False
		Me.txtLogin.BackColor = System.Drawing.SystemColors.Window
		Me.txtLogin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLogin.Enabled = False
		Me.txtLogin.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLogin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLogin.Location = New System.Drawing.Point(368, 48)
		Me.txtLogin.MaxLength = 0
		Me.txtLogin.Name = "txtLogin"
		Me.txtLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLogin.Size = New System.Drawing.Size(168, 19)
		Me.txtLogin.TabIndex = 12
		Me.txtLogin.Text = "DOMAIN\UserName"
		Me.ToolTip1.SetToolTip(Me.txtLogin, "Type the full name of an existing Windows NT user or group account.")
		'
		'cmdAddLogin
		'
		Me.cmdAddLogin.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddLogin.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAddLogin.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAddLogin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddLogin.Location = New System.Drawing.Point(408, 160)
		Me.cmdAddLogin.Name = "cmdAddLogin"
		Me.cmdAddLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAddLogin.Size = New System.Drawing.Size(81, 25)
		Me.cmdAddLogin.TabIndex = 17
		Me.cmdAddLogin.Text = "Add Login"
		Me.ToolTip1.SetToolTip(Me.cmdAddLogin, "Click to add the login or user account with the specified permissions.")
		'
		'chkWinNTGroup
		'
		Me.chkWinNTGroup.BackColor = System.Drawing.SystemColors.Control
		Me.chkWinNTGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWinNTGroup.Enabled = False
		Me.chkWinNTGroup.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWinNTGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWinNTGroup.Location = New System.Drawing.Point(368, 72)
		Me.chkWinNTGroup.Name = "chkWinNTGroup"
		Me.chkWinNTGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWinNTGroup.Size = New System.Drawing.Size(168, 17)
		Me.chkWinNTGroup.TabIndex = 18
		Me.chkWinNTGroup.Text = "Specify Windows NT group"
		Me.ToolTip1.SetToolTip(Me.chkWinNTGroup, "Mark to add login for Windows NT Group")
		'
		'lstTables
		'
		Me.lstTables.BackColor = System.Drawing.SystemColors.Window
		Me.lstTables.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstTables.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstTables.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstTables.ItemHeight = 14
		Me.lstTables.Location = New System.Drawing.Point(24, 67)
		Me.lstTables.Name = "lstTables"
		Me.lstTables.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstTables.Size = New System.Drawing.Size(153, 102)
		Me.lstTables.TabIndex = 19
		Me.ToolTip1.SetToolTip(Me.lstTables, "Select a table to display and change the current user's permissions.")
		'
		'lstViews
		'
		Me.lstViews.BackColor = System.Drawing.SystemColors.Window
		Me.lstViews.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstViews.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstViews.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstViews.ItemHeight = 14
		Me.lstViews.Location = New System.Drawing.Point(24, 200)
		Me.lstViews.Name = "lstViews"
		Me.lstViews.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstViews.Size = New System.Drawing.Size(153, 102)
		Me.lstViews.TabIndex = 21
		Me.ToolTip1.SetToolTip(Me.lstViews, "Select a view to display and change the current user's permissions.")
		'
		'lstProcs
		'
		Me.lstProcs.BackColor = System.Drawing.SystemColors.Window
		Me.lstProcs.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstProcs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstProcs.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstProcs.ItemHeight = 14
		Me.lstProcs.Location = New System.Drawing.Point(376, 67)
		Me.lstProcs.Name = "lstProcs"
		Me.lstProcs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstProcs.Size = New System.Drawing.Size(153, 102)
		Me.lstProcs.TabIndex = 22
		Me.ToolTip1.SetToolTip(Me.lstProcs, "Select a procedure to display and change the current user's execute permission.")
		'
		'lstFunctions
		'
		Me.lstFunctions.BackColor = System.Drawing.SystemColors.Window
		Me.lstFunctions.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstFunctions.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstFunctions.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstFunctions.ItemHeight = 14
		Me.lstFunctions.Location = New System.Drawing.Point(376, 200)
		Me.lstFunctions.Name = "lstFunctions"
		Me.lstFunctions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstFunctions.Size = New System.Drawing.Size(153, 102)
		Me.lstFunctions.TabIndex = 23
		Me.ToolTip1.SetToolTip(Me.lstFunctions, "Select a function to display and change the current user's permissions.")
		'
		'tabMain
		'
		Me.tabMain.Controls.AddRange(New System.Windows.Forms.Control() {Me._tabMain_TabPage0, Me._tabMain_TabPage1, Me._tabMain_TabPage2})
		Me.tabMain.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tabMain.HotTrack = True
		Me.tabMain.ItemSize = New System.Drawing.Size(42, 18)
		Me.tabMain.Location = New System.Drawing.Point(16, 16)
		Me.tabMain.Name = "tabMain"
		Me.tabMain.SelectedIndex = 0
		Me.tabMain.Size = New System.Drawing.Size(561, 352)
		Me.tabMain.TabIndex = 0
		'
		'_tabMain_TabPage0
		'
		Me._tabMain_TabPage0.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTab0, Me.lblServers, Me.lblLogins, Me.lblDatabases, Me.lblUsers, Me.lblRoles, Me.lblAddUser, Me.lblRemove, Me.lstServers, Me.cmdConnect, Me.lstDatabases, Me.lstLogins, Me.lstUsers, Me.lstRoles, Me.txtLogin, Me.chkAddUser, Me.chkReader, Me.chkWriter, Me.cmdAddLogin, Me.chkWinNTGroup, Me.chkDDL, Me.chkDefaultNames})
		Me._tabMain_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._tabMain_TabPage0.Name = "_tabMain_TabPage0"
		Me._tabMain_TabPage0.Size = New System.Drawing.Size(553, 326)
		Me._tabMain_TabPage0.TabIndex = 0
		Me._tabMain_TabPage0.Text = "Server Logins/Database Users"
		'
		'lblServers
		'
		Me.lblServers.BackColor = System.Drawing.SystemColors.Control
		Me.lblServers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblServers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblServers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblServers.Location = New System.Drawing.Point(16, 32)
		Me.lblServers.Name = "lblServers"
		Me.lblServers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblServers.Size = New System.Drawing.Size(168, 17)
		Me.lblServers.TabIndex = 4
		Me.lblServers.Text = "Accessible SQL 2000 Servers"
		'
		'lblLogins
		'
		Me.lblLogins.BackColor = System.Drawing.SystemColors.Control
		Me.lblLogins.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLogins.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLogins.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogins.Location = New System.Drawing.Point(16, 192)
		Me.lblLogins.Name = "lblLogins"
		Me.lblLogins.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLogins.Size = New System.Drawing.Size(152, 17)
		Me.lblLogins.TabIndex = 6
		Me.lblLogins.Text = "Server Logins"
		'
		'lblDatabases
		'
		Me.lblDatabases.BackColor = System.Drawing.SystemColors.Control
		Me.lblDatabases.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDatabases.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDatabases.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDatabases.Location = New System.Drawing.Point(200, 32)
		Me.lblDatabases.Name = "lblDatabases"
		Me.lblDatabases.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDatabases.Size = New System.Drawing.Size(152, 17)
		Me.lblDatabases.TabIndex = 7
		Me.lblDatabases.Text = "Server Databases"
		'
		'lblUsers
		'
		Me.lblUsers.BackColor = System.Drawing.SystemColors.Control
		Me.lblUsers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUsers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUsers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUsers.Location = New System.Drawing.Point(200, 192)
		Me.lblUsers.Name = "lblUsers"
		Me.lblUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUsers.Size = New System.Drawing.Size(144, 17)
		Me.lblUsers.TabIndex = 9
		Me.lblUsers.Text = "Database Users"
		'
		'lblRoles
		'
		Me.lblRoles.BackColor = System.Drawing.SystemColors.Control
		Me.lblRoles.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRoles.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRoles.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRoles.Location = New System.Drawing.Point(368, 192)
		Me.lblRoles.Name = "lblRoles"
		Me.lblRoles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRoles.Size = New System.Drawing.Size(168, 17)
		Me.lblRoles.TabIndex = 11
		Me.lblRoles.Text = "User Roles"
		'
		'lblAddUser
		'
		Me.lblAddUser.BackColor = System.Drawing.SystemColors.Control
		Me.lblAddUser.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAddUser.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAddUser.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAddUser.Location = New System.Drawing.Point(368, 32)
		Me.lblAddUser.Name = "lblAddUser"
		Me.lblAddUser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAddUser.Size = New System.Drawing.Size(176, 17)
		Me.lblAddUser.TabIndex = 13
		Me.lblAddUser.Text = "Add Server Login/Database User"
		'
		'lblRemove
		'
		Me.lblRemove.BackColor = System.Drawing.SystemColors.Control
		Me.lblRemove.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRemove.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRemove.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRemove.Location = New System.Drawing.Point(24, 304)
		Me.lblRemove.Name = "lblRemove"
		Me.lblRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRemove.Size = New System.Drawing.Size(505, 17)
		Me.lblRemove.TabIndex = 36
		Me.lblRemove.Text = "To remove a login, database user, or database role, select the item in the list a" & _
			"nd then left-click the list."
		Me.lblRemove.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lstLogins
		'
		Me.lstLogins.BackColor = System.Drawing.SystemColors.Window
		Me.lstLogins.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstLogins.Enabled = False
		Me.lstLogins.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLogins.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstLogins.ItemHeight = 14
		Me.lstLogins.Location = New System.Drawing.Point(16, 208)
		Me.lstLogins.Name = "lstLogins"
		Me.lstLogins.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstLogins.Size = New System.Drawing.Size(160, 88)
		Me.lstLogins.TabIndex = 5
		'
		'chkAddUser
		'
		Me.chkAddUser.BackColor = System.Drawing.SystemColors.Control
		Me.chkAddUser.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAddUser.Enabled = False
		Me.chkAddUser.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAddUser.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAddUser.Location = New System.Drawing.Point(368, 88)
		Me.chkAddUser.Name = "chkAddUser"
		Me.chkAddUser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAddUser.Size = New System.Drawing.Size(161, 17)
		Me.chkAddUser.TabIndex = 14
		Me.chkAddUser.Text = "Add user to database"
		'
		'chkReader
		'
		Me.chkReader.BackColor = System.Drawing.SystemColors.Control
		Me.chkReader.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReader.Enabled = False
		Me.chkReader.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReader.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReader.Location = New System.Drawing.Point(368, 104)
		Me.chkReader.Name = "chkReader"
		Me.chkReader.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReader.Size = New System.Drawing.Size(167, 17)
		Me.chkReader.TabIndex = 15
		Me.chkReader.Text = "db_datareader permissions"
		'
		'chkWriter
		'
		Me.chkWriter.BackColor = System.Drawing.SystemColors.Control
		Me.chkWriter.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWriter.Enabled = False
		Me.chkWriter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWriter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWriter.Location = New System.Drawing.Point(368, 120)
		Me.chkWriter.Name = "chkWriter"
		Me.chkWriter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWriter.Size = New System.Drawing.Size(169, 17)
		Me.chkWriter.TabIndex = 16
		Me.chkWriter.Text = "db_datawriter permissions"
		'
		'chkDDL
		'
		Me.chkDDL.BackColor = System.Drawing.SystemColors.Control
		Me.chkDDL.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDDL.Enabled = False
		Me.chkDDL.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDDL.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDDL.Location = New System.Drawing.Point(368, 136)
		Me.chkDDL.Name = "chkDDL"
		Me.chkDDL.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDDL.Size = New System.Drawing.Size(169, 17)
		Me.chkDDL.TabIndex = 37
		Me.chkDDL.Text = "db_ddladmin permissions"
		'
		'chkDefaultNames
		'
		Me.chkDefaultNames.BackColor = System.Drawing.SystemColors.Control
		Me.chkDefaultNames.Checked = True
		Me.chkDefaultNames.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDefaultNames.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDefaultNames.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDefaultNames.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDefaultNames.Location = New System.Drawing.Point(200, 168)
		Me.chkDefaultNames.Name = "chkDefaultNames"
		Me.chkDefaultNames.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDefaultNames.Size = New System.Drawing.Size(152, 17)
		Me.chkDefaultNames.TabIndex = 40
		Me.chkDefaultNames.Text = "Use Default User Names"
		'
		'_tabMain_TabPage1
		'
		Me._tabMain_TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblObjPerms, Me.lblTables, Me.lblViews, Me.lblProcs, Me.lblFunctions, Me.lblPerms, Me.lblExplicitPerms, Me.lstTables, Me.lstViews, Me.lstProcs, Me.lstFunctions, Me.chkSelect, Me.chkUpdate, Me.chkInsert, Me.chkDelete, Me.chkExecute, Me.lstPerms, Me.chkDRI})
		Me._tabMain_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._tabMain_TabPage1.Name = "_tabMain_TabPage1"
		Me._tabMain_TabPage1.Size = New System.Drawing.Size(553, 311)
		Me._tabMain_TabPage1.TabIndex = 1
		Me._tabMain_TabPage1.Text = "Database Object Permissions"
		'
		'lblObjPerms
		'
		Me.lblObjPerms.BackColor = System.Drawing.SystemColors.Control
		Me.lblObjPerms.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblObjPerms.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblObjPerms.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblObjPerms.Location = New System.Drawing.Point(8, 11)
		Me.lblObjPerms.Name = "lblObjPerms"
		Me.lblObjPerms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblObjPerms.Size = New System.Drawing.Size(536, 25)
		Me.lblObjPerms.TabIndex = 20
		Me.lblObjPerms.Text = "Permissions for UserName in DatabaseName on ServerName"
		Me.lblObjPerms.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblTables
		'
		Me.lblTables.BackColor = System.Drawing.SystemColors.Control
		Me.lblTables.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTables.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTables.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTables.Location = New System.Drawing.Point(24, 51)
		Me.lblTables.Name = "lblTables"
		Me.lblTables.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTables.Size = New System.Drawing.Size(81, 17)
		Me.lblTables.TabIndex = 24
		Me.lblTables.Text = "User Tables"
		'
		'lblViews
		'
		Me.lblViews.BackColor = System.Drawing.SystemColors.Control
		Me.lblViews.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblViews.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblViews.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblViews.Location = New System.Drawing.Point(24, 184)
		Me.lblViews.Name = "lblViews"
		Me.lblViews.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblViews.Size = New System.Drawing.Size(81, 17)
		Me.lblViews.TabIndex = 25
		Me.lblViews.Text = "User Views"
		'
		'lblProcs
		'
		Me.lblProcs.BackColor = System.Drawing.SystemColors.Control
		Me.lblProcs.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProcs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProcs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProcs.Location = New System.Drawing.Point(376, 51)
		Me.lblProcs.Name = "lblProcs"
		Me.lblProcs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblProcs.Size = New System.Drawing.Size(169, 17)
		Me.lblProcs.TabIndex = 26
		Me.lblProcs.Text = "User Stored Procedures"
		'
		'lblFunctions
		'
		Me.lblFunctions.BackColor = System.Drawing.SystemColors.Control
		Me.lblFunctions.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFunctions.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFunctions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFunctions.Location = New System.Drawing.Point(376, 184)
		Me.lblFunctions.Name = "lblFunctions"
		Me.lblFunctions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFunctions.Size = New System.Drawing.Size(145, 17)
		Me.lblFunctions.TabIndex = 27
		Me.lblFunctions.Text = "User-Defined Functions"
		'
		'lblPerms
		'
		Me.lblPerms.BackColor = System.Drawing.SystemColors.Control
		Me.lblPerms.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPerms.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPerms.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPerms.Location = New System.Drawing.Point(200, 40)
		Me.lblPerms.Name = "lblPerms"
		Me.lblPerms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPerms.Size = New System.Drawing.Size(153, 24)
		Me.lblPerms.TabIndex = 34
		Me.lblPerms.Text = "Permissions for Object"
		Me.lblPerms.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		'
		'lblExplicitPerms
		'
		Me.lblExplicitPerms.BackColor = System.Drawing.SystemColors.Control
		Me.lblExplicitPerms.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExplicitPerms.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExplicitPerms.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExplicitPerms.Location = New System.Drawing.Point(200, 184)
		Me.lblExplicitPerms.Name = "lblExplicitPerms"
		Me.lblExplicitPerms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExplicitPerms.Size = New System.Drawing.Size(152, 17)
		Me.lblExplicitPerms.TabIndex = 38
		Me.lblExplicitPerms.Text = "Toggle Explicit Permissions"
		Me.lblExplicitPerms.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'chkSelect
		'
		Me.chkSelect.BackColor = System.Drawing.SystemColors.Control
		Me.chkSelect.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSelect.Enabled = False
		Me.chkSelect.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSelect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSelect.Location = New System.Drawing.Point(224, 200)
		Me.chkSelect.Name = "chkSelect"
		Me.chkSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSelect.Size = New System.Drawing.Size(121, 17)
		Me.chkSelect.TabIndex = 28
		Me.chkSelect.Text = "Select Queries"
		'
		'chkUpdate
		'
		Me.chkUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.chkUpdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUpdate.Enabled = False
		Me.chkUpdate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUpdate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUpdate.Location = New System.Drawing.Point(224, 232)
		Me.chkUpdate.Name = "chkUpdate"
		Me.chkUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUpdate.Size = New System.Drawing.Size(121, 17)
		Me.chkUpdate.TabIndex = 29
		Me.chkUpdate.Text = "Update Queries"
		'
		'chkInsert
		'
		Me.chkInsert.BackColor = System.Drawing.SystemColors.Control
		Me.chkInsert.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkInsert.Enabled = False
		Me.chkInsert.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInsert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInsert.Location = New System.Drawing.Point(224, 216)
		Me.chkInsert.Name = "chkInsert"
		Me.chkInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkInsert.Size = New System.Drawing.Size(121, 17)
		Me.chkInsert.TabIndex = 30
		Me.chkInsert.Text = "Insert Queries"
		'
		'chkDelete
		'
		Me.chkDelete.BackColor = System.Drawing.SystemColors.Control
		Me.chkDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDelete.Enabled = False
		Me.chkDelete.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDelete.Location = New System.Drawing.Point(224, 248)
		Me.chkDelete.Name = "chkDelete"
		Me.chkDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDelete.Size = New System.Drawing.Size(121, 17)
		Me.chkDelete.TabIndex = 31
		Me.chkDelete.Text = "Delete Queries"
		'
		'chkExecute
		'
		Me.chkExecute.BackColor = System.Drawing.SystemColors.Control
		Me.chkExecute.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExecute.Enabled = False
		Me.chkExecute.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExecute.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExecute.Location = New System.Drawing.Point(224, 264)
		Me.chkExecute.Name = "chkExecute"
		Me.chkExecute.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExecute.Size = New System.Drawing.Size(128, 17)
		Me.chkExecute.TabIndex = 32
		Me.chkExecute.Text = "Execute Procedure"
		'
		'lstPerms
		'
		Me.lstPerms.BackColor = System.Drawing.SystemColors.Window
		Me.lstPerms.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstPerms.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstPerms.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstPerms.ItemHeight = 14
		Me.lstPerms.Location = New System.Drawing.Point(200, 67)
		Me.lstPerms.Name = "lstPerms"
		Me.lstPerms.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstPerms.Size = New System.Drawing.Size(153, 102)
		Me.lstPerms.TabIndex = 33
		'
		'chkDRI
		'
		Me.chkDRI.BackColor = System.Drawing.SystemColors.Control
		Me.chkDRI.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDRI.Enabled = False
		Me.chkDRI.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDRI.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDRI.Location = New System.Drawing.Point(224, 280)
		Me.chkDRI.Name = "chkDRI"
		Me.chkDRI.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDRI.Size = New System.Drawing.Size(121, 17)
		Me.chkDRI.TabIndex = 35
		Me.chkDRI.Text = "References (DRI)"
		'
		'_tabMain_TabPage2
		'
		Me._tabMain_TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtHelp})
		Me._tabMain_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._tabMain_TabPage2.Name = "_tabMain_TabPage2"
		Me._tabMain_TabPage2.Size = New System.Drawing.Size(553, 311)
		Me._tabMain_TabPage2.TabIndex = 2
		Me._tabMain_TabPage2.Text = "Help/About"
		'
		'txtHelp
		'
		Me.txtHelp.AcceptsReturn = True
		Me.txtHelp.AutoSize = False
		Me.txtHelp.BackColor = System.Drawing.SystemColors.Window
		Me.txtHelp.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHelp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHelp.Location = New System.Drawing.Point(16, 32)
		Me.txtHelp.MaxLength = 0
		Me.txtHelp.Multiline = True
		Me.txtHelp.Name = "txtHelp"
		Me.txtHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtHelp.Size = New System.Drawing.Size(529, 289)
		Me.txtHelp.TabIndex = 39
		Me.txtHelp.Text = ""
		'
		'lblTab0
		'
		Me.lblTab0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTab0.Location = New System.Drawing.Point(8, 8)
		Me.lblTab0.Name = "lblTab0"
		Me.lblTab0.Size = New System.Drawing.Size(536, 16)
		Me.lblTab0.TabIndex = 41
		Me.lblTab0.Text = "Connect to a server, select a database, and then add or select a user to set obje" & _
			"ct permissions. "
		Me.lblTab0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'frmMSDEUserMan
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(594, 381)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tabMain})
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.Name = "frmMSDEUserMan"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "User Login and Permissions Manager for MSDE 2000 (Windows Security)"
		Me.tabMain.ResumeLayout(False)
		Me._tabMain_TabPage0.ResumeLayout(False)
		Me._tabMain_TabPage1.ResumeLayout(False)
		Me._tabMain_TabPage2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
