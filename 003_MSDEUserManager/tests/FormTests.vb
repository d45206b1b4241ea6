Imports System.Reflection
Imports MSDEUserManager
Imports Xunit

' Drives frmMSDEUserMan as Main builds it, on the SQL-DMO stand-in's data (stubs/SQLDMO/SQLDMO.txt),
' which stays changed for the whole run: each test works on items of its own.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test and calls Dispose after it, so every
    ''' test starts on a fresh form, while the SQLDMO data the form changes is shared by the whole
    ''' process.
    ''' </summary>
    Private ReadOnly form As New frmMSDEUserMan()
    ''' <summary>
    ''' A Windows Forms timer ticks through the message loop, which a modal message box keeps
    ''' running, so the tick can find and close the box while the call that showed it is still
    ''' waiting.
    ''' </summary>
    Private WithEvents answerer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Set by Expect and read by the tick: the result to close the next box with, then that box's
    ''' caption and text for the test to assert on.
    ''' </summary>
    Private answer As DialogResult
    Private caption As String
    Private message As String

    Public Sub New()
        ' Show raises Load, which fills the help text and the server list that the first test
        ' checks; DoEvents then handles the messages Show posted.
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the timer first keeps a tick that is still armed, from an Expect that no box
        ' answered, from closing a box after this test.
        answerer.Stop()
        form.Dispose()
    End Sub

    'The next message box is closed with this answer, and its caption and text kept
    Private Sub Expect(ByVal result As DialogResult)
        ' Cleared so that when no box appears, caption stays Nothing and an assert on it fails
        ' instead of passing on an earlier box's caption.
        caption = Nothing
        answer = result
        answerer.Start()
    End Sub

    Private Sub answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerer.Tick
        ' The first open form that is not a frmMSDEUserMan is taken as the message box, so the
        ' test's own forms, including a second one, are never closed here.
        For Each box As Form In Application.OpenForms
            If TypeOf box IsNot frmMSDEUserMan Then
                answerer.Stop()
                caption = box.Text
                ' The text is read by reflection from the non-public instance field msgbox_text of
                ' the box's runtime type; GetField gives Nothing when that type has no such field,
                ' and the tick then throws.
                message = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                ' Setting DialogResult on a modal form closes it, and that value is what the code
                ' that showed the box gets back.
                box.DialogResult = answer
                Exit For
            End If
        Next
    End Sub

    Private Shared Function Items(ByVal list As ListBox) As String()
        ' Compares items by their shown text, whatever object each item is.
        Return list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    Private Shared Sub Pick(ByVal list As ListBox, ByVal item As String)
        ' FindStringExact ignores case and gives -1 when nothing matches; -1 clears the selection
        ' and the assert fails. A real index raises SelectedIndexChanged, so the form reacts as to
        ' a user's pick.
        list.SelectedIndex = list.FindStringExact(item)
        Assert.NotEqual(-1, list.SelectedIndex)
    End Sub

    Private Shared Sub RightClick(ByVal list As ListBox, ByVal item As String)
        Pick(list, item)
        ' OnMouseDown is protected, so it is called by reflection with the right button, one
        ' click, at (5, 5); Pick has already selected the item the handler will see.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, New Object() {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
    End Sub

    Private Sub Connect()
        Pick(form.lstServers, "(local)")
        form.cmdConnect.PerformClick()
    End Sub

    Private Sub PickUser(ByVal database As String, ByVal user As String)
        ' Databases are listed by connecting and users by picking a database, so these three steps
        ' must run in this order.
        Connect()
        Pick(form.lstDatabases, database)
        Pick(form.lstUsers, user)
    End Sub

    'The stand-in's database, as another client sees it
    Private Shared Function Database(ByVal name As String) As SQLDMO.Database2
        ' A new server object reattaches to the same in-memory collections as the form's, so it
        ' reads back what the form changed.
        Dim server As New SQLDMO.SQLServer2Class
        server.Connect("(local)")
        Return server.Databases.Item(name)
    End Function

    <Fact>
    Public Sub Start_FillsHelpAndServers()
        Assert.StartsWith("User Login and Permissions Manager", form.txtHelp.Text)
        Assert.Equal({"(local)", "OFFICE2\BACKUP"}, Items(form.lstServers))

        'Without Help.txt the error is shown and the servers are listed all the same
        Dim help As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Help.txt")
        ' Renamed rather than deleted, and the Finally puts it back, so later forms in the run
        ' still find Help.txt.
        IO.File.Move(help, help & ".away")
        Try
            ' Armed before Show, because the box appears during Load and Show doesn't return until
            ' it is answered.
            Expect(DialogResult.OK)
            Using other As New frmMSDEUserMan()
                other.Show()
                Assert.Equal("Unable to Open Help File", caption)
                Assert.Equal({"(local)", "OFFICE2\BACKUP"}, Items(other.lstServers))
            End Using
        Finally
            IO.File.Move(help & ".away", help)
        End Try
    End Sub

    <Fact>
    Public Sub Connect_ListsLoginsAndUserDatabases()
        'A double-click on the first server, press and release twice, as the list box gets it
        For clicks As Integer = 1 To 2
            ' Each press is followed by a release; the two presses carry click counts 1 and then
            ' 2.
            For Each handler As String In {"OnMouseDown", "OnMouseUp"}
                GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.lstServers, New Object() {New MouseEventArgs(MouseButtons.Left, clicks, 5, 5, 0)})
            Next
        Next
        Assert.Equal("(local)", form.lstServers.Text)
        Assert.Contains("HARBOR\mlopez", Items(form.lstLogins))
        Assert.Contains("sa", Items(form.lstLogins))
        Assert.Equal({"Freight", "Payroll"}, Items(form.lstDatabases))

        'A server that does not answer: the error is shown
        form.lstServers.Items.Add("NOWHERE")
        ' NOWHERE is added to the list only, not to the servers SQLDMO knows, so connecting to it
        ' fails.
        Pick(form.lstServers, "NOWHERE")
        Expect(DialogResult.OK)
        form.cmdConnect.PerformClick()
        Assert.Equal("Unable to Connect to 'NOWHERE' Instance", caption)
    End Sub

    <Fact>
    Public Sub PickDatabase_ListsItsUsersAndUserObjects()
        Connect()
        Pick(form.lstDatabases, "Freight")
        Assert.Contains("mlopez", Items(form.lstUsers))
        Assert.Equal({"Shipments", "Carriers", "Ports", "Berths"}, Items(form.lstTables))
        Assert.Equal({"OpenShipments"}, Items(form.lstViews))
        Assert.Equal({"AddShipment", "CloseShipment"}, Items(form.lstProcs))
        Assert.Equal({"PortCode"}, Items(form.lstFunctions))
        Assert.Equal("Add user to Freight", form.chkAddUser.Text)
        Assert.Equal(CheckState.Checked, form.chkAddUser.CheckState)
        Assert.Equal(CheckState.Checked, form.chkReader.CheckState)
    End Sub

    <Fact>
    Public Sub PickUser_ListsRolesAndOpensPermissionsButNotForDbo()
        PickUser("Freight", "mlopez")
        Assert.Equal({"public", "db_datareader", "db_datawriter"}, Items(form.lstRoles))
        ' Item(1) is the second tab page, which the form enables for mlopez and disables once dbo
        ' is picked.
        Assert.True(form.tabMain.TabPages.Item(1).Enabled)
        Pick(form.lstUsers, "dbo")
        Assert.False(form.tabMain.TabPages.Item(1).Enabled)
    End Sub

    <Fact>
    Public Sub AddLogin_AddsLoginAndUserWithTheTickedRoles()
        Connect()
        Pick(form.lstDatabases, "Payroll")
        form.txtLogin.Text = "HARBOR\jsmith"
        ' chkReader was ticked when Payroll was picked, so the new user gets db_datareader and
        ' db_datawriter but not db_ddladmin.
        form.chkWriter.CheckState = CheckState.Checked
        form.cmdAddLogin.PerformClick()
        Assert.Contains("HARBOR\jsmith", Items(form.lstLogins))
        Assert.Contains("HARBOR\jsmith", Items(form.lstUsers))
        Dim user As SQLDMO.User = Database("Payroll").Users.Item("HARBOR\jsmith")
        Assert.True(user.IsMember("db_datareader"))
        Assert.True(user.IsMember("db_datawriter"))
        Assert.False(user.IsMember("db_ddladmin"))

        'A login the server has already: the server's error is shown
        Expect(DialogResult.OK)
        ' txtLogin still holds HARBOR\jsmith, so this second click asks for a login that now
        ' exists.
        form.cmdAddLogin.PerformClick()
        Assert.Equal("Unable to Add Login", caption)
    End Sub

    <Fact>
    Public Sub RemoveLogin_AsksThenRemovesButRefusesAdministrativeLogins()
        Connect()
        ' Each of the three is refused with the same box; OK leaves the login in place, as sa's
        ' presence at the end shows.
        For Each admin As String In {"sa", "BUILTIN\Administrators", "HARBOR\Administrator"}
            Expect(DialogResult.OK)
            RightClick(form.lstLogins, admin)
            Assert.Equal("Login Removal Prohibited", caption)
        Next
        ' Yes confirms; the message counts the databases where the login has a user, here Freight
        ' alone.
        Expect(DialogResult.Yes)
        RightClick(form.lstLogins, "HARBOR\Clerks")
        Assert.Equal("Remove Login from (local)", caption)
        Assert.Contains("is a user in 1 database(s): 'Freight'.", message)
        Assert.DoesNotContain("HARBOR\Clerks", Items(form.lstLogins))
        Assert.Contains("sa", Items(form.lstLogins))
    End Sub

    <Fact>
    Public Sub RemoveUser_AsksThenRemovesButRefusesDbo()
        PickUser("Payroll", "tchen")
        ' dbo is refused before any question, so OK is enough; tchen is then removed after Yes
        ' while dbo stays.
        Expect(DialogResult.OK)
        RightClick(form.lstUsers, "dbo")
        Assert.Equal("Protected User", caption)
        Expect(DialogResult.Yes)
        RightClick(form.lstUsers, "tchen")
        Assert.Equal("Remove Database User", caption)
        Assert.DoesNotContain("tchen", Items(form.lstUsers))
        Assert.Contains("dbo", Items(form.lstUsers))
    End Sub

    <Fact>
    Public Sub RemoveFromRole_AsksThenDropsButRefusesPublic()
        PickUser("Payroll", "rvance")
        ' public is refused with an OK box; db_datareader is dropped after Yes, leaving public
        ' alone.
        Expect(DialogResult.OK)
        RightClick(form.lstRoles, "public")
        Assert.Equal("Protected Role", caption)
        Expect(DialogResult.Yes)
        RightClick(form.lstRoles, "db_datareader")
        Assert.Equal("Remove User from Role", caption)
        Assert.Equal({"public"}, Items(form.lstRoles))
        Assert.False(Database("Payroll").Users.Item("rvance").IsMember("db_datareader"))
    End Sub

    <Fact>
    Public Sub ShowRights_ListsExplicitRoleAndPublicRights()
        PickUser("Freight", "tchen")
        Pick(form.lstTables, "Shipments")
        ' Each right shows as its name with its grantee in brackets; rights held by tchen himself
        ' leave the box ticked and enabled.
        Assert.Equal({"Select (tchen)", "Update (tchen)"}, Items(form.lstPerms))
        Assert.Equal(CheckState.Checked, form.chkSelect.CheckState)
        Assert.True(form.chkSelect.Enabled)
        Assert.Equal(CheckState.Unchecked, form.chkInsert.CheckState)

        'Rights through db_datareader and db_datawriter are shaded and locked
        Pick(form.lstUsers, "mlopez")
        ' mlopez holds no right on Carriers himself, only through two roles and public, so each of
        ' the four data boxes is shaded and locked.
        Pick(form.lstTables, "Carriers")
        Assert.Equal({"Select (db_datareader)", "Insert (db_datawriter)", "Update (db_datawriter)", "Delete (db_datawriter)", "Select (public)"}, Items(form.lstPerms))
        For Each box As CheckBox In {form.chkSelect, form.chkInsert, form.chkUpdate, form.chkDelete}
            Assert.Equal(CheckState.Indeterminate, box.CheckState)
            Assert.False(box.Enabled)
        Next
        ' A table takes References, so DRI stays open, but not Execute, so that box is locked.
        Assert.True(form.chkDRI.Enabled)
        Assert.False(form.chkExecute.Enabled)
    End Sub

    <Fact>
    Public Sub ShowRights_LocksTheBoxesThatDoNotApply()
        PickUser("Freight", "tchen")
        Pick(form.lstViews, "OpenShipments")
        ' A view takes Select, Insert, Update and Delete only; public's Select locks that box, and
        ' DRI and Execute are locked for the kind of object.
        Assert.Equal({"Select (public)"}, Items(form.lstPerms))
        Assert.False(form.chkSelect.Enabled)
        Assert.True(form.chkInsert.Enabled)
        Assert.False(form.chkDRI.Enabled Or form.chkExecute.Enabled)

        Pick(form.lstProcs, "AddShipment")
        ' A procedure takes Execute alone, so every other box is locked.
        Assert.Equal({"Execute (tchen)"}, Items(form.lstPerms))
        Assert.Equal(CheckState.Checked, form.chkExecute.CheckState)
        Assert.True(form.chkExecute.Enabled)
        Assert.False(form.chkSelect.Enabled Or form.chkInsert.Enabled Or form.chkUpdate.Enabled Or form.chkDelete.Enabled Or form.chkDRI.Enabled)

        Pick(form.lstFunctions, "PortCode")
        ' The function, like the view, takes the four data rights, so with only public's Select
        ' its Update box stays open.
        Assert.Equal({"Select (public)"}, Items(form.lstPerms))
        Assert.True(form.chkUpdate.Enabled)
        Assert.False(form.chkDRI.Enabled Or form.chkExecute.Enabled)
    End Sub

    <Fact>
    Public Sub TickingABox_GrantsAndClearingItRevokes()
        PickUser("Freight", "tchen")
        Pick(form.lstTables, "Ports")
        ' Setting CheckState raises the box's change events, so each line grants or revokes on
        ' Ports for tchen at once.
        form.chkInsert.CheckState = CheckState.Checked
        form.chkDRI.CheckState = CheckState.Checked
        Assert.Equal({"Insert (tchen)", "References (tchen)"}, Items(form.lstPerms))
        form.chkInsert.CheckState = CheckState.Unchecked
        Assert.Equal({"References (tchen)"}, Items(form.lstPerms))
        ' The default mask covers every object right, so this lists all of tchen's rights in
        ' Freight, filtered here to Ports.
        Dim rights = Database("Freight").Users.Item("tchen").ListObjectPermissions().Cast(Of SQLDMO.Permission2)()
        Assert.Equal({"References"}, rights.Where(Function(p) p.ObjectName = "Ports").Select(Function(p) p.PrivilegeTypeName))
    End Sub

    <Fact>
    Public Sub RemovePublicRights_RevokesAllOfPublicsRightsOnTheObject()
        PickUser("Freight", "tchen")
        Pick(form.lstTables, "Berths")
        Assert.Equal({"Select (public)", "Insert (public)"}, Items(form.lstPerms))
        ' Yes revokes every right public has on Berths, Select as well as the clicked Insert.
        Expect(DialogResult.Yes)
        RightClick(form.lstPerms, "Insert (public)")
        Assert.Equal("Remove Public Properties from Selected Object", caption)
        Assert.Empty(Items(form.lstPerms))
        Assert.DoesNotContain(Database("Freight").DatabaseRoles.Item("public").ListObjectPermissions().Cast(Of SQLDMO.Permission2)(), Function(p) p.ObjectName = "Berths")
    End Sub
End Class
