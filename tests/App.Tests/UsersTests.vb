Imports PhoneMonitoringBO

Public Class UsersTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Saves a privilege row and returns its assigned key, which users take as their PrivilegeID.
    ''' </summary>
    Private Shared Function AddPrivilege(level As Integer, description As String) As Long
        Dim privilege As New xPrivileges()
        privilege.PrivilegeLevel = level
        privilege.PrivilegeDescription = description
        privilege.Update()
        Return privilege.PrivilegeID
    End Function

    ''' <summary>
    ''' Saves a user under the given privilege and returns the key assigned on Update.
    ''' </summary>
    Private Shared Function AddUser(name As String, password As String, isActive As Boolean, privilegeID As Long) As Long
        Dim user As New xUsers()
        user.UserName = name
        user.UserPassword = password
        user.UserIsActive = isActive
        user.PrivilegeID = privilegeID
        user.Update()
        Return user.UserID
    End Function

    <Fact>
    Public Sub UsersAreKeptListedByPrivilegeAndDeleted()
        Dim admin As Long = AddPrivilege(1, "Administrator")
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        Dim anna As Long = AddUser("anna", "secret", True, operatorID)
        AddUser("bob", "pw", True, operatorID)
        AddUser("carl", "pw", False, operatorID)
        AddUser("root", "pw", True, admin)

        Dim users As New xUsersCollection()
        Assert.Equal(4, users.GetRecordCount())
        Assert.Equal(4, users.Fill())
        ' FindByUserID picks a loaded row by its key; the stored password comes back as given.
        Assert.Equal("secret", users.FindByUserID(anna).UserPassword)
        Dim page As New xUsersCollection()
        ' Key order is anna, bob, carl, root, so skipping three leaves only root.
        page.FillPage(3, 5)
        Assert.Equal("root", Assert.Single(page.Cast(Of xUsers)).UserName)
        Assert.Equal(3, users.GetRecordCountByPrivilegeID(operatorID))
        Assert.Equal(3, New xUsersCollection().FillByPrivilegeID(operatorID))
        Dim operators As New xUsersCollection()
        ' Operators in key order are anna, bob and carl; skipping one and taking two gives bob and
        ' carl, including the inactive one.
        Assert.Equal(2, operators.FillPageByPrivilegeID(operatorID, 1, 2))
        Assert.Equal({"bob", "carl"}, {operators(0).UserName, operators(1).UserName})

        Dim user As New xUsers()
        user.Fill(anna)
        user.UserName = "annabel"
        user.UserPassword = "changed"
        user.UserIsActive = False
        ' PrivilegeID is not touched, so the update keeps it while changing the name, the password
        ' and the active flag.
        user.Update()
        Dim reread As New xUsers()
        reread.Fill(anna)
        Assert.Equal("annabel", reread.UserName)
        Assert.Equal("changed", reread.UserPassword)
        Assert.False(reread.UserIsActive)
        Assert.Equal(operatorID, reread.PrivilegeID)

        reread.Delete()
        Assert.Equal(3, users.GetRecordCount())
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() reread.Fill(anna))
    End Sub

    <Fact>
    Public Sub LogonFindsOnlyTheActiveUserWithThatNameAndPassword()
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        Dim anna As Long = AddUser("anna", "secret", True, operatorID)
        AddUser("annabel", "secret", True, operatorID)
        AddUser("old", "secret", False, operatorID)

        Dim logon As New sLogonCollection()
        ' Logon needs the exact name, the password and the active flag to match: annabel shares
        ' the password but not the name, and the row carries the privilege's level and
        ' description.
        Assert.Equal(1, logon.Fill("anna", "secret", True))
        Dim found As sLogon = logon.Item(0)
        Assert.Equal(anna, found.UserID)
        Assert.Equal(2, found.PrivilegeLevel)
        Assert.Equal("Operator", found.PrivilegeDescription)
        Assert.True(found.UserIsActive)

        ' A wrong password or a name that is only the start of "anna" gives no row, and the
        ' inactive user is not found when asking for active ones.
        Assert.Equal(0, logon.GetRecordCount("anna", "wrong", True))
        Assert.Equal(0, logon.GetRecordCount("ann", "secret", True))
        Assert.Equal(0, New sLogonCollection().Fill("old", "secret", True))
        Dim filtered As New sLogonCollection()
        ' T2 is the alias through which this query reaches PrivilegeLevel; annabel's level is 2,
        ' so the filter leaves no row.
        filtered.Filter = "T2.[PrivilegeLevel] < 2"
        Assert.Equal(0, filtered.FillPage("annabel", "secret", True, 0, 1))
    End Sub

    <Fact>
    Public Sub UsersAreFoundByNamePrivilegeDescriptionActiveFlagAndExactName()
        Dim admin As Long = AddPrivilege(1, "Administrator")
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        AddUser("anna", "pw", True, operatorID)
        AddUser("annabel", "pw", True, admin)
        AddUser("andrew", "pw", False, operatorID)
        AddUser("bob", "pw", True, operatorID)

        Dim users As New vwUsersCollection()
        ' The texts match user name and privilege description regardless of case, and the flag
        ' selects by activity: anna, annabel and bob are active, "ANN" keeps anna and annabel, and
        ' "op" keeps anna and bob.
        Assert.Equal(3, users.GetRecordCount("", "", True))
        Assert.Equal(2, users.GetRecordCount("ANN", "", True))
        Assert.Equal(2, users.GetRecordCount("", "op", True))
        ' Both texts together leave only anna, since annabel is an administrator and andrew is
        ' inactive.
        Assert.Equal(1, users.Fill("an", "Op", True))
        Assert.Equal("anna", users(0).UserName)
        Assert.Equal("Operator", users(0).PrivilegeDescription)
        Dim inactive As New vwUsersCollection()
        Assert.Equal(1, inactive.Fill("", "", False))
        Assert.Equal("andrew", inactive(0).UserName)
        Dim page As New vwUsersCollection()
        page.Filter = "TM1.[UserName] <> 'anna'"
        ' With anna filtered out, the active users are annabel and bob; skipping one gives bob.
        Assert.Equal(1, page.FillPage("", "", True, 1, 1))
        Assert.Equal("bob", page(0).UserName)

        Dim exact As New vwUsersByExactUserNameCollection()
        ' This view needs the whole name: "ann" matches nobody, even though anna and annabel start
        ' with it.
        Assert.Equal(1, exact.GetRecordCount("anna"))
        Assert.Equal(0, exact.GetRecordCount("ann"))
        Assert.Equal(1, exact.Fill("annabel"))
        Assert.Equal(admin, exact(0).PrivilegeID)
        Assert.Equal("Administrator", exact(0).PrivilegeDescription)
        Dim active As New vwUsersByExactUserNameCollection()
        active.Filter = "TM1.[UserIsActive] = 1"
        ' andrew matches the name, but the filter wants active users, so the page is empty.
        Assert.Equal(0, active.FillPage("andrew", 0, 1))
    End Sub

    <Fact>
    Public Sub PrivilegesAndDepartmentsAreKeptAndListed()
        Dim supervisor As Long = AddPrivilege(3, "Supervisor")
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        Dim privilege As New xPrivileges()
        privilege.Fill(supervisor)
        ' Raising the level leaves the key unchanged, so FindByPrivilegeID on the filled
        ' collection returns level 5.
        privilege.PrivilegeLevel = 5
        privilege.Update()
        Dim privileges As New xPrivilegesCollection()
        Assert.Equal(2, privileges.GetRecordCount())
        Assert.Equal(2, privileges.Fill())
        Assert.Equal(5, privileges.FindByPrivilegeID(supervisor).PrivilegeLevel)
        Dim privilegePage As New xPrivilegesCollection()
        ' Key order is Supervisor then Operator, so skipping one gives Operator.
        Assert.Equal(1, privilegePage.FillPage(1, 1))
        Assert.Equal("Operator", privilegePage(0).PrivilegeDescription)

        Dim privilegeSearch As New vwPrivilegesCollection()
        Assert.Equal(2, privilegeSearch.Fill(""))
        ' The view does not list in key order: Operator comes first although Supervisor was saved
        ' first.
        Assert.Equal("Operator", privilegeSearch(0).PrivilegeDescription)
        Assert.Equal(1, privilegeSearch.GetRecordCount("sup"))
        Dim senior As New vwPrivilegesCollection()
        senior.Filter = "TM1.[PrivilegeLevel] > 4"
        Assert.Equal(1, senior.FillPage("", 0, 5))
        Assert.Equal("Supervisor", senior(0).PrivilegeDescription)

        Dim operatorPrivilege As New xPrivileges()
        operatorPrivilege.Fill(operatorID)
        ' No user refers to this privilege in this test, and deleting it drops the count to one.
        operatorPrivilege.Delete()
        Assert.Equal(1, privileges.GetRecordCount())

        Dim departments As New xDepartmentCollection()
        For Each values As Object() In {New Object() {"SAL", "Sales", True}, New Object() {"SUP", "Support", True}, New Object() {"OLD", "Sales Archive", False}}
            ' New rows are created from the collection, added to it and saved by one Update of the
            ' collection, after which departments(0) holds its assigned key.
            Dim department As xDepartment = departments.NewxDepartment()
            department.DepartmentCode = CStr(values(0))
            department.DepartmentName = CStr(values(1))
            department.DepartmentIsActive = CBool(values(2))
            departments.Add(department)
        Next
        departments.Update()
        Dim sales As Long = departments(0).DepartmentID
        Assert.Equal(3, departments.GetRecordCount())
        Assert.Equal(3, New xDepartmentCollection().Fill())
        Dim departmentPage As New xDepartmentCollection()
        ' Key order is SAL, SUP, OLD, so skipping two leaves OLD.
        Assert.Equal(1, departmentPage.FillPage(2, 1))
        Assert.Equal("OLD", departmentPage(0).DepartmentCode)
        Dim one As New xDepartment()
        one.Fill(sales)
        one.DepartmentName = "Sales Desk"
        one.Update()

        Dim departmentSearch As New vwDepartmentCollection()
        ' The texts match code then name, and the flag selects by activity: "su" finds SUP among
        ' the active departments, and "sales" with False finds only the inactive Sales Archive.
        Assert.Equal(2, departmentSearch.GetRecordCount("", "", True))
        Assert.Equal(1, departmentSearch.GetRecordCount("su", "", True))
        Assert.Equal(1, departmentSearch.GetRecordCount("", "sales", False))
        ' Code "S" keeps SAL and SUP, and name "Sales" keeps only the renamed Sales Desk.
        Assert.Equal(1, departmentSearch.Fill("S", "Sales", True))
        Assert.Equal("Sales Desk", departmentSearch(0).DepartmentName)
        Assert.Equal("SAL", departmentSearch(0).DepartmentCode)
        Dim filtered As New vwDepartmentCollection()
        filtered.Filter = "TM1.[DepartmentCode] <> 'SAL'"
        ' Dropping SAL leaves Support as the only active department whose code matches "S".
        Assert.Equal(1, filtered.FillPage("S", "", True, 0, 5))
        Assert.Equal("Support", filtered(0).DepartmentName)

        one.Delete()
        Assert.Equal(2, departments.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ErrorsAreLoggedAgainstAUserAndReadBack()
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        Dim anna As Long = AddUser("anna", "pw", True, operatorID)
        Dim bob As Long = AddUser("bob", "pw", True, operatorID)
        Dim logged As New Date(2024, 5, 1, 10, 30, 0)
        Dim first As Long = 0
        ' Each entry pairs an integer LogDescription with a user; the first LogId is captured
        ' once, because first is zero only on the first pass.
        For Each entry As Object() In {New Object() {404, anna}, New Object() {500, bob}, New Object() {501, anna}, New Object() {502, anna}}
            Dim logEntry As New xErrorLogging()
            logEntry.LogDescription = CInt(entry(0))
            logEntry.LogDate = logged
            logEntry.UserID = CLng(entry(1))
            logEntry.Update()
            If first = 0 Then first = logEntry.LogId
        Next
        Assert.True(first > 0)
        Dim changed As New xErrorLogging()
        changed.Fill(first)
        changed.LogDescription = 410
        changed.Update()

        Dim log As New xErrorLoggingCollection()
        Assert.Equal(4, log.GetRecordCount())
        Assert.Equal(4, New xErrorLoggingCollection().Fill())
        Dim second As New xErrorLoggingCollection()
        ' Key order is anna's 404, bob's 500, then anna's 501 and 502; skipping one gives bob's
        ' entry.
        Assert.Equal(1, second.FillPage(1, 1))
        Assert.Equal(bob, second(0).UserID)
        Assert.Equal(3, log.GetRecordCountByUserID(anna))
        Assert.Equal(3, log.FillByUserID(anna))
        ' first was anna's entry, so the collection filled by her key holds it, with the changed
        ' 410 and the stored date.
        Assert.Equal(410, log.FindByLogId(first).LogDescription)
        Assert.Equal(logged, log.FindByLogId(first).LogDate)
        Dim page As New xErrorLoggingCollection()
        ' anna's entries in key order are 410, 501 and 502; skipping two leaves 502.
        Assert.Equal(1, page.FillPageByUserID(anna, 2, 5))
        Assert.Equal(502, page(0).LogDescription)

        changed.Delete()
        Assert.Equal(3, log.GetRecordCount())
    End Sub
End Class
