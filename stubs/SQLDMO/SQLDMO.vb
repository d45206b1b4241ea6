' Stand-in for SQL-DMO over SQL Server 2000, which can't be had here: only the types and members
' that the user manager calls, over an in-memory server. Its servers, logins, databases, users,
' roles, objects and rights load once a process from SQLDMO.txt beside this assembly, and what is
' changed stays until the process ends.
Imports System.Runtime.InteropServices

Public Enum SQLDMO_OBJECT_TYPE
    SQLDMOObj_UserDefinedFunction = 1
    SQLDMOObj_View = 4
    SQLDMOObj_UserTable = 8
    SQLDMOObj_StoredProcedure = 16
End Enum

Public Enum SQLDMO_PRIVILEGE_TYPE
    SQLDMOPriv_Select = 1
    SQLDMOPriv_Insert = 2
    SQLDMOPriv_Update = 4
    SQLDMOPriv_Delete = 8
    SQLDMOPriv_Execute = 16
    SQLDMOPriv_References = 32
    SQLDMOPriv_AllObjectPrivs = 63
End Enum

Public Enum SQLDMO_LOGIN_TYPE
    SQLDMOLogin_NTUser = 0
    SQLDMOLogin_NTGroup = 1
    SQLDMOLogin_Standard = 2
End Enum

Public Class Application
    'The servers of the data file
    Public Function ListAvailableSQLServers() As NameList
        ' Gives the servers of the data file in load order without any search; SQL-DMO's
        ' ListAvailableSQLServers looks for SQL Server instances on the network.
        Return New NameList(Catalog.Servers.ConvertAll(Function(s) s.Name))
    End Function
End Class

Public Class NameList
    Private ReadOnly mNames As List(Of String)

    Friend Sub New(ByVal Names As List(Of String))
        mNames = Names
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mNames.Count
        End Get
    End Property

    Public Function Item(ByVal Index As Integer) As String
        Return mNames(Index - 1)
    End Function
End Class

'Anything that a collection holds by name
Public MustInherit Class NamedObject
    Public Name As String
    Friend Parent As Object

    'Checks an object about to join the collection of the given owner
    Friend Overridable Sub CheckAdd(ByVal Owner As Object)
    End Sub
End Class

'A 1-based collection whose items are found by index or by name
Public Class DMOCollection(Of T As NamedObject)
    Implements IEnumerable
    Friend ReadOnly List As New List(Of T)
    Friend ReadOnly Owner As Object

    Friend Sub New(ByVal Owner As Object)
        Me.Owner = Owner
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return List.Count
        End Get
    End Property

    Public Function Item(ByVal Index As Object) As T
        If TypeOf Index Is String Then
            Dim found As T = Find(CStr(Index))
            If found Is Nothing Then Throw Catalog.Fail("'" & CStr(Index) & "' was not found in the collection.")
            Return found
        End If
        If CInt(Index) < 1 Or CInt(Index) > List.Count Then Throw Catalog.Fail("Index " & CStr(Index) & " is out of range.")
        Return List(CInt(Index) - 1)
    End Function

    Friend Function Find(ByVal Name As String) As T
        Return List.Find(Function(o) String.Compare(o.Name, Name, True) = 0)
    End Function

    Public Sub Add(ByVal Obj As T)
        If Obj.Name Is Nothing OrElse Obj.Name.Trim() = "" Then Throw Catalog.Fail("A name is required.")
        If Find(Obj.Name) IsNot Nothing Then Throw Catalog.Fail("'" & Obj.Name & "' already exists.")
        Obj.CheckAdd(Owner)
        Obj.Parent = Owner
        List.Add(Obj)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.GetEnumerator()
    End Function
End Class

Public Class SQLServer2
    Public Name As String
    Public LoginSecure As Boolean
    Public Logins As DMOCollection(Of Login)
    Public Databases As DMOCollection(Of Database2)

    'Attaches to the server of that name, as the data file holds it
    Public Sub Connect(Optional ByVal ServerName As Object = Nothing, Optional ByVal Login As Object = Nothing, Optional ByVal Password As Object = Nothing)
        ' Only ServerName is used: Login, Password and LoginSecure are ignored, so any listed name
        ' connects, where SQL-DMO hands them to SQL Server to authenticate.
        Dim server As SQLServer2 = Catalog.Servers.Find(Function(s) String.Compare(s.Name, CStr(ServerName), True) = 0)
        If server Is Nothing Then Throw Catalog.Fail("SQL Server '" & CStr(ServerName) & "' does not exist or access denied.")
        Name = server.Name
        Logins = server.Logins
        Databases = server.Databases
    End Sub

    'Lets go of the server; its data stays as it was left
    Public Sub DisConnect()
        Logins = Nothing
        Databases = Nothing
    End Sub
End Class

Public Class SQLServer2Class
    Inherits SQLServer2
End Class

Public Class Login
    Inherits NamedObject
    Public Type As SQLDMO_LOGIN_TYPE

    Friend Overrides Sub CheckAdd(ByVal Owner As Object)
        If Type <> SQLDMO_LOGIN_TYPE.SQLDMOLogin_Standard And InStr(Name, "\") = 0 Then
            Throw Catalog.Fail("Windows NT user or group '" & Name & "' not found. Give it as DOMAIN\Name.")
        End If
    End Sub

    Public Sub Remove()
        CType(Parent, SQLServer2).Logins.List.Remove(Me)
    End Sub

    'A row for each database where the login has a user: login, database, user
    Public Function EnumDatabaseMappings() As QueryResults2
        Dim rows As New List(Of String())
        For Each db As Database2 In CType(Parent, SQLServer2).Databases
            For Each dbUser As User In db.Users
                If String.Compare(dbUser.Login, Name, True) = 0 Then rows.Add(New String() {Name, db.Name, dbUser.Name})
            Next
        Next
        Return New QueryResults2(rows)
    End Function
End Class

Public Class QueryResults2
    Private ReadOnly mRows As List(Of String())

    Friend Sub New(ByVal Rows As List(Of String()))
        mRows = Rows
    End Sub

    Public ReadOnly Property Rows() As Integer
        Get
            Return mRows.Count
        End Get
    End Property

    Public Function GetColumnString(ByVal Row As Integer, ByVal Column As Integer) As String
        Return mRows(Row - 1)(Column - 1)
    End Function
End Class

Public Class Database2
    Inherits NamedObject
    Public Users As New DMOCollection(Of User)(Me)
    Public DatabaseRoles As New DMOCollection(Of DatabaseRole)(Me)
    Public Tables As New DMOCollection(Of Table2)(Me)
    Public Views As New DMOCollection(Of View2)(Me)
    Public StoredProcedures As New DMOCollection(Of StoredProcedure2)(Me)
    Public UserDefinedFunctions As New DMOCollection(Of UserDefinedFunction)(Me)
    Friend ReadOnly Permissions As New List(Of Permission2)

    'Every database has public and the fixed database roles
    Friend Sub New(ByVal Name As String)
        Me.Name = Name
        For Each roleName As String In Split("public db_owner db_accessadmin db_securityadmin db_ddladmin db_backupoperator db_datareader db_datawriter db_denydatareader db_denydatawriter")
            DatabaseRoles.Add(New DatabaseRole With {.Name = roleName})
        Next
    End Sub

    Friend Function FindGrantee(ByVal Name As String) As NamedObject
        Name = Name.Trim("["c, "]"c)
        Dim found As NamedObject = Users.Find(Name)
        If found Is Nothing Then found = DatabaseRoles.Find(Name)
        If found Is Nothing Then Throw Catalog.Fail("User or role '" & Name & "' does not exist in this database.")
        Return found
    End Function
End Class

'A user or a role, to whom rights are granted
Public MustInherit Class Grantee
    Inherits NamedObject

    'The rights granted to this grantee, of the kinds asked for
    Public Function ListObjectPermissions(Optional ByVal Privileges As SQLDMO_PRIVILEGE_TYPE = SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_AllObjectPrivs) As SQLObjectList
        Return New SQLObjectList(CType(Parent, Database2).Permissions.FindAll(Function(p) p.Grantee Is Me And (p.PrivilegeType And Privileges) <> 0))
    End Function
End Class

Public Class User
    Inherits Grantee
    Public Login As String

    'The login must be on the server and have no other user in this database
    Friend Overrides Sub CheckAdd(ByVal Owner As Object)
        Dim db As Database2 = CType(Owner, Database2)
        If CType(db.Parent, SQLServer2).Logins.Find(Login) Is Nothing Then Throw Catalog.Fail("'" & Login & "' is not a valid login.")
        If db.Users.List.Exists(Function(u) String.Compare(u.Login, Login, True) = 0) Then Throw Catalog.Fail("The login '" & Login & "' already has an account under a different user name.")
    End Sub

    'Every user is in public
    Public Function IsMember(ByVal RoleName As String) As Boolean
        Dim role As DatabaseRole = CType(Parent, Database2).DatabaseRoles.Find(RoleName)
        Return role IsNot Nothing AndAlso (role.Name = "public" OrElse role.Members.Contains(Name))
    End Function

    'Drops the user with its memberships and rights
    Public Sub Remove()
        Dim db As Database2 = CType(Parent, Database2)
        db.Users.List.Remove(Me)
        For Each role As DatabaseRole In db.DatabaseRoles
            role.Members.Remove(Name)
        Next
        db.Permissions.RemoveAll(Function(p) p.Grantee Is Me)
    End Sub
End Class

Public Class DatabaseRole
    Inherits Grantee
    Friend ReadOnly Members As New List(Of String)

    Public Sub AddMember(ByVal MemberName As String)
        Dim member As User = CType(Parent, Database2).Users.Find(MemberName)
        If member Is Nothing Then Throw Catalog.Fail("User '" & MemberName & "' does not exist in this database.")
        If Name <> "public" And Not Members.Contains(member.Name) Then Members.Add(member.Name)
    End Sub

    Public Sub DropMember(ByVal MemberName As String)
        If Name = "public" Then Throw Catalog.Fail("Users can't be removed from the public role.")
        If Members.RemoveAll(Function(m) String.Compare(m, MemberName, True) = 0) = 0 Then Throw Catalog.Fail("'" & MemberName & "' is not a member of '" & Name & "'.")
    End Sub
End Class

'A table, view, procedure or function, on which rights are granted
Public MustInherit Class DBObject
    Inherits NamedObject
    Public SystemObject As Boolean
    Friend ReadOnly ObjectType As SQLDMO_OBJECT_TYPE
    'The rights that can be granted on this kind of object (15: Select, Insert, Update, Delete)
    Friend ReadOnly Applicable As SQLDMO_PRIVILEGE_TYPE

    Protected Sub New(ByVal ObjectType As SQLDMO_OBJECT_TYPE, ByVal Applicable As SQLDMO_PRIVILEGE_TYPE)
        Me.ObjectType = ObjectType
        Me.Applicable = Applicable
    End Sub

    Public Sub Grant(ByVal Privileges As SQLDMO_PRIVILEGE_TYPE, ByVal GranteeNames As Object)
        If Privileges = SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_AllObjectPrivs Then Privileges = Applicable
        If (Privileges And Not Applicable) <> 0 Then Throw Catalog.Fail("The privilege is not compatible with the object '" & Name & "'.")
        Dim db As Database2 = CType(Parent, Database2)
        ' GranteeNames is taken as a single name here; SQL-DMO accepts a list of several users or
        ' roles in this argument.
        Dim to_ As NamedObject = db.FindGrantee(CStr(GranteeNames))
        For Each priv As SQLDMO_PRIVILEGE_TYPE In [Enum].GetValues(GetType(SQLDMO_PRIVILEGE_TYPE))
            If priv <> SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_AllObjectPrivs And (Privileges And priv) <> 0 And Not db.Permissions.Exists(Function(p) p.Grantee Is to_ And p.Target Is Me And p.PrivilegeType = priv) Then
                db.Permissions.Add(New Permission2(Me, to_, priv))
            End If
        Next
    End Sub

    Public Sub Revoke(ByVal Privileges As SQLDMO_PRIVILEGE_TYPE, ByVal GranteeNames As Object)
        Dim db As Database2 = CType(Parent, Database2)
        Dim from As NamedObject = db.FindGrantee(CStr(GranteeNames))
        db.Permissions.RemoveAll(Function(p) p.Grantee Is from And p.Target Is Me And (p.PrivilegeType And Privileges) <> 0)
    End Sub
End Class

Public Class Table2
    Inherits DBObject

    Public Sub New()
        MyBase.New(SQLDMO_OBJECT_TYPE.SQLDMOObj_UserTable, SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_AllObjectPrivs And Not SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_Execute)
    End Sub
End Class

Public Class View2
    Inherits DBObject

    Public Sub New()
        MyBase.New(SQLDMO_OBJECT_TYPE.SQLDMOObj_View, 15)
    End Sub
End Class

Public Class StoredProcedure2
    Inherits DBObject

    Public Sub New()
        MyBase.New(SQLDMO_OBJECT_TYPE.SQLDMOObj_StoredProcedure, SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_Execute)
    End Sub
End Class

Public Class UserDefinedFunction
    Inherits DBObject

    Public Sub New()
        MyBase.New(SQLDMO_OBJECT_TYPE.SQLDMOObj_UserDefinedFunction, 15)
    End Sub
End Class

Public Class SQLObjectList
    Implements IEnumerable
    Private ReadOnly mItems As List(Of Permission2)

    Friend Sub New(ByVal Items As List(Of Permission2))
        mItems = Items
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mItems.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mItems.GetEnumerator()
    End Function
End Class

'One right of one grantee on one object
Public Class Permission2
    Friend ReadOnly Target As DBObject
    Friend ReadOnly Grantee As NamedObject
    Public ReadOnly PrivilegeType As SQLDMO_PRIVILEGE_TYPE
    ''' <summary>
    ''' Always True in this stub, which keeps no denied rights; in SQL-DMO Granted is False for a
    ''' right that is denied.
    ''' </summary>
    Public ReadOnly Granted As Boolean = True

    Friend Sub New(ByVal Target As DBObject, ByVal Grantee As NamedObject, ByVal PrivilegeType As SQLDMO_PRIVILEGE_TYPE)
        Me.Target = Target
        Me.Grantee = Grantee
        Me.PrivilegeType = PrivilegeType
    End Sub

    Public ReadOnly Property ObjectName() As String
        Get
            Return Target.Name
        End Get
    End Property

    Public ReadOnly Property ObjectType() As SQLDMO_OBJECT_TYPE
        Get
            Return Target.ObjectType
        End Get
    End Property

    'Select, Insert, Update, Delete, Execute or References
    Public ReadOnly Property PrivilegeTypeName() As String
        Get
            Return Mid(PrivilegeType.ToString(), Len("SQLDMOPriv_") + 1)
        End Get
    End Property
End Class

'The servers of the data file, loaded once a process
Friend Module Catalog
    Private mServers As List(Of SQLServer2)

    Friend Function Fail(ByVal Message As String) As Exception
        Return New COMException("[SQL-DMO]" & Message)
    End Function

    Friend ReadOnly Property Servers() As List(Of SQLServer2)
        Get
            If mServers Is Nothing Then mServers = Load(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType(Catalog).Assembly.Location), "SQLDMO.txt"))
            Return mServers
        End Get
    End Property

    'Each line is a keyword and its words; each item belongs to the server or database above it
    Private Function Load(ByVal Path As String) As List(Of SQLServer2)
        Dim servers As New List(Of SQLServer2)
        Dim server As SQLServer2 = Nothing
        Dim db As Database2 = Nothing
        For Each line As String In System.IO.File.ReadAllLines(Path)
            Dim words() As String = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If words.Length = 0 OrElse words(0).StartsWith("#") Then Continue For
            Dim flag As Boolean = words.Length > 2 AndAlso words(2) = "system"
            Select Case words(0)
                Case "server"
                    server = New SQLServer2 With {.Name = words(1)}
                    server.Logins = New DMOCollection(Of Login)(server)
                    server.Databases = New DMOCollection(Of Database2)(server)
                    servers.Add(server)
                Case "login"
                    server.Logins.Add(New Login With {.Name = words(1), .Type = [Enum].Parse(GetType(SQLDMO_LOGIN_TYPE), "SQLDMOLogin_" & words(2), True)})
                Case "database"
                    db = New Database2(words(1))
                    server.Databases.Add(db)
                Case "user"
                    db.Users.Add(New User With {.Name = words(1), .Login = words(2)})
                Case "member"
                    db.DatabaseRoles.Item(words(1)).AddMember(words(2))
                Case "table"
                    db.Tables.Add(New Table2 With {.Name = words(1), .SystemObject = flag})
                Case "view"
                    db.Views.Add(New View2 With {.Name = words(1), .SystemObject = flag})
                Case "procedure"
                    db.StoredProcedures.Add(New StoredProcedure2 With {.Name = words(1), .SystemObject = flag})
                Case "function"
                    db.UserDefinedFunctions.Add(New UserDefinedFunction With {.Name = words(1), .SystemObject = flag})
                Case "grant"
                    Dim target As DBObject = db.Tables.Find(words(2))
                    If target Is Nothing Then target = db.Views.Find(words(2))
                    If target Is Nothing Then target = db.StoredProcedures.Find(words(2))
                    If target Is Nothing Then target = db.UserDefinedFunctions.Find(words(2))
                    target.Grant([Enum].Parse(GetType(SQLDMO_PRIVILEGE_TYPE), "SQLDMOPriv_" & words(1), True), words(3))
                Case Else
                    Throw Fail("Unknown line in " & Path & ": " & line)
            End Select
        Next
        Return servers
    End Function
End Module
