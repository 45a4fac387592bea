Imports PhoneMonitoringBO

''' <summary>
''' Adds a user with a privilege and a company with a contact, logs a call for them, then searches
''' the calls of the last day by company name and prints what it finds.
''' </summary>
Module Program
    Sub Main()
        Dim privilege As New xPrivileges()
        privilege.PrivilegeLevel = 1
        privilege.PrivilegeDescription = "Operator"
        privilege.Update()

        Dim user As New xUsers()
        user.UserName = "ann"
        user.UserPassword = "changeme"
        user.UserIsActive = True
        user.PrivilegeID = privilege.PrivilegeID
        user.Update()

        Dim company As New xCompanies()
        company.CompanyName = "Acme Pty Ltd"
        company.CompanyDate = Date.Today
        company.CompanyIsActive = True
        company.Update()

        Dim contact As New xContacts()
        contact.ContactFirstName = "Bob"
        contact.ContactLastName = "Smith"
        contact.ContactIsActive = True
        contact.CompanyID = company.CompanyID
        contact.Update()

        Dim phoneCall As New Calls()
        phoneCall.CallDate = Date.Now
        phoneCall.CallEnquiry = "Invoice 1042 was charged twice"
        phoneCall.ContactID = contact.ContactID
        phoneCall.CallContactPhone = "03 9555 0100"
        phoneCall.UserID = user.UserID
        phoneCall.xUserLoggedByUserID = user.UserID
        phoneCall.Update()

        Dim found As New sCallsCollection()
        found.Fill(Date.Now.AddDays(-1), Date.Now.AddDays(1), "Acme")
        Console.WriteLine("Calls for Acme in the last day: " & found.Count)
        For Each item As sCalls In found
            Console.WriteLine(item.callID & "  " & item.CallDate.ToString("yyyy-MM-dd HH:mm") & "  " & item.CompanyName)
        Next
    End Sub
End Module
