Public Class UsersTests
    Inherits DatabaseTest

    Private Shared Function AddPrivilege(level As Integer, description As String) As Long
        Dim ds As New xPrivilegesDataSet()
        Dim row As xPrivilegesDataSet.xPrivilegesRow = ds.xPrivileges.NewxPrivilegesRow()
        row.PrivilegeLevel = level
        row.PrivilegeDescription = description
        ds.xPrivileges.AddxPrivilegesRow(row)
        Dim adapter As IxPrivilegesDataAdapter = New xPrivilegesDataAdapter()
        adapter.Update(ds)
        Return row.PrivilegeID
    End Function

    Private Shared Function AddUser(name As String, password As String, isActive As Boolean, privilegeID As Long) As Long
        Dim ds As New xUsersDataSet()
        Dim row As xUsersDataSet.xUsersRow = ds.xUsers.NewxUsersRow()
        row.UserName = name
        row.UserPassword = password
        row.UserIsActive = isActive
        row.PrivilegeID = privilegeID
        ds.xUsers.AddxUsersRow(row)
        Dim adapter As IxUsersDataAdapter = New xUsersDataAdapter()
        adapter.Update(ds)
        Return row.UserID
    End Function

    <Fact>
    Public Sub UsersAreKeptListedByPrivilegeAndDeleted()
        Dim admin As Long = AddPrivilege(1, "Administrator")
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        Dim anna As Long = AddUser("anna", "secret", True, operatorID)
        AddUser("bob", "pw", True, operatorID)
        AddUser("carl", "pw", False, operatorID)
        AddUser("root", "pw", True, admin)
        Assert.True(anna > 0)

        Dim adapter As IxUsersDataAdapter = New xUsersDataAdapter()
        Dim ds As New xUsersDataSet()
        adapter.Fill(ds, anna)
        Assert.Equal("secret", ds.xUsers.FindByUserID(anna).UserPassword)
        Assert.Equal(operatorID, ds.xUsers(0).PrivilegeID)
        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(3, adapter.GetRecordCountByPrivilegeID(operatorID))
        Dim operators As New xUsersDataSet()
        Assert.Equal(3, adapter.FillByPrivilegeID(operators, operatorID))
        Dim page As New xUsersDataSet()
        Assert.Equal(2, adapter.FillPageByPrivilegeID(page, operatorID, 1, 2))
        Assert.Equal({"bob", "carl"}, {page.xUsers(0).UserName, page.xUsers(1).UserName})

        ds.xUsers(0).UserName = "annabel"
        ds.xUsers(0).UserPassword = "changed"
        ds.xUsers(0).UserIsActive = False
        adapter.Update(ds)
        Dim reread As New xUsersDataSet()
        Assert.True(adapter.FillByUserID(reread, anna))
        Assert.Equal("annabel", reread.xUsers(0).UserName)
        Assert.Equal("changed", reread.xUsers(0).UserPassword)
        Assert.False(reread.xUsers(0).UserIsActive)

        reread.xUsers(0).Delete()
        adapter.Update(reread)
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.False(adapter.FillByUserID(New xUsersDataSet(), anna))
    End Sub

    <Fact>
    Public Sub LogonFindsOnlyTheActiveUserWithThatNameAndPassword()
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        Dim anna As Long = AddUser("anna", "secret", True, operatorID)
        AddUser("annabel", "secret", True, operatorID)
        AddUser("old", "secret", False, operatorID)

        Dim adapter As IsLogonDataAdapter = New sLogonDataAdapter()
        Dim ds As New sLogonDataSet()
        Assert.Equal(1, adapter.Fill(ds, "anna", "secret", True))
        Assert.Equal(anna, ds.xUsers(0).UserID)
        Assert.Equal(2, ds.xUsers(0).PrivilegeLevel)
        Assert.Equal("Operator", ds.xUsers(0).PrivilegeDescription)
        Assert.True(ds.xUsers(0).UserIsActive)

        Assert.Equal(0, adapter.GetRecordCount("anna", "wrong", True))
        Assert.Equal(0, adapter.GetRecordCount("ann", "secret", True))
        Assert.Equal(0, adapter.Fill(New sLogonDataSet(), "old", "secret", True))
    End Sub

    <Fact>
    Public Sub UsersAreFoundByNamePrivilegeDescriptionActiveFlagAndExactName()
        Dim admin As Long = AddPrivilege(1, "Administrator")
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        AddUser("anna", "pw", True, operatorID)
        AddUser("annabel", "pw", True, admin)
        AddUser("andrew", "pw", False, operatorID)
        AddUser("bob", "pw", True, operatorID)

        Dim search As IvwUsersDataAdapter = New vwUsersDataAdapter()
        Assert.Equal(3, search.GetRecordCount("", "", True))
        Assert.Equal(2, search.GetRecordCount("ANN", "", True))
        Assert.Equal(2, search.GetRecordCount("", "op", True))
        Dim found As New vwUsersDataSet()
        search.Fill(found, "an", "Op", True)
        Assert.Equal("anna", found.xUsers(0).UserName)
        Assert.Equal("Operator", found.xUsers(0).PrivilegeDescription)
        Assert.Equal(1, found.xUsers.Count)
        Dim inactive As New vwUsersDataSet()
        search.Fill(inactive, "", "", False)
        Assert.Equal("andrew", inactive.xUsers(0).UserName)
        Assert.Equal(1, inactive.xUsers.Count)
        Dim page As New vwUsersDataSet()
        Assert.Equal(1, search.FillPage(page, "", "", True, 1, 1))
        Assert.Equal("annabel", page.xUsers(0).UserName)

        Dim exact As IvwUsersByExactUserNameDataAdapter = New vwUsersByExactUserNameDataAdapter()
        Assert.Equal(1, exact.GetRecordCount("anna"))
        Assert.Equal(0, exact.GetRecordCount("ann"))
        Dim byName As New vwUsersByExactUserNameDataSet()
        exact.Fill(byName, "annabel")
        Assert.Equal(admin, byName.xUsers(0).PrivilegeID)
        Assert.Equal("Administrator", byName.xUsers(0).PrivilegeDescription)
        Assert.Equal(1, byName.xUsers.Count)
    End Sub

    <Fact>
    Public Sub PrivilegesAndDepartmentsAreKeptAndListed()
        Dim supervisor As Long = AddPrivilege(3, "Supervisor")
        AddPrivilege(2, "Operator")
        Dim privileges As IxPrivilegesDataAdapter = New xPrivilegesDataAdapter()
        Dim privilege As New xPrivilegesDataSet()
        privileges.Fill(privilege, supervisor)
        privilege.xPrivileges.FindByPrivilegeID(supervisor).PrivilegeLevel = 5
        privileges.Update(privilege)
        Dim privilegeList As New vwPrivilegesDataSet()
        Dim privilegeSearch As IvwPrivilegesDataAdapter = New vwPrivilegesDataAdapter()
        Assert.Equal(2, privilegeSearch.Fill(privilegeList, ""))
        Assert.Equal("Operator", privilegeList.xPrivileges(0).PrivilegeDescription)
        Assert.Equal(1, privilegeSearch.GetRecordCount("sup"))
        Dim supervisors As New vwPrivilegesDataSet()
        privilegeSearch.Fill(supervisors, "Super")
        Assert.Equal(5, supervisors.xPrivileges(0).PrivilegeLevel)

        Dim departments As IxDepartmentDataAdapter = New xDepartmentDataAdapter()
        Dim department As New xDepartmentDataSet()
        For Each values As Object() In {New Object() {"SAL", "Sales", True}, New Object() {"SUP", "Support", True}, New Object() {"OLD", "Sales Archive", False}}
            Dim row As xDepartmentDataSet.xDepartmentRow = department.xDepartment.NewxDepartmentRow()
            row.DepartmentCode = CStr(values(0))
            row.DepartmentName = CStr(values(1))
            row.DepartmentIsActive = CBool(values(2))
            department.xDepartment.AddxDepartmentRow(row)
        Next
        departments.Update(department)
        Dim sales As Long = department.xDepartment(0).DepartmentID
        Assert.Equal(3, departments.GetRecordCount())
        Dim one As New xDepartmentDataSet()
        departments.Fill(one, sales)
        one.xDepartment.FindByDepartmentID(sales).DepartmentName = "Sales Desk"
        departments.Update(one)

        Dim departmentSearch As IvwDepartmentDataAdapter = New vwDepartmentDataAdapter()
        Assert.Equal(2, departmentSearch.GetRecordCount("", "", True))
        Assert.Equal(1, departmentSearch.GetRecordCount("su", "", True))
        Assert.Equal(1, departmentSearch.GetRecordCount("", "sales", False))
        Dim found As New vwDepartmentDataSet()
        departmentSearch.Fill(found, "S", "Sales", True)
        Assert.Equal("Sales Desk", found.xDepartment(0).DepartmentName)
        Assert.Equal("SAL", found.xDepartment(0).DepartmentCode)
        Assert.Equal(1, found.xDepartment.Count)

        one.xDepartment(0).Delete()
        departments.Update(one)
        Assert.Equal(2, departments.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ErrorsAreLoggedAgainstAUserAndReadBack()
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        Dim anna As Long = AddUser("anna", "pw", True, operatorID)
        Dim bob As Long = AddUser("bob", "pw", True, operatorID)
        Dim logged As New Date(2024, 5, 1, 10, 30, 0)
        Dim log As New xErrorLoggingDataSet()
        For Each entry As Object() In {New Object() {404, anna}, New Object() {500, bob}, New Object() {501, anna}, New Object() {502, anna}}
            Dim row As xErrorLoggingDataSet.xErrorLoggingRow = log.xErrorLogging.NewxErrorLoggingRow()
            row.LogDescription = CInt(entry(0))
            row.LogDate = logged
            row.UserID = CLng(entry(1))
            log.xErrorLogging.AddxErrorLoggingRow(row)
        Next
        Dim adapter As IxErrorLoggingDataAdapter = New xErrorLoggingDataAdapter()
        adapter.Update(log)
        Dim first As Long = log.xErrorLogging(0).LogId
        Assert.True(first > 0)

        Assert.Equal(4, adapter.GetRecordCount())
        Assert.Equal(3, adapter.GetRecordCountByUserID(anna))
        Dim annas As New xErrorLoggingDataSet()
        Assert.Equal(3, adapter.FillByUserID(annas, anna))
        Assert.Equal(404, annas.xErrorLogging.FindByLogId(first).LogDescription)
        Assert.Equal(logged, annas.xErrorLogging.FindByLogId(first).LogDate)
        Dim page As New xErrorLoggingDataSet()
        Assert.Equal(1, adapter.FillPageByUserID(page, anna, 2, 5))
        Assert.Equal(502, page.xErrorLogging(0).LogDescription)
    End Sub

    <Fact>
    Public Sub AChangedUserIsNotOverwritten()
        Dim anna As Long = AddUser("anna", "pw", True, AddPrivilege(2, "Operator"))
        Dim adapter As IxUsersDataAdapter = New xUsersDataAdapter()
        Dim stale As New xUsersDataSet()
        adapter.Fill(stale, anna)
        Dim other As New xUsersDataSet()
        adapter.Fill(other, anna)
        other.xUsers(0).UserIsActive = False
        adapter.Update(other)

        stale.xUsers(0).UserPassword = "new"
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))
        Dim reread As New xUsersDataSet()
        adapter.Fill(reread, anna)
        Assert.Equal("pw", reread.xUsers(0).UserPassword)
    End Sub

    <Fact>
    Public Sub UsersNeedTheirPrivilegeAndKeepItFromBeingDeleted()
        Assert.Throws(Of Deklarit.ForeignKeyNotFoundException)(Function() AddUser("anna", "pw", True, 999))
        Dim operatorID As Long = AddPrivilege(2, "Operator")
        AddUser("anna", "pw", True, operatorID)

        Dim privileges As IxPrivilegesDataAdapter = New xPrivilegesDataAdapter()
        Dim ds As New xPrivilegesDataSet()
        privileges.Fill(ds, operatorID)
        ds.xPrivileges(0).Delete()
        Assert.Throws(Of Deklarit.InvalidDeleteException)(Function() privileges.Update(ds))
        Assert.Equal(1, privileges.GetRecordCount())
    End Sub
End Class
