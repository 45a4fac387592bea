Public Class ContactsTests
    Inherits DatabaseTest

    Private Shared Function AddSalutation(name As String) As Long
        Dim ds As New xSalutationDataSet()
        Dim row As xSalutationDataSet.xSalutationRow = ds.xSalutation.NewxSalutationRow()
        row.SalutationName = name
        ds.xSalutation.AddxSalutationRow(row)
        Call New xSalutationDataAdapter().Update(ds)
        Return row.SalutationID
    End Function

    Private Shared Function AddCompany(name As String) As Long
        Dim ds As New xCompaniesDataSet()
        Dim row As xCompaniesDataSet.xCompaniesRow = ds.xCompanies.NewxCompaniesRow()
        row.CompanyName = name
        ds.xCompanies.AddxCompaniesRow(row)
        Call New xCompaniesDataAdapter().Update(ds)
        Return row.CompanyID
    End Function

    ''' <summary>
    ''' Departments have an adapter of their own elsewhere; here they are inserted with plain SQL.
    ''' </summary>
    Private Shared Function AddDepartment(name As String) As Long
        Using connection As IDbConnection = Deklarit.Data.DataStore.OpenConnection(Configuration.ConnectionString)
            Using command As IDbCommand = connection.CreateCommand()
                command.CommandText = "INSERT INTO xDepartment (DepartmentName, DepartmentIsActive) VALUES ('" & name & "', 1); SELECT last_insert_rowid()"
                Return CLng(command.ExecuteScalar())
            End Using
        End Using
    End Function

    Private Shared Function AddContact(code As String, first As String, last As String, companyID As Long, salutationID As Long,
                                       departmentID As Long, Optional isActive As Boolean = True, Optional picture As Byte() = Nothing) As Long
        Dim ds As New xContactsDataSet()
        Dim row As xContactsDataSet.xContactsRow = ds.xContacts.NewxContactsRow()
        row.ContactCode = code
        row.ContactFirstName = first
        row.ContactLastName = last
        row.ContactPosition = "Manager"
        row.ContactPhone1 = "03 9000 0000"
        row.ContactEmail = first.ToLower() & "@example.com"
        row.ContactIsActive = isActive
        row.CompanyID = companyID
        row.SalutationID = salutationID
        row.DepartmentID = departmentID
        If picture IsNot Nothing Then
            row.ContactPicture = picture
        End If
        ds.xContacts.AddxContactsRow(row)
        Call New xContactsDataAdapter().Update(ds)
        Return row.ContactID
    End Function

    Private Shared Function Names(table As DataTable, column As String) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(column))).ToArray()
    End Function

    <Fact>
    Public Sub ContactsAreKeptWithSalutationDepartmentAndPicture()
        Dim mr As Long = AddSalutation("Mr")
        Dim ms As Long = AddSalutation("Ms")
        Dim acme As Long = AddCompany("Acme")
        Dim bolt As Long = AddCompany("Bolt")
        Dim sales As Long = AddDepartment("Sales")
        Dim accounts As Long = AddDepartment("Accounts")
        Dim picture As Byte() = {0, 1, 2, 254, 255, 0, 42}
        Dim id As Long = AddContact("C1", "Ann", "Lee", acme, ms, sales, picture:=picture)
        AddContact("C2", "Bob", "Ray", acme, mr, accounts)
        AddContact("C3", "Cat", "Fox", acme, ms, sales)
        AddContact("C4", "Dan", "Orr", bolt, mr, sales)

        Dim adapter As IxContactsDataAdapter = New xContactsDataAdapter()
        Dim ds As New xContactsDataSet()
        adapter.Fill(ds, id)
        Dim contact As xContactsDataSet.xContactsRow = ds.xContacts.FindByContactID(id)
        Assert.Equal("Ann", contact.ContactFirstName)
        Assert.Equal(picture, contact.ContactPicture)
        Assert.Equal(ms, contact.SalutationID)
        Assert.Equal(sales, contact.DepartmentID)
        Assert.Equal(4, adapter.GetRecordCount())

        Assert.Equal(3, adapter.GetRecordCountByCompanyID(acme))
        Assert.Equal(3, adapter.GetRecordCountByDepartmentID(sales))
        Assert.Equal(2, adapter.GetRecordCountBySalutationID(mr))
        Dim byCompany As New xContactsDataSet()
        adapter.FillPageByCompanyID(byCompany, acme, 1, 1)
        Assert.Equal({"Bob"}, Names(byCompany.xContacts, "ContactFirstName"))
        Dim byDepartment As New xContactsDataSet()
        adapter.FillPageByDepartmentID(byDepartment, sales, 1, 2)
        Assert.Equal({"Cat", "Dan"}, Names(byDepartment.xContacts, "ContactFirstName"))
        Dim bySalutation As New xContactsDataSet()
        Assert.Equal(2, adapter.FillBySalutationID(bySalutation, ms))

        contact.ContactPicture = New Byte() {9, 8, 7}
        contact.DepartmentID = accounts
        adapter.Update(ds)
        Dim reread As New xContactsDataSet()
        adapter.Fill(reread, id)
        Assert.Equal(New Byte() {9, 8, 7}, reread.xContacts(0).ContactPicture)
        Assert.Equal(2, adapter.GetRecordCountByDepartmentID(accounts))

        reread.xContacts(0).Delete()
        adapter.Update(reread)
        Assert.False(adapter.FillByContactID(New xContactsDataSet(), id))
        Assert.Equal(3, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub SalutationsAreKeptAndListed()
        Dim id As Long = AddSalutation("Mrs")
        AddSalutation("Mr")
        AddSalutation("Dr")
        AddSalutation("Ms")

        Dim adapter As IxSalutationDataAdapter = New xSalutationDataAdapter()
        Dim ds As New xSalutationDataSet()
        adapter.Fill(ds, id)
        ds.xSalutation(0).SalutationName = "Miss"
        adapter.Update(ds)
        Dim page As New xSalutationDataSet()
        adapter.FillPage(page, 0, 2)
        Assert.Equal({"Miss", "Mr"}, Names(page.xSalutation, "SalutationName"))
        Assert.Equal(4, adapter.GetRecordCount())

        Dim salute As IvwSaluteDataAdapter = New vwSaluteDataAdapter()
        Assert.Equal(4, salute.GetRecordCount(""))
        Dim found As New vwSaluteDataSet()
        salute.Fill(found, "m")
        Assert.Equal({"Miss", "Mr", "Ms"}, Names(found.xSalutation, "SalutationName"))
        Dim window As New vwSaluteDataSet()
        salute.FillPage(window, "M", 1, 1)
        Assert.Equal({"Mr"}, Names(window.xSalutation, "SalutationName"))

        ds.xSalutation(0).Delete()
        adapter.Update(ds)
        Assert.Equal(3, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ContactsAreFoundByCodeNameAndCompany()
        Dim mr As Long = AddSalutation("Mr")
        Dim ms As Long = AddSalutation("Ms")
        Dim acme As Long = AddCompany("Acme")
        Dim bolt As Long = AddCompany("Bolt")
        Dim sales As Long = AddDepartment("Sales")
        AddContact("AC1", "Ann", "Lee", acme, ms, sales)
        AddContact("AC2", "Andy", "Lane", acme, mr, sales, isActive:=False)
        AddContact("AC3", "Bob", "Ray", acme, mr, sales)
        AddContact("BO1", "Anna", "Long", bolt, ms, sales)

        Dim vw As IvwContactsDataAdapter = New vwContactsDataAdapter()
        Assert.Equal(4, vw.GetRecordCount("", "", ""))
        Dim found As New vwContactsDataSet()
        vw.Fill(found, "AC", "an", "L")
        Assert.Equal({"Andy", "Ann"}, Names(found.xContacts, "ContactFirstName"))
        Assert.Equal("Mr", found.xContacts(0).SalutationName)
        Assert.Equal(acme, found.xContacts(0).CompanyID)
        Assert.Equal(1, vw.GetRecordCount("", "", "Ra"))

        Dim ofCompany As IvwcContactsDataAdapter = New vwcContactsDataAdapter()
        Assert.Equal(1, ofCompany.GetRecordCount(bolt))
        Dim page As New vwcContactsDataSet()
        ofCompany.FillPage(page, acme, 1, 5)
        Assert.Equal({"Ann", "Bob"}, Names(page.xContacts, "ContactFirstName"))

        Dim info As IvwCompanyInfoContactsDataAdapter = New vwCompanyInfoContactsDataAdapter()
        Dim active As New vwCompanyInfoContactsDataSet()
        info.Fill(active, CInt(acme), True)
        Assert.Equal({"Ann", "Bob"}, Names(active.xContacts, "ContactFirstName"))
        Assert.Equal("Ms", active.xContacts(0).SalutationName)
        Dim inactive As New vwCompanyInfoContactsDataSet()
        info.Fill(inactive, CInt(acme), False)
        Assert.Equal({"Andy"}, Names(inactive.xContacts, "ContactFirstName"))
        Assert.Equal(0, info.GetRecordCount(CInt(bolt), False))
    End Sub

    <Fact>
    Public Sub AContactOfAMissingCompanyIsRefused()
        Dim ms As Long = AddSalutation("Ms")
        Dim sales As Long = AddDepartment("Sales")
        Assert.Throws(Of Deklarit.ForeignKeyNotFoundException)(Function() AddContact("C1", "Ann", "Lee", 99, ms, sales))
        Assert.Equal(0, New xContactsDataAdapter().GetRecordCount())
    End Sub
End Class
