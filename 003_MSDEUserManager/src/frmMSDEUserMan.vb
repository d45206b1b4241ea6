Option Strict Off
Option Explicit On

Friend Class frmMSDEUserMan
	Inherits System.Windows.Forms.Form
	Private dmoApp As SQLDMO.Application
	Private dmoServer As SQLDMO.SQLServer2
    Private dmoDB As SQLDMO.Database2
    Private dmoUser As SQLDMO.User
    ''' <summary>
    ''' Declared as Object so Grant and Revoke bind late to whichever table, view, procedure or
    ''' function was last selected.
    ''' </summary>
    Private dmoObject As Object
    Private strServer As String
    Private strMsg As String
    Private strUserDBs() As String 'Array listing User DBs
    Private strCurrUser As String 'the database user name
    Private blnIsReader As Boolean 'TRUE if user is member of db_datareader
    Private blnIsWriter As Boolean 'TRUE if user is member of db_datawriter
    Private blnIsDDLAdmin As Boolean 'TRUE if user is member of db_ddladmin
    Private blnListSetup As Boolean 'TRUE if processing lists
    Private blnNewUser As Boolean 'True is adding a new user
    ''' <summary>
    ''' Holds an SQLDMO_OBJECT_TYPE value, which FillPermsList compares with each permission's
    ''' ObjectType.
    ''' </summary>
    Private intObjectType As Short 'Table, view, proc
    Private strObjectName As String 'Table, view, or proc name
    ''' <summary>
    ''' Shared loop counter used by nearly every method, including methods that call each other. A
    ''' callee that loops overwrites the caller's counter, so any loop that calls FillLoginsList,
    ''' FillPermsList or a list handler must leave the loop right after the call.
    ''' </summary>
    Dim intCtr As Short 'Loop counter

	Public Sub New()
		MyBase.New()
		' While DefInstance builds the form, m_InitializingDefInstance is True and this instance
		' becomes the default. Otherwise only the first instance of the start-up form does.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' EntryPoint is Nothing when the assembly has no entry point, so the DeclaringType
				' access throws. The empty Catch then leaves the default instance unset.
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler chkDRI.CheckStateChanged, AddressOf chkDRI_CheckStateChanged
		AddHandler chkExecute.CheckStateChanged, AddressOf chkExecute_CheckStateChanged
		AddHandler chkDelete.CheckStateChanged, AddressOf chkDelete_CheckStateChanged
		AddHandler chkInsert.CheckStateChanged, AddressOf chkInsert_CheckStateChanged
		AddHandler chkUpdate.CheckStateChanged, AddressOf chkUpdate_CheckStateChanged
		AddHandler chkSelect.CheckStateChanged, AddressOf chkSelect_CheckStateChanged
		AddHandler cmdAddLogin.Click, AddressOf cmdAddLogin_Click
	End Sub

	''' <summary>
	''' SQL-DMO is COM, and Windows Forms needs a single-threaded apartment on the UI thread.
	''' </summary>
	<System.STAThread()> Public Shared Sub Main()
		System.Windows.Forms.Application.Run(New frmMSDEUserMan())
	End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmMSDEUserMan
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmMSDEUserMan
		Get
			' A closed form is disposed, so a new one is created instead.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMSDEUserMan()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmMSDEUserMan)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	'Ask for permission to add user to db
	Private Sub chkAddUser_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAddUser.CheckStateChanged
		' Unchecking the writer also fires its handler, which unchecks and disables chkDDL.
		chkReader.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkWriter.CheckState = System.Windows.Forms.CheckState.Unchecked
		If chkAddUser.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			chkReader.Enabled = False
			chkWriter.Enabled = False
		Else
			' The writer box stays disabled until the reader box is checked.
			chkReader.Enabled = True
		End If
	End Sub

	'Permission to add to db_datareader
	Private Sub chkReader_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReader.CheckStateChanged
		If chkReader.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			chkWriter.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkWriter.Enabled = False
		Else
			chkWriter.Enabled = True
		End If
	End Sub

    'Permission to add to db_datawriter and db_ddladmin
    Private Sub chkWriter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWriter.CheckStateChanged
        If chkWriter.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            chkDDL.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkDDL.Enabled = False
        Else
            chkDDL.Enabled = True
        End If
    End Sub

	'Change text in login box for group
	Private Sub chkWinNTGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWinNTGroup.CheckStateChanged
		Select Case chkWinNTGroup.CheckState
			Case System.Windows.Forms.CheckState.Checked
				txtLogin.Text = "DOMAIN\GroupName"
				chkAddUser.Text = "Add group to database"
			Case Else
				txtLogin.Text = "DOMAIN\UserName"
				chkAddUser.Text = "Add user to database"
		End Select
	End Sub

	Private Sub cmdConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConnect.Click
		On Error GoTo Err_Connect
		
		Dim strSystemDBs As String 'List of system DBs
		
		'Specify hourglass cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		'Clear list boxes, populate logins list
		ResetForm()
		
		'Load system database string with DBs that shouldn't be listed
		'Keep the leading and trailing spaces
		strSystemDBs = " master model msdb tempdb "
		
		'Create server object, connect to database
		strServer = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstServers, lstServers.SelectedIndex)
		If Not dmoServer Is Nothing Then dmoServer.DisConnect()
		' LoginSecure makes the connection use Windows authentication. Login and password are
		' passed as Missing so the optional COM arguments are left out.
		dmoServer = New SQLDMO.SQLServer2Class
		dmoServer.LoginSecure = True
		dmoServer.Connect(strServer, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
		
		FillLoginsList()
		
		'Set default value for login box and allow adding a group
		txtLogin.Enabled = True
		txtLogin.Text = "DOMAIN\UserName"
		chkWinNTGroup.Enabled = True
		
		'If the server has databases, enable the list box and populate it, excluding system dbs.
        With dmoServer
            If .Databases.Count > 0 Then
                lstDatabases.Enabled = True
                lstDatabases.Items.Clear()
                lblDatabases.Text = strServer & " Databases"
                For intCtr = 1 To .Databases.Count
                    ' Names are wrapped in spaces so only whole names match. " model " is found,
                    ' while a database named "model2" searches for " model2 " and stays listed.
                    If InStr(strSystemDBs, " " & .Databases.Item(intCtr).Name & " ") = 0 Then
                        ' ItemData keeps the 1-based collection index because skipping system
                        ' databases makes list position and collection index differ. For example,
                        ' if four system databases come first, list index 0 carries 5.
                        lstDatabases.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(.Databases.Item(intCtr).Name, intCtr))
                    End If
                Next
            End If
        End With

		Me.Cursor = System.Windows.Forms.Cursors.Default 'Change mouse cursor.
		
		Exit Sub
		
		'Display the error dialog
Err_Connect: 
		Me.Cursor = System.Windows.Forms.Cursors.Default
		MsgBox(Err.Description, MsgBoxStyle.Critical, "Unable to Connect to '" & strServer & "' Instance")
	End Sub
	
    'Fill the lstLogins list
    Private Sub FillLoginsList()
        With dmoServer
            lblLogins.Text = strServer & " Logins"
            If .Logins.Count > 0 Then
                lstLogins.Enabled = True
                lstLogins.Items.Clear()
                For intCtr = 1 To .Logins.Count
                    lstLogins.Items.Add(.Logins.Item(intCtr).Name)
                Next
            End If
        End With
    End Sub
	
	'Clear lists, reset, and fill login list
	Private Sub ResetForm()
		' The permission tab stays disabled until a user is selected again.
		tabMain.TabPages.Item(1).Enabled = False
		
		lstLogins.Enabled = True
		lstLogins.Items.Clear()
		lstLogins.Enabled = False
		lblLogins.Text = "Server Logins"
		
		lstDatabases.Enabled = True
		lstDatabases.Items.Clear()
		lstDatabases.Enabled = False
		lblDatabases.Text = "Server Databases"
		
		lstUsers.Enabled = True
		lstUsers.Items.Clear()
		lstUsers.Enabled = False
		lblUsers.Text = "Database Users"
		
		lstRoles.Enabled = True
		lstRoles.Items.Clear()
		lstRoles.Enabled = False
		lblRoles.Text = "User Roles"
		
		chkWinNTGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkWinNTGroup.Enabled = False
		
		chkAddUser.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkAddUser.Enabled = False
		
		chkReader.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkReader.Enabled = False
		chkWriter.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkWriter.Enabled = False
	End Sub
	
	Private Sub frmMSDEUserMan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrLoadHelp
        ' Open the text file with help information
        Dim strBuffer As String = New String(" ", CInt(FileLen(Microsoft.VisualBasic.Compatibility.VB6.GetPath & "\Help.txt")))
        ' The buffer is sized to the file length, so FileGet in binary mode reads the whole file
        ' into it. File number 1 is fixed and must be free here.
        FileOpen(1, Microsoft.VisualBasic.Compatibility.VB6.GetPath & "\Help.txt", OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)
        FileGet(1, strBuffer)
        FileClose(1)
		
		'Load the help information into the textbox
		txtHelp.Text = strBuffer
        strBuffer = ""
		
LoadServers: 
		On Error GoTo ErrGetServers
		dmoApp = New SQLDMO.Application
		Dim objServers As SQLDMO.NameList = dmoApp.ListAvailableSQLServers()
		
		'Load the servers into the list box
		For intCtr = 1 To objServers.Count
			lstServers.Items.Add(objServers.Item(intCtr))
		Next 
		
		tabMain.TabPages.Item(1).Enabled = False
		
		Exit Sub
		
		'*** Error handlers ***
		
ErrLoadHelp: 
		MsgBox(Err.Description, MsgBoxStyle.Information, "Unable to Open Help File")
		
		Resume LoadServers
		

ErrGetServers: 
		MsgBox(Err.Description, MsgBoxStyle.Critical, "Unable to Obtain Server Name List")
	End Sub
	
	Private Sub lstDatabases_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDatabases.SelectedIndexChanged
		Dim intListIndex As Integer 'Index of added item
		
		'Get the DB object
		dmoDB = dmoServer.Databases.Item(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstDatabases, lstDatabases.SelectedIndex))
		
		With dmoDB
			'Get users and populate the user list
			lstUsers.Items.Clear()
			If .Users.Count > 0 Then
				lstUsers.Enabled = True
				For intCtr = 1 To .Users.Count
					lstUsers.Items.Add(.Users.Item(intCtr).Name)
				Next 
			End If
			lblUsers.Text = .Name & " Users"
			
			'ReGet the current list of roles
			lstRoles.Items.Clear()
			lblRoles.Text = "User Roles"
			
			'Set check box
			chkAddUser.Enabled = True
			' Checking this box fires chkAddUser_CheckStateChanged, which unchecks the reader and
			' writer boxes. The reader box must therefore be checked after this line. If the box
			' was already checked, no event fires and the other states stay as they were.
			chkAddUser.CheckState = System.Windows.Forms.CheckState.Checked
			If chkWinNTGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
				chkAddUser.Text = "Add group to " & .Name
			Else
				chkAddUser.Text = "Add user to " & .Name
			End If
			
			'Automatically add member to db_datareader
			chkReader.CheckState = System.Windows.Forms.CheckState.Checked
			
			'Get user tables and Populate the table list
			lstTables.Items.Clear()
			For intCtr = 1 To dmoDB.Tables.Count
				'Skip system tables
				If Not dmoDB.Tables.Item((intCtr)).SystemObject Then
					lstTables.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(dmoDB.Tables.Item(intCtr).Name, intCtr))
				End If
			Next 
			
			'Get and fill views and add to list
			lstViews.Items.Clear()
			For intCtr = 1 To dmoDB.Views.Count
				If Not dmoDB.Views.Item((intCtr)).SystemObject Then
					lstViews.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(dmoDB.Views.Item(intCtr).Name, intCtr))
				End If
			Next 
			
			'Get procedures and add to list
			lstProcs.Items.Clear()
			For intCtr = 1 To dmoDB.StoredProcedures.Count
				If Not dmoDB.StoredProcedures.Item(intCtr).SystemObject Then
					lstProcs.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(dmoDB.StoredProcedures.Item(intCtr).Name, intCtr))
				End If
			Next 
			
			'Get user-defined functions and add to list
			lstFunctions.Items.Clear()
			For intCtr = 1 To dmoDB.UserDefinedFunctions.Count
				intListIndex = lstFunctions.Items.Add(dmoDB.UserDefinedFunctions.Item(intCtr).Name)
				Microsoft.VisualBasic.Compatibility.VB6.SetItemData(lstFunctions, intListIndex, intCtr)
			Next 
		End With
		
		' A newly selected database has no selected user yet, so the permission tab stays off
		' until one is chosen.
		tabMain.TabPages.Item(1).Enabled = False
	End Sub
	
	'Delete this login
	Private Sub lstLogins_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstLogins.MouseDown
		' MouseButtons.Left is &H100000 and Right is &H200000, so integer division gives the VB6
		' codes 1 for left and 2 for right.
		Dim Button As Short = eventArgs.Button \ &H100000
        Dim UserDBs As SQLDMO.QueryResults2
		Dim strLogin As String 'Login name
		Dim strAdminGroup As String 'Admin login group
		Dim strNavDBs As String 'name of dbs with same user as login
		Dim intCtr2 As Short
		Dim intNumDBs As Short
		With lstLogins
			
			If .SelectedIndex >= 0 And Button = 2 Then
				strLogin = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstLogins, .SelectedIndex)
				
				strAdminGroup = " sa" & " Administrator" & " Administrators "
				
				' The padded list blocks exact matches on sa, Administrator and Administrators.
				' The second test also blocks any login containing "Administrator", e.g.
				' "DOMAIN\Administrator".
				If InStr(strAdminGroup, " " & strLogin & " ") > 0 Or InStr(strLogin, "Administrator") > 0 Then
					'Developer is trying to delete one of the principal administrative logins
					strMsg = "You can't remove the '" & strLogin & "' administrative login."
					MsgBox(strMsg, MsgBoxStyle.Critical, "Login Removal Prohibited")
					Exit Sub
				End If
				
				'Loop throught the logins to find this one
				For intCtr = 1 To dmoServer.Logins.Count
					If dmoServer.Logins.Item(intCtr).Name = strLogin Then
                        
                        'Get the databases where the login has user accts
                        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                        UserDBs = dmoServer.Logins.Item(intCtr).EnumDatabaseMappings
                        Me.Cursor = System.Windows.Forms.Cursors.Default
												
						With UserDBs
							If .Rows > 0 Then
                                ' Rows are 1-based and stored at intCtr2 - 1, so the array has one
                                ' spare slot at the top.
                                ReDim strUserDBs(.Rows)
                                For intCtr2 = 1 To .Rows
                                    ' Rows with an empty name in column 2 are skipped, so
                                    ' intNumDBs can be lower than Rows, down to zero.
                                    If Len(.GetColumnString(intCtr2, 2)) > 0 Then
                                        strNavDBs = strNavDBs & "'" & .GetColumnString(intCtr2, 2) & "', "
                                        strUserDBs(intCtr2 - 1) = .GetColumnString(intCtr2, 2)
                                        intNumDBs = intNumDBs + 1
                                    End If
                                Next
								strMsg = "The '" & strLogin & "' login is a user in " & CStr(intNumDBs) & " database(s): " & strNavDBs
								'Remove trailing comma and space
                                strMsg = Microsoft.VisualBasic.Left(strMsg, Len(strMsg) - 2) & "." & vbCrLf & vbCrLf
                                strMsg = strMsg & "It's recommended that you remove the user accounts before removing the login."
							End If
						End With
						
						' Also covers the case where every row had an empty name. The message
						' built above is then replaced.
						If UserDBs.Rows = 0 Or intNumDBs = 0 Then
							strMsg = "The '" & strLogin & "' login has no user accounts in any database."
						End If

                        strMsg = strMsg & vbCrLf & vbCrLf & "Confirm removal of the '" & strLogin & "' login?"
						'Confirm and execute
						If MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Remove Login from " & strServer) = MsgBoxResult.Yes Then
							' Removal is by collection index, so the loop must end right after.
							' The collection shrinks and FillLoginsList reuses intCtr.
							dmoServer.Logins.Item(intCtr).Remove()
							FillLoginsList()
						End If
						
						Exit For
					End If
				Next 
			End If
			
		End With
		
		tabMain.TabPages.Item(1).Enabled = False
	End Sub
	
	Private Sub lstRoles_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstRoles.MouseDown
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim strRoleName As String
		Dim objRole As SQLDMO.DatabaseRole
		With lstRoles
			'Remove user from this database user role
			If Button = 2 And .SelectedIndex >= 0 Then
				strRoleName = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstRoles, .SelectedIndex)
				
				'Prevent developer from removing the user from the most basic database role
				If strRoleName = "public" Then
					strMsg = "You can't remove users from the 'public' role."
					MsgBox(strMsg, MsgBoxStyle.Exclamation, "Protected Role")
				Else
					strMsg = "Do you want to remove the '" & strCurrUser & "' from the '" & strRoleName & "' role?"
					If MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Remove User from Role") = MsgBoxResult.Yes Then
						For intCtr = 1 To dmoDB.DatabaseRoles.Count
							objRole = dmoDB.DatabaseRoles.Item(intCtr)
							If objRole.Name = strRoleName Then
								objRole.DropMember(strCurrUser)
								Exit For
							End If
						Next 
						
                        ' Re-runs the user handler to rebuild the role list after the change.
                        lstUsers_SelectedIndexChanged(lstUsers, New System.EventArgs())
					End If
				End If
			End If
		End With
		
	End Sub
	
	Private Sub lstServers_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstServers.SelectedIndexChanged
		' Mono raises this again when a click on the chosen server ends, also after the double-click
		' that connects to it; that server's lists stay.
		If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstServers, lstServers.SelectedIndex) = strServer Then Exit Sub
        ResetForm()
		cmdConnect.Enabled = True
	End Sub

    'Run the connect code if double click in server list
    Private Sub lstServers_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstServers.DoubleClick
        cmdConnect_Click(cmdConnect, New System.EventArgs())
    End Sub

	'Get roles for this user
	Private Sub lstUsers_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstUsers.SelectedIndexChanged
		Dim intIndex As Integer 'Index of list items
		
		' No users are filtered out of lstUsers, so list index plus one is the 1-based collection
		' index. Filtering that list would break this lookup.
		dmoUser = dmoDB.Users.Item(lstUsers.SelectedIndex+1)
		strCurrUser = dmoUser.Name
		
		'Clear and reget the current list of roles
		lstRoles.Items.Clear()
		
		'Set flags for setting perms
		blnIsReader = False
		blnIsWriter = False
		blnIsDDLAdmin = False
		
		'Get each role and determine if this user is a member of the role
		With dmoUser
            lblRoles.Text = .Name & " Roles"
			For intCtr = 1 To dmoDB.DatabaseRoles.Count
				If .IsMember(dmoDB.DatabaseRoles.Item(intCtr).Name) Then
					intIndex = lstRoles.Items.Add(dmoDB.DatabaseRoles.Item(intCtr).Name)
                    ' Set reader and writer flags
                    If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstRoles, intIndex) = "db_datareader" Then
                        blnIsReader = True
                    End If
                    If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstRoles, intIndex) = "db_datawriter" Then
                        blnIsWriter = True
                    End If
                    If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstRoles, intIndex) = "db_ddladmin" Then
                        blnIsDDLAdmin = True
                    End If
				End If
			Next 
		End With
		lstRoles.Enabled = True
		
        lblObjPerms.Text = "Permissions for User '" & dmoUser.Name & "' in Database '" & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstDatabases, lstDatabases.SelectedIndex) & "' on Server '" & strServer & "'"

		'Enable permission changes, except for dbo
		If strCurrUser <> "dbo" Then
			tabMain.TabPages.Item(1).Enabled = True
		Else
			tabMain.TabPages.Item(1).Enabled = False
		End If
		
		lstPerms.Items.Clear()
    End Sub
	
	'Remove this user
	Private Sub lstUsers_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstUsers.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
		With lstUsers
			'Remove selected user
			If Button = 2 And .SelectedIndex >= 0 Then
				If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstUsers, .SelectedIndex) = "dbo" Then
					strMsg = "You can't remove the 'dbo' (sysadmin) user."
					MsgBox(strMsg, MsgBoxStyle.Exclamation, "Protected User")
				Else
					strMsg = "Remove '" & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstUsers, .SelectedIndex) & "' as a '" & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstDatabases, lstDatabases.SelectedIndex) & "' user?"
					If MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Remove Database User") = MsgBoxResult.Yes Then
						For intCtr = 1 To dmoDB.Users.Count
							If dmoDB.Users.Item(intCtr).Name = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstUsers, .SelectedIndex) Then
								dmoDB.Users.Item(intCtr).Remove()
								' Clears the name so no later step acts on the removed user.
								strCurrUser = ""
                                tabMain.TabPages.Item(1).Enabled = False
                                ' This refresh loops with the shared intCtr, so the Exit For below
                                ' must stay directly after it.
                                lstDatabases_SelectedIndexChanged(lstDatabases, New System.EventArgs())
                                Exit For
							End If
						Next 
					End If
				End If
			End If
			
		End With

	End Sub
	
	'Get permissions
	Private Sub lstTables_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstTables.SelectedIndexChanged
        ' Other object lists set SelectedIndex to -1 to clear themselves, which raises this event
        ' again. This exit keeps that from loading a permission set.
        If lstTables.SelectedIndex = -1 Then Exit Sub
		
		Dim objTable As SQLDMO.Table2
		objTable = dmoDB.Tables.Item(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstTables, lstTables.SelectedIndex))
		
		'Save variables to use with processing Execute option
		dmoObject = objTable
		intObjectType = SQLDMO.SQLDMO_OBJECT_TYPE.SQLDMOObj_UserTable
		strObjectName = objTable.Name
		
		lblPerms.Text = objTable.Name & " Permissions"
		
		'Prevent changes to perms
		blnListSetup = True
		lstPerms.Items.Clear()
		ClearPermBoxes()
		
		'Get permissions and mark the check boxes
		FillPermsList()
		
		'Disable exec
		chkExecute.Enabled = False
				
		' FillPermsList has already cleared the flag. The Enabled changes above do not alter check
		' states.
		blnListSetup = False
		'Reset other lists
		lstViews.SelectedIndex = -1
		lstProcs.SelectedIndex = -1
		lstFunctions.SelectedIndex = -1
	End Sub
	Private Sub lstViews_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstViews.SelectedIndexChanged
		' Same guard as for tables. Clearing from another list re-raises this event.
		If lstViews.SelectedIndex = -1 Then Exit Sub
		Dim objView As SQLDMO.View2
		objView = dmoDB.Views.Item(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstViews, lstViews.SelectedIndex))
		
        dmoObject = objView
        intObjectType = SQLDMO.SQLDMO_OBJECT_TYPE.SQLDMOObj_View
		strObjectName = objView.Name
		
		lblPerms.Text = objView.Name & " Permissions"
		
		blnListSetup = True
		lstPerms.Items.Clear()
		ClearPermBoxes()
		
		'Get permissions and mark the check boxes
		FillPermsList()
		
		' Views keep Select, Insert, Update and Delete.
		chkExecute.Enabled = False
		chkDRI.Enabled = False
		
		blnListSetup = False
		'Reset other lists
        lstTables.SelectedIndex = -1
		lstProcs.SelectedIndex = -1
		lstFunctions.SelectedIndex = -1
	End Sub
	
	Private Sub lstFunctions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFunctions.SelectedIndexChanged
		If lstFunctions.SelectedIndex = -1 Then Exit Sub
		Dim objFunction As SQLDMO.UserDefinedFunction
        objFunction = dmoDB.UserDefinedFunctions.Item(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstFunctions, lstFunctions.SelectedIndex))

        dmoObject = objFunction
        intObjectType = SQLDMO.SQLDMO_OBJECT_TYPE.SQLDMOObj_UserDefinedFunction
		strObjectName = objFunction.Name
		
		lblPerms.Text = objFunction.Name & " Permissions"
		
		blnListSetup = True
		lstPerms.Items.Clear()
		ClearPermBoxes()
		
		'Get permissions and mark the check boxes
		FillPermsList()
		
		' Functions keep the same four boxes as views.
		chkExecute.Enabled = False
		chkDRI.Enabled = False
		
		blnListSetup = False
		'Reset other lists
        lstViews.SelectedIndex = -1
		lstProcs.SelectedIndex = -1
        lstTables.SelectedIndex = -1
	End Sub
	
	Private Sub lstProcs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstProcs.SelectedIndexChanged
		If lstProcs.SelectedIndex = -1 Then Exit Sub
		Dim objProc As SQLDMO.StoredProcedure2
		objProc = dmoDB.StoredProcedures.Item(Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstProcs, lstProcs.SelectedIndex))
		
        dmoObject = objProc
        intObjectType = SQLDMO.SQLDMO_OBJECT_TYPE.SQLDMOObj_StoredProcedure
		strObjectName = objProc.Name
		lblPerms.Text = objProc.Name & " Permissions"
		
		blnListSetup = True
		lstPerms.Items.Clear()
        ClearPermBoxes()

        ' Get permissions and mark the check boxes
        FillPermsList()
		
		' Procedures keep only Execute.
		chkSelect.Enabled = False
		chkInsert.Enabled = False
		chkUpdate.Enabled = False
		chkDelete.Enabled = False
		chkDRI.Enabled = False
		
		blnListSetup = False
		'Reset other lists
        lstViews.SelectedIndex = -1
        lstTables.SelectedIndex = -1
		lstFunctions.SelectedIndex = -1
	End Sub
	
	'Remove public permissions
	Private Sub lstPerms_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstPerms.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
		Dim strPerm As String 'Selected item
		With lstPerms
			If Button = 2 And .SelectedIndex >= 0 Then
				strPerm = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstPerms, .SelectedIndex)
				If InStr(strPerm, "(public)") > 0 Then
					strMsg = "Do you want to remove all 'public' permissions from this object?" & vbCrLf & vbCrLf & "You cannot restore the public permissions without using Enterprise Manager or performing many manual OSQL commands. Back up your database before proceeding."
					If MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Remove Public Properties from Selected Object") = MsgBoxResult.Yes Then
                        ' Late-bound call on the stored object, so this line serves tables, views,
                        ' procedures and functions. All object privileges of public are revoked,
                        ' not only the selected one.
                        dmoObject.Revoke(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_AllObjectPrivs, "[public]")
						FillPermsList()
					End If
				End If
			End If
		End With
	End Sub
	
	'Fill permissions list
	Private Sub FillPermsList()
		' strObjectName, intObjectType and dmoObject must all refer to the same selected object
		' before this runs.
		Dim objPerms As SQLDMO.SQLObjectList
		Dim objPerm As SQLDMO.Permission2
        Dim objRole As SQLDMO.DatabaseRole
		
		lstPerms.Items.Clear()
		blnListSetup = True
		
		'Get the user perms for the object
		objPerms = dmoUser.ListObjectPermissions(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_AllObjectPrivs)
		If objPerms.Count > 0 Then
			For	Each objPerm In objPerms
                If objPerm.Granted And objPerm.ObjectName = strObjectName Then
                    ' The "Right (user)" text is matched exactly by AddOrRevokePerm, so both
                    ' formats must change together.
                    lstPerms.Items.Add(objPerm.PrivilegeTypeName & " (" & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstUsers, lstUsers.SelectedIndex) & ")")
                    ' Explicit user grants are Checked. Role rights and public rights
                    ' (Indeterminate) are applied afterwards, so a right held both ways ends up
                    ' Indeterminate and disabled.
                    SetPermBoxes((objPerm.PrivilegeTypeName), System.Windows.Forms.CheckState.Checked)
                End If
			Next 
		End If
		
		'Get the role permission for the object (don't include stored procedures)
		If intObjectType <> SQLDMO.SQLDMO_OBJECT_TYPE.SQLDMOObj_StoredProcedure Then AddRolePerms()
		
		'Get the public permissions for the object
		objRole = dmoDB.DatabaseRoles.Item("public")
		objPerms = objRole.ListObjectPermissions(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_AllObjectPrivs)
		
		'Reset a ctr to detect if state of public perms being displayed
		intCtr = 0
		For	Each objPerm In objPerms
			' Public permissions are matched on both object type and name. intObjectType must hold
			' the SQLDMO_OBJECT_TYPE set by the list handler.
			If objPerm.Granted And objPerm.ObjectType = intObjectType Then
				If objPerm.ObjectName = dmoObject.Name Then
					lstPerms.Items.Add(objPerm.PrivilegeTypeName & " (public)")
					intCtr = intCtr + 1 'public perms exist
					SetPermBoxes((objPerm.PrivilegeTypeName), System.Windows.Forms.CheckState.Indeterminate)
				End If
			End If
		Next 
		If intCtr > 0 Then
			ToolTip1.SetToolTip(lstPerms, "Select a public permission and right-click to remove all public properties.")
		Else
			ToolTip1.SetToolTip(lstPerms, "")
		End If
		
		' Clears the flag whatever the caller set, so callers that set it True see it False on
		' return.
		blnListSetup = False
	End Sub
	
	'Check the permission check boxes according to which permissions exist
	Private Sub SetPermBoxes(ByVal strPerm As String, ByVal intValue As Short)
		' The cases must equal PrivilegeTypeName exactly. Any other name changes no box.
		Select Case strPerm
			Case "Select"
				chkSelect.CheckState = intValue
                ' Disable the checkbox for select
                If intValue = System.Windows.Forms.CheckState.Indeterminate Then chkSelect.Enabled = False
			Case "Insert"
				chkInsert.CheckState = intValue
                ' Disable the checkbox for insert
                If intValue = System.Windows.Forms.CheckState.Indeterminate Then chkInsert.Enabled = False
			Case "Update"
				chkUpdate.CheckState = intValue
                ' Disable the checkbox for update
                If intValue = System.Windows.Forms.CheckState.Indeterminate Then chkUpdate.Enabled = False
			Case "Delete"
				chkDelete.CheckState = intValue
                ' Disable the checkbox for delete
                If intValue = System.Windows.Forms.CheckState.Indeterminate Then chkDelete.Enabled = False
			Case "References"
				chkDRI.CheckState = intValue
                ' Disable the checkbox for references
                If intValue = System.Windows.Forms.CheckState.Indeterminate Then chkDRI.Enabled = False
			Case "Execute"
				chkExecute.CheckState = intValue
                ' Disable the checkbox for execute
                If intValue = System.Windows.Forms.CheckState.Indeterminate Then chkExecute.Enabled = False
		End Select
	End Sub
	
	'Clear Perm boxes when switching
	Private Sub ClearPermBoxes()
		' Every box is re-enabled here. Each list handler disables the ones that don't apply after
		' FillPermsList.
		chkSelect.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkSelect.Enabled = True
		chkInsert.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkInsert.Enabled = True
		chkUpdate.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkUpdate.Enabled = True
		chkDelete.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkDelete.Enabled = True
		chkDRI.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkDRI.Enabled = True
		chkExecute.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkExecute.Enabled = True
	End Sub
	
	''' <summary>
	''' These rights come from the role flags set in lstUsers_SelectedIndexChanged, not from the
	''' object. Alter and Drop have no check box, so they are only listed.
	''' </summary>
	Private Sub AddRolePerms()
		If blnIsReader = True Then
			lstPerms.Items.Add("Select (db_datareader)")
			chkSelect.CheckState = System.Windows.Forms.CheckState.Indeterminate
			chkSelect.Enabled = False
		End If
		
		If blnIsWriter = True Then
			lstPerms.Items.Add("Insert (db_datawriter)")
			chkInsert.CheckState = System.Windows.Forms.CheckState.Indeterminate
			chkInsert.Enabled = False
			
			lstPerms.Items.Add("Update (db_datawriter)")
			chkUpdate.CheckState = System.Windows.Forms.CheckState.Indeterminate
			chkUpdate.Enabled = False
			
			lstPerms.Items.Add("Delete (db_datawriter)")
			chkDelete.CheckState = System.Windows.Forms.CheckState.Indeterminate
			chkDelete.Enabled = False
		End If
		
		If blnIsDDLAdmin = True Then
			lstPerms.Items.Add("Alter (db_ddladmin)")
			lstPerms.Items.Add("Drop (db_ddladmin)")
		End If
	End Sub
	
	'Add or revoke the perm for user (or group)
	Private Sub AddOrRevokePerm(ByRef lngDMOPriv As Integer, ByRef strPerm As String, ByRef intValue As Short)
		Dim blnPermExists As Boolean
		
		For intCtr = 0 To lstPerms.Items.Count - 1
            If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstPerms, intCtr) = strPerm & " (" & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstUsers, lstUsers.SelectedIndex) & ")" Then
                blnPermExists = True
                Exit For
            End If
		Next 
		
		' Checked grants. Any other value revokes.
		If intValue = System.Windows.Forms.CheckState.Checked Then
			If Not blnPermExists Then
				' Skips the grant when the user already holds this right explicitly.
				dmoObject.Grant(lngDMOPriv, "[" & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstUsers, lstUsers.SelectedIndex) & "]")
			End If
		Else
            ' Revoke is sent even when no explicit right was listed.
            dmoObject.Revoke(lngDMOPriv, "[" & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstUsers, lstUsers.SelectedIndex) & "]")
			' intCtr still holds the matched index only because the search loop left with Exit
			' For. Nothing that loops may run between that search and this removal.
			If blnPermExists = True Then
				'Delete the permission from the list
				lstPerms.Items.RemoveAt(intCtr)
			End If
		End If
		' Rebuilds the list and boxes from the server so they show the stored state.
		FillPermsList()
	End Sub
	
	'Grant or revoke an explicit permission when its box is ticked
	Private Sub chkSelect_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If Not blnListSetup Then AddOrRevokePerm(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_Select, "Select", chkSelect.CheckState)
	End Sub
	
	Private Sub chkInsert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If Not blnListSetup Then AddOrRevokePerm(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_Insert, "Insert", chkInsert.CheckState)
	End Sub
	
	Private Sub chkUpdate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If Not blnListSetup Then AddOrRevokePerm(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_Update, "Update", chkUpdate.CheckState)
	End Sub
	
	Private Sub chkDelete_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If Not blnListSetup Then AddOrRevokePerm(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_Delete, "Delete", chkDelete.CheckState)
	End Sub
	
	Private Sub chkDRI_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If Not blnListSetup Then AddOrRevokePerm(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_References, "References", chkDRI.CheckState)
	End Sub
	
	Private Sub chkExecute_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If Not blnListSetup Then AddOrRevokePerm(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_Execute, "Execute", chkExecute.CheckState)
	End Sub
	
	'Add the login and, if asked, a database user for it
	Private Sub cmdAddLogin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		On Error GoTo Err_AddLogin
		
		Dim objLogin As New SQLDMO.Login
		Dim objUser As SQLDMO.User
		Dim strUser As String 'the new database user name
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		'Add the Windows NT user or group login
		objLogin.Name = txtLogin.Text
		If chkWinNTGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			objLogin.Type = SQLDMO.SQLDMO_LOGIN_TYPE.SQLDMOLogin_NTGroup
		Else
			objLogin.Type = SQLDMO.SQLDMO_LOGIN_TYPE.SQLDMOLogin_NTUser
		End If
		dmoServer.Logins.Add(objLogin)
		
		'Add a user for the login to the selected database, with the roles asked for
		If chkAddUser.CheckState = System.Windows.Forms.CheckState.Checked And lstDatabases.SelectedIndex >= 0 Then
			strUser = txtLogin.Text
			If chkDefaultNames.CheckState <> System.Windows.Forms.CheckState.Checked Then
				strUser = InputBox("Database user name:", "Add Database User", txtLogin.Text)
			End If
			objUser = New SQLDMO.User
			objUser.Name = strUser
			objUser.Login = txtLogin.Text
			dmoDB.Users.Add(objUser)
			If chkReader.CheckState = System.Windows.Forms.CheckState.Checked Then dmoDB.DatabaseRoles.Item("db_datareader").AddMember(strUser)
			If chkWriter.CheckState = System.Windows.Forms.CheckState.Checked Then dmoDB.DatabaseRoles.Item("db_datawriter").AddMember(strUser)
			If chkDDL.CheckState = System.Windows.Forms.CheckState.Checked Then dmoDB.DatabaseRoles.Item("db_ddladmin").AddMember(strUser)
		End If
		
		'Refresh the logins and the database lists
		FillLoginsList()
		If lstDatabases.SelectedIndex >= 0 Then lstDatabases_SelectedIndexChanged(lstDatabases, New System.EventArgs())
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		Exit Sub
		
Err_AddLogin: 
		Me.Cursor = System.Windows.Forms.Cursors.Default
		MsgBox(Err.Description, MsgBoxStyle.Critical, "Unable to Add Login")
	End Sub
End Class
