Imports PhoneMonitoringBO

Public Class ContactsTests
    Inherits DatabaseTest

    Private Shared Function AddSalutation(name As String) As Long
        Dim salutation As New xSalutation()
        salutation.SalutationName = name
        salutation.Update()
        Return salutation.SalutationID
    End Function

    ''' <summary>
    ''' Sets only the name; the contacts below need just a company key to refer to.
    ''' </summary>
    Private Shared Function AddCompany(name As String) As Long
        Dim company As New xCompanies()
        company.CompanyName = name
        company.Update()
        Return company.CompanyID
    End Function

    ''' <summary>
    ''' Departments have an adapter of their own elsewhere; here they are inserted with plain SQL.
    ''' </summary>
    Private Shared Function AddDepartment(name As String) As Long
        Return Execute("INSERT INTO xDepartment (DepartmentName, DepartmentIsActive) VALUES ('" & name & "', 1)")
    End Function

    Private Shared Function AddContact(code As String, first As String, last As String, companyID As Long, salutationID As Long,
                                       departmentID As Long, Optional isActive As Boolean = True, Optional picture As Byte() = Nothing) As Long
        Dim contact As New xContacts()
        contact.ContactCode = code
        contact.ContactFirstName = first
        contact.ContactLastName = last
        contact.ContactPosition = "Manager"
        contact.ContactPhone1 = "03 9000 0000"
        contact.ContactEmail = first.ToLower() & "@example.com"
        contact.ContactIsActive = isActive
        contact.CompanyID = companyID
        contact.SalutationID = salutationID
        contact.DepartmentID = departmentID
        If picture IsNot Nothing Then
            contact.ContactPicture = picture
        End If
        contact.Update()
        Return contact.ContactID
    End Function

    Private Shared Function Names(Of T)(items As IEnumerable, name As Func(Of T, String)) As String()
        Return items.Cast(Of T).Select(name).ToArray()
    End Function

    <Fact>
    Public Sub ContactsAreKeptWithSalutationDepartmentAndPicture()
        Dim mr As Long = AddSalutation("Mr")
        Dim ms As Long = AddSalutation("Ms")
        Dim acme As Long = AddCompany("Acme")
        Dim bolt As Long = AddCompany("Bolt")
        Dim sales As Long = AddDepartment("Sales")
        Dim accounts As Long = AddDepartment("Accounts")
        ' Assert.Equal compares arrays element by element, so the re-read below must return every
        ' byte unchanged, including the zeros and the 255.
        Dim picture As Byte() = {0, 1, 2, 254, 255, 0, 42}
        Dim id As Long = AddContact("C1", "Ann", "Lee", acme, ms, sales, picture:=picture)
        AddContact("C2", "Bob", "Ray", acme, mr, accounts)
        AddContact("C3", "Cat", "Fox", acme, ms, sales)
        AddContact("C4", "Dan", "Orr", bolt, mr, sales)

        Dim contact As New xContacts()
        contact.Fill(id)
        Assert.Equal("Ann", contact.ContactFirstName)
        Assert.Equal(picture, contact.ContactPicture)
        Assert.Equal(ms, contact.SalutationID)
        Assert.Equal(sales, contact.DepartmentID)

        Dim contacts As New xContactsCollection()
        Assert.Equal(4, contacts.GetRecordCount())
        Assert.Equal(4, New xContactsCollection().Fill())
        ' Key order is Ann, Bob, Cat, Dan; skipping two and taking one gives Cat.
        contacts.FillPage(2, 1)
        Assert.Equal({"Cat"}, Names(contacts, Function(c As xContacts) c.ContactFirstName))
        ' Acme has Ann, Bob and Cat, Sales has Ann, Cat and Dan, and Mr is Bob and Dan, which
        ' gives the counts here.
        Assert.Equal(3, contacts.GetRecordCountByCompanyID(acme))
        Assert.Equal(3, contacts.GetRecordCountByDepartmentID(sales))
        Assert.Equal(2, contacts.GetRecordCountBySalutationID(mr))
        ' The Fill forms return the rows loaded: Bolt has only Dan, Accounts only Bob, and Ms
        ' covers Ann and Cat.
        Assert.Equal(1, New xContactsCollection().FillByCompanyID(bolt))
        Assert.Equal(1, New xContactsCollection().FillByDepartmentID(accounts))
        Assert.Equal(2, New xContactsCollection().FillBySalutationID(ms))
        Dim byCompany As New xContactsCollection()
        ' Acme's contacts in key order are Ann, Bob, Cat, so skipping one and taking one gives
        ' Bob; Sales's Ann, Cat, Dan skipped by one gives Cat and Dan.
        byCompany.FillPageByCompanyID(acme, 1, 1)
        Assert.Equal({"Bob"}, Names(byCompany, Function(c As xContacts) c.ContactFirstName))
        Dim byDepartment As New xContactsCollection()
        byDepartment.FillPageByDepartmentID(sales, 1, 2)
        Assert.Equal({"Cat", "Dan"}, Names(byDepartment, Function(c As xContacts) c.ContactFirstName))
        Dim bySalutation As New xContactsCollection()
        bySalutation.FillPageBySalutationID(mr, 0, 1)
        Assert.Equal({"Bob"}, Names(bySalutation, Function(c As xContacts) c.ContactFirstName))

        ' The update swaps in a shorter picture and moves Ann to Accounts, so the re-read holds
        ' exactly three bytes and Accounts counts Bob and Ann.
        contact.ContactPicture = New Byte() {9, 8, 7}
        contact.DepartmentID = accounts
        contact.Update()
        Dim reread As New xContacts()
        reread.Fill(id)
        Assert.Equal(New Byte() {9, 8, 7}, reread.ContactPicture)
        Assert.Equal(2, contacts.GetRecordCountByDepartmentID(accounts))

        reread.Delete()
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() reread.Fill(id))
        Assert.Equal(3, contacts.GetRecordCount())
    End Sub

    <Fact>
    Public Sub SalutationsAreKeptAndListed()
        Dim id As Long = AddSalutation("Mrs")
        AddSalutation("Mr")
        AddSalutation("Dr")
        AddSalutation("Ms")

        Dim salutation As New xSalutation()
        salutation.Fill(id)
        ' The rename keeps the key, so the first page in key order starts with Miss, where Mrs
        ' was.
        salutation.SalutationName = "Miss"
        salutation.Update()
        Dim salutations As New xSalutationCollection()
        salutations.FillPage(0, 2)
        Assert.Equal({"Miss", "Mr"}, Names(salutations, Function(s As xSalutation) s.SalutationName))
        Assert.Equal(4, salutations.GetRecordCount())
        Assert.Equal(4, New xSalutationCollection().Fill())

        Dim salute As New vwSaluteCollection()
        Assert.Equal(4, salute.GetRecordCount(""))
        salute.Filter = "TM1.[SalutationName] <> 'Mr'"
        ' "m" matches Miss, Mr and Ms regardless of case; with Mr filtered out, Miss and Ms
        ' remain, and Dr never matches.
        salute.Fill("m")
        Assert.Equal({"Miss", "Ms"}, Names(salute, Function(s As vwSalute) s.SalutationName))
        Dim window As New vwSaluteCollection()
        ' Miss, Mr and Ms match "M", so skipping one and taking one gives Mr.
        window.FillPage("M", 1, 1)
        Assert.Equal({"Mr"}, Names(window, Function(s As vwSalute) s.SalutationName))

        salutation.Delete()
        Assert.Equal(3, salutations.GetRecordCount())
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

        Dim found As New vwContactsCollection()
        ' The three texts are code, first name and last name; empty texts match all four contacts,
        ' including the inactive Andy.
        Assert.Equal(4, found.GetRecordCount("", "", ""))
        ' Ann Lee and Andy Lane match all three texts, while Anna fails the code and Bob the first
        ' name; the rows are not in key order, as Andy comes first although he was saved after
        ' Ann.
        found.Fill("AC", "an", "L")
        Assert.Equal({"Andy", "Ann"}, Names(found, Function(c As vwContacts) c.ContactFirstName))
        Assert.Equal("Mr", found(0).SalutationName)
        Assert.Equal(acme, found(0).CompanyID)
        Assert.Equal(1, found.GetRecordCount("", "", "Ra"))
        Dim window As New vwContactsCollection()
        window.Filter = "TM1.[ContactIsActive] = 1"
        ' The active filter drops Andy, leaving Ann and Anna as the "An" first names.
        window.FillPage("", "An", "", 0, 5)
        Assert.Equal({"Ann", "Anna"}, Names(window, Function(c As vwContacts) c.ContactFirstName))

        Dim ofCompany As New vwcContactsCollection()
        ' vwcContacts selects on the company key alone, so Acme's count includes the inactive
        ' Andy.
        Assert.Equal(3, ofCompany.GetRecordCount(acme))
        Assert.Equal(1, New vwcContactsCollection().Fill(bolt))
        ofCompany.Filter = "TM1.[ContactIsActive] = 1"
        ofCompany.FillPage(acme, 0, 5)
        Assert.Equal({"Ann", "Bob"}, Names(ofCompany, Function(c As vwcContacts) c.ContactFirstName))

        Dim active As New vwCompanyInfoContactsCollection()
        ' The Boolean selects contacts by active flag: True counts Acme's Ann and Bob, and with
        ' Ann filtered out Bob alone remains, with salutation Mr.
        Assert.Equal(2, active.GetRecordCount(CInt(acme), True))
        active.Filter = "TM1.[ContactCode] <> 'AC1'"
        active.Fill(CInt(acme), True)
        Assert.Equal("Mr", Assert.Single(active.Cast(Of vwCompanyInfoContacts)).SalutationName)
        Dim inactive As New vwCompanyInfoContactsCollection()
        ' False gives the inactive contacts: Andy for Acme and none for Bolt.
        inactive.FillPage(CInt(acme), False, 0, 5)
        Assert.Equal({"Andy"}, Names(inactive, Function(c As vwCompanyInfoContacts) c.ContactFirstName))
        Assert.Equal(0, inactive.GetRecordCount(CInt(bolt), False))
    End Sub
End Class
