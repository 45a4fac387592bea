Imports PhoneMonitoringBO

Public Class CallSearchProcedureTests
    Inherits DatabaseTest

    <Fact>
    Public Sub SearchCallFindsTheCallsInTheRangeWithTheirNames()
        Dim user As Long = Execute("INSERT INTO xUsers (UserName, UserIsActive) VALUES ('ann', 1)")
        Dim priority As Long = Execute("INSERT INTO CallPriority (CallPriority) VALUES ('High')")
        Dim company As Long = Execute("INSERT INTO xCompanies (CompanyName) VALUES ('Acme')")
        Dim contact As Long = Execute("INSERT INTO xContacts (ContactFirstName, CompanyID) VALUES ('Bob', " & company & ")")
        ' Only the first call has a logging user and a contact at the company. The second has just
        ' the priority, and the third falls outside the searched range.
        Execute("INSERT INTO [Call] (CallDate, CallEnquiry, CallPriorityID, xUserLoggedByUserID, ContactID) VALUES ('2026-03-01 09:00:00', 'Invoice', " &
                priority & ", " & user & ", " & contact & ")")
        Execute("INSERT INTO [Call] (CallDate, CallEnquiry, CallPriorityID) VALUES ('2026-03-02 09:00:00', 'Quote', " & priority & ")")
        Execute("INSERT INTO [Call] (CallDate, CallEnquiry) VALUES ('2026-05-01 09:00:00', 'Later')")

        Dim found As New vwCallCollection()
        ' A zero in a key position leaves that filter off. Here only the priority and the date
        ' range apply, which matches the first two calls.
        found.Fill(#3/1/2026#, #3/31/2026#, True, 0, 0, 0, priority, 0, 0, 0)
        Assert.Equal(2, found.Count)
        ' Calls inserted later come first in these results. The second call is at index 0, and the
        ' first, with its joined names, is at index 1.
        Assert.Equal("Quote", found(0).Enquiry)
        Assert.Equal(("Acme", "High", "ann"), (found(1).Customer, found(1).Priority, found(1).LoggedByUserName))
        Assert.Equal(2, found.GetRecordCount(#3/1/2026#, #3/31/2026#, True, 0, 0, 0, 0, 0, 0, 0))
        ' With both dates at Date.MinValue and the flag False, the out-of-range call counts too,
        ' giving three.
        Assert.Equal(3, found.GetRecordCount(Date.MinValue, Date.MinValue, False, 0, 0, 0, 0, 0, 0, 0))
        Assert.Equal(1, found.GetRecordCount(Date.MinValue, Date.MinValue, False, company, 0, 0, 0, 0, 0, 0))

        Dim page As New vwCallCollection()
        page.FillPage(Date.MinValue, Date.MinValue, False, 0, 0, 0, 0, 0, 0, 0, 1, 1)
        ' Over all three calls, the window from row 1 with one row skips the latest call and holds
        ' the second.
        Assert.Equal("Quote", Assert.Single(page.Cast(Of vwCall)()).Enquiry)
    End Sub
End Class
