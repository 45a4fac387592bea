Imports PhoneMonitoringBO

''' <summary>
''' Adds a user with a privilege, a company with a contact and a trade-as, and the call lookups;
''' logs a call for them, changes its status, and prints the call as it reads back; then searches
''' the calls of the last day by company name and prints what it finds.
''' </summary>
Module Program
    ''' <summary>
    ''' Each lookup is stored with Update before any other object copies its ID, so every ID handed
    ''' on below is the one its owner holds after Update.
    ''' </summary>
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

        ' TradeAsID is set to 1 as it stands; only CompanyID ties this trade-as to the company
        ' just added.
        Dim tradeAs As New CompanyTradeAs() With {.CompanyID = company.CompanyID, .TradeAsID = 1}
        tradeAs.Update()
        ' Two statuses are stored so the call can be moved from the first to the second further
        ' down.
        Dim open As New CallStatus() With {.CallStatus = "Open"}
        open.Update()
        Dim closed As New CallStatus() With {.CallStatus = "Closed"}
        closed.Update()
        Dim priority As New CallPriority() With {.CallPriority = "High"}
        priority.Update()
        Dim referral As New CallReferral() With {.CallReferralSource = "Phone book"}
        referral.Update()
        Dim enquiryType As New CallEnquiryType() With {.CallEnquiryType = "Billing"}
        enquiryType.Update()

        Dim phoneCall As New Calls()
        phoneCall.CallDate = Date.Now
        phoneCall.CallEnquiry = "Invoice 1042 was charged twice"
        phoneCall.ContactID = contact.ContactID
        phoneCall.CallContactPhone = "03 9555 0100"
        phoneCall.UserID = user.UserID
        ' The same user is both the one assigned and the one who logged the call; the logged-by
        ' name is never set here and is only read after Fill.
        phoneCall.xUserLoggedByUserID = user.UserID
        phoneCall.CompanyTradeAsID = tradeAs.CompanyTradeAsID
        phoneCall.CallStatusID = open.CallStatusID
        phoneCall.CallPriorityID = priority.CallPriorityID
        phoneCall.CallReferralID = referral.CallReferralID
        phoneCall.CallEnquiryTypeID = enquiryType.CallEnquiryTypeID
        phoneCall.Update()
        ' The second Update goes through the same object, first with the open status and then with
        ' the closed one.
        phoneCall.CallStatusID = closed.CallStatusID
        phoneCall.Update()

        Dim saved As New Calls()
        ' A fresh Calls is filled by callID, so the printed line comes from what Fill reads rather
        ' than from phoneCall's own fields; CallStatus is filled the same way to turn the status
        ' ID into its text.
        saved.Fill(phoneCall.callID)
        Dim status As New CallStatus()
        status.Fill(saved.CallStatusID)
        Console.WriteLine("Call " & saved.callID & " logged by " & saved.xUserLoggedByUserName & ": " & saved.CallEnquiry & " (" & status.CallStatus & ")")

        Dim found As New sCallsCollection()
        ' The window runs from this moment yesterday to this moment tomorrow, 48 hours in all: run
        ' at 10:00, it spans 10:00 the day before to 10:00 the day after.
        found.Fill(Date.Now.AddDays(-1), Date.Now.AddDays(1), "Acme")
        Console.WriteLine("Calls for Acme in the last day: " & found.Count)
        For Each item As sCalls In found
            ' The date prints year-month-day on a 24-hour clock, with no seconds.
            Console.WriteLine(item.callID & "  " & item.CallDate.ToString("yyyy-MM-dd HH:mm") & "  " & item.CompanyName)
        Next
    End Sub
End Module
