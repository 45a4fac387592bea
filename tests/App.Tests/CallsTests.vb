Imports PhoneMonitoringBO

Public Class CallsTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Inserts an active user with raw SQL and returns what Execute gives back, which the tests use
    ''' as the user's key.
    ''' </summary>
    Friend Shared Function AddUser(name As String) As Long
        Return Execute("INSERT INTO xUsers (UserName, UserIsActive) VALUES ('" & name & "', 1)")
    End Function

    ''' <summary>
    ''' Saves a status through the business object and returns the key its Update assigned.
    ''' </summary>
    Friend Shared Function AddStatus(name As String) As Long
        Dim status As New CallStatus() With {.CallStatus = name}
        status.Update()
        Return status.CallStatusID
    End Function

    ''' <summary>
    ''' A call, not yet saved, referred to one new user and logged by another, for a new contact of a
    ''' new company (with a trade-as) and with a new priority, status, referral and enquiry type each.
    ''' </summary>
    Friend Shared Function NewCall(companyName As String, callDate As Date) As Calls
        ' Every NewCall adds its own company, contact, users and lookups, so two calls made by it
        ' never share a reference; only CopyCall shares them.
        Dim companyID As Long = Execute("INSERT INTO xCompanies (CompanyName) VALUES ('" & companyName & "')")
        Dim tradeAs As New CompanyTradeAs() With {.CompanyID = companyID, .TradeAsID = 1}
        tradeAs.Update()
        Dim priority As New CallPriority() With {.CallPriority = "High"}
        priority.Update()
        Dim referral As New CallReferral() With {.CallReferralSource = "Web"}
        referral.Update()
        Dim enquiry As New CallEnquiryType() With {.CallEnquiryType = "Sales"}
        enquiry.Update()
        ' In the initializer the referred user is added before the logging one. The statistics
        ' test counts a call with all three follow-up dates at Date.MinValue as unprocessed and as
        ' neither completed, pending nor followed up.
        Return New Calls() With {
            .CallDate = callDate, .CallEnquiry = "Price list", .CallNotes = "Asked for a call back", .CustomerID = 7,
            .CallCompletedDate = Date.MinValue, .CallPendingDate = Date.MinValue, .CallFollowupDate = Date.MinValue,
            .CallContactPhone = "555 0100", .CallContactFax = "", .CallContactMobile = "", .CallContactEmail = "jo@example.com",
            .CallReferralID = referral.CallReferralID, .CallPriorityID = priority.CallPriorityID, .CallStatusID = AddStatus("Open"),
            .UserID = AddUser("Referred " & companyName), .xUserLoggedByUserID = AddUser("Logger " & companyName),
            .ContactID = Execute("INSERT INTO xContacts (ContactFirstName, CompanyID) VALUES ('Jo', " & companyID & ")"),
            .CompanyTradeAsID = tradeAs.CompanyTradeAsID, .CallEnquiryTypeID = enquiry.CallEnquiryTypeID}
    End Function

    ''' <summary>
    ''' Another call, not yet saved, with the same values and references as the given one.
    ''' </summary>
    Friend Shared Function CopyCall(source As Calls) As Calls
        Dim copy As New Calls()
        ' ItemArray gives the row's values, including the referenced keys. Clearing the first
        ' value before assigning them lets the copy save as a separate call, which the tests
        ' confirm gets a larger key.
        Dim values As Object() = source.CallRow.ItemArray
        values(0) = Nothing
        copy.CallRow.ItemArray = values
        Return copy
    End Function

    ''' <summary>
    ''' Runs the given fill on a fresh collection and returns the call keys in the order it holds
    ''' them.
    ''' </summary>
    Private Shared Function CallIDs(fill As Action(Of CallsCollection)) As Long()
        Dim calls As New CallsCollection()
        fill(calls)
        Return calls.Cast(Of Calls)().Select(Function(c) c.callID).ToArray()
    End Function

    <Fact>
    Public Sub CallsAreLoggedFilledPagedCountedChangedAndDeleted()
        Dim first As Calls = NewCall("Acme", #3/1/2024 9:30:00 AM#)
        first.Update()
        Dim second As Calls = CopyCall(first)
        second.CallEnquiry = "Second call"
        second.Update()
        ' Update assigns each new call its key, and the copy, saved later, gets the larger one.
        Assert.True(first.callID > 0 AndAlso second.callID > first.callID)

        Dim one As New Calls()
        one.Fill(first.callID)
        ' Fill also brings the logging user's name, joined from the user row NewCall created.
        Assert.Equal((#3/1/2024 9:30:00 AM#, "Price list", "Logger Acme", first.ContactID), (one.CallDate, one.CallEnquiry, one.xUserLoggedByUserName, one.ContactID))
        Dim calls As New CallsCollection()
        ' The collection has not been filled, so this counts the stored calls.
        Assert.Equal(2, calls.GetRecordCount())
        Assert.Equal({first.callID, second.callID}, CallIDs(Sub(c) c.Fill()))

        ' Every foreign key counts and fills both calls, and its second page holds the second one.
        Dim keys As (Count As Func(Of Integer), Fill As Action(Of CallsCollection), Page As Action(Of CallsCollection))() = {
            (Function() calls.GetRecordCountByCallStatusID(first.CallStatusID), Sub(c) c.FillByCallStatusID(first.CallStatusID), Sub(c) c.FillPageByCallStatusID(first.CallStatusID, 1, 1)),
            (Function() calls.GetRecordCountByCallPriorityID(first.CallPriorityID), Sub(c) c.FillByCallPriorityID(first.CallPriorityID), Sub(c) c.FillPageByCallPriorityID(first.CallPriorityID, 1, 1)),
            (Function() calls.GetRecordCountByCallReferralID(first.CallReferralID), Sub(c) c.FillByCallReferralID(first.CallReferralID), Sub(c) c.FillPageByCallReferralID(first.CallReferralID, 1, 1)),
            (Function() calls.GetRecordCountByCallEnquiryTypeID(first.CallEnquiryTypeID), Sub(c) c.FillByCallEnquiryTypeID(first.CallEnquiryTypeID), Sub(c) c.FillPageByCallEnquiryTypeID(first.CallEnquiryTypeID, 1, 1)),
            (Function() calls.GetRecordCountByUserID(first.UserID), Sub(c) c.FillByUserID(first.UserID), Sub(c) c.FillPageByUserID(first.UserID, 1, 1)),
            (Function() calls.GetRecordCountByxUserLoggedByUserID(first.xUserLoggedByUserID), Sub(c) c.FillByxUserLoggedByUserID(first.xUserLoggedByUserID), Sub(c) c.FillPageByxUserLoggedByUserID(first.xUserLoggedByUserID, 1, 1)),
            (Function() calls.GetRecordCountByContactID(first.ContactID), Sub(c) c.FillByContactID(first.ContactID), Sub(c) c.FillPageByContactID(first.ContactID, 1, 1)),
            (Function() calls.GetRecordCountByCompanyTradeAsID(first.CompanyTradeAsID), Sub(c) c.FillByCompanyTradeAsID(first.CompanyTradeAsID), Sub(c) c.FillPageByCompanyTradeAsID(first.CompanyTradeAsID, 1, 1))}
        ' Count reads through the unfilled collection captured above, while Fill and Page each run
        ' on a fresh collection through CallIDs.
        For Each key In keys
            Assert.Equal(2, key.Count())
            Assert.Equal({first.callID, second.callID}, CallIDs(key.Fill))
            Assert.Equal({second.callID}, CallIDs(key.Page))
        Next

        one.CallEnquiry = "Price list and brochure"
        one.CallCompletedDate = #3/2/2024 4:00:00 PM#
        ' This object was read from the store rather than saved here, and its changes still go
        ' back to the same row.
        one.Update()
        Dim reread As New Calls()
        reread.Fill(first.callID)
        Assert.Equal(("Price list and brochure", #3/2/2024 4:00:00 PM#), (reread.CallEnquiry, reread.CallCompletedDate))

        reread.Delete()
        Assert.Equal(1, calls.GetRecordCount())
        ' Once the row is deleted, filling by its old key throws.
        Assert.Throws(Of CallsDataAdapter.CallNotFoundException)(Sub() reread.Fill(first.callID))

        ' A call that names no status is refused; with one, its unset text and dates save again.
        Dim bare As New Calls() With {
            .CallReferralID = second.CallReferralID, .CallPriorityID = second.CallPriorityID, .UserID = second.UserID,
            .xUserLoggedByUserID = second.xUserLoggedByUserID, .ContactID = second.ContactID,
            .CompanyTradeAsID = second.CompanyTradeAsID, .CallEnquiryTypeID = second.CallEnquiryTypeID}
        ' Every reference but the status is given, and the status alone makes the save fail.
        Assert.Throws(Of CallsDataAdapter.CallStatusForeignKeyNotFoundException)(Sub() bare.Update())
        bare.CallStatusID = second.CallStatusID
        bare.Update()
        bare.CallNotes = "Rang back"
        bare.Update()
        reread.Fill(bare.callID)
        ' The enquiry text was never set and reads back as an empty string. The second Update,
        ' after the first inserted the call, changed that same row.
        Assert.Equal(("Rang back", ""), (reread.CallNotes, reread.CallEnquiry))
    End Sub

    <Fact>
    Public Sub CallsWithAMissingReferenceAreRefused()
        Dim unknownStatus As Calls = NewCall("Acme", #3/1/2024#)
        ' No status holds this key here, so the save is refused with the status-specific
        ' exception.
        unknownStatus.CallStatusID = 999
        Assert.Throws(Of CallsDataAdapter.CallStatusForeignKeyNotFoundException)(Sub() unknownStatus.Update())
        Dim unknownLogger As Calls = NewCall("Beta", #3/1/2024#)
        unknownLogger.xUserLoggedByUserID = 999
        ' A missing logging user is reported as a missing user. Neither call was stored, though
        ' NewCall had saved their lookups.
        Assert.Throws(Of CallsDataAdapter.xUsersForeignKeyNotFoundException)(Sub() unknownLogger.Update())
        Assert.Equal(0, New CallsCollection().GetRecordCount())
    End Sub

    <Fact>
    Public Sub CallChangedSinceItWasReadIsNotOverwrittenOrDeleted()
        Dim saved As Calls = NewCall("Acme", #3/1/2024#)
        saved.Update()
        Dim stale As New Calls(), other As New Calls()
        stale.Fill(saved.callID)
        other.Fill(saved.callID)
        other.CallNotes = "Called back"
        other.Update()

        stale.CallNotes = "No answer"
        ' Both objects read the row. After the other one saves, the stale one can neither update
        ' nor delete it, and the row remains.
        Assert.Throws(Of CallsDataAdapter.CallDataChangedException)(Sub() stale.Update())
        Assert.Throws(Of CallsDataAdapter.CallDataChangedException)(Sub() stale.Delete())
        Assert.Equal(1, New CallsCollection().GetRecordCount())
    End Sub

    <Fact>
    Public Sub CallPagesCoverEveryCountedCall()
        Dim acme As Calls = NewCall("Acme", #3/1/2024#), beta As Calls = NewCall("Beta", #3/2/2024#)
        acme.Update()
        beta.Update()
        ' A call without a logging user is counted, and loaded as well.
        Dim unlogged As Long = Execute("INSERT INTO [Call] (CallDate, CallEnquiry) VALUES ('2024-03-03 00:00:00', 'Walk-in')")
        Assert.Equal(3, New CallsCollection().GetRecordCount())

        Assert.Equal({acme.callID, beta.callID}, CallIDs(Sub(c) c.FillPage(0, 2)))
        ' FillPage takes a zero-based start row and a row count; start 1 with one row holds just
        ' the second call.
        Assert.Equal({beta.callID}, CallIDs(Sub(c) c.FillPage(1, 1)))
        Dim last As New CallsCollection()
        ' A window reaching past the end holds the rows that are left: starting at row 2 there is
        ' one.
        last.FillPage(2, 5)
        ' The missing logging user reads back as an empty name, and the call is still loaded.
        Assert.Equal(("Walk-in", ""), (Assert.Single(last.Cast(Of Calls)()).CallEnquiry, last(0).xUserLoggedByUserName))
        Dim walkIn As New Calls()
        walkIn.Fill(unlogged)
        Assert.Equal("Walk-in", walkIn.CallEnquiry)
    End Sub

    ''' <summary>
    ''' Fills a fresh message collection and returns the titles in the order it holds them.
    ''' </summary>
    Private Shared Function Titles(fill As Action(Of CallMessageCollection)) As String()
        Dim messages As New CallMessageCollection()
        fill(messages)
        Return messages.Cast(Of CallMessage)().Select(Function(m) m.CallMessageTitle).ToArray()
    End Function

    <Fact>
    Public Sub MessagesBetweenUsersAreSentFilledPagedChangedAndDeleted()
        Dim ann As Long = AddUser("Ann"), bob As Long = AddUser("Bob")
        Dim open As Long = AddStatus("Open"), closed As Long = AddStatus("Closed")
        Dim sent As New List(Of Long)
        ' The messages go from the first user to the second, back again, then first to second
        ' under the second status, which yields the counts checked below.
        For Each message In {(ann, bob, open, "Call Acme"), (bob, ann, open, "Done"), (ann, bob, closed, "Old")}
            Dim saved As New CallMessage() With {.CallMessageDate = #3/1/2024 10:00:00 AM#, .xUsersFromUserID = message.Item1,
                .xUsersToUserID = message.Item2, .CallStatusID = message.Item3, .CallMessageTitle = message.Item4, .CallMessage = "About the order"}
            saved.Update()
            sent.Add(saved.CallMessageID)
        Next
        Assert.True(sent(0) > 0)

        Dim one As New CallMessage()
        one.Fill(sent(0))
        Assert.Equal(("Call Acme", bob), (one.CallMessageTitle, one.xUsersToUserID))
        Dim messages As New CallMessageCollection()
        ' There are three messages in all: two with the first status, two from the first user and
        ' one to that user.
        Assert.Equal((3, 2, 2, 1), (messages.GetRecordCount(), messages.GetRecordCountByCallStatusID(open),
                                    messages.GetRecordCountByxUsersFromUserID(ann), messages.GetRecordCountByxUsersToUserID(ann)))
        Assert.Equal({"Call Acme", "Done", "Old"}, Titles(Sub(m) m.Fill()))
        Assert.Equal({"Done"}, Titles(Sub(m) m.FillPage(1, 1)))
        Assert.Equal({"Call Acme", "Done"}, Titles(Sub(m) m.FillByCallStatusID(open)))
        ' FillPage and each FillPageBy take a zero-based start row and a row count, applied after
        ' the key filter. Start 1 with one row of the first-status messages gives the second
        ' message.
        Assert.Equal({"Done"}, Titles(Sub(m) m.FillPageByCallStatusID(open, 1, 1)))
        Assert.Equal({"Call Acme", "Old"}, Titles(Sub(m) m.FillByxUsersFromUserID(ann)))
        Assert.Equal({"Old"}, Titles(Sub(m) m.FillPageByxUsersFromUserID(ann, 1, 1)))
        Assert.Equal({"Done"}, Titles(Sub(m) m.FillByxUsersToUserID(ann)))
        ' Of the messages to the second user, start 0 with one row gives the first one sent.
        Assert.Equal({"Call Acme"}, Titles(Sub(m) m.FillPageByxUsersToUserID(bob, 0, 1)))

        one.CallStatusID = closed
        one.Update()
        ' The message moved to the second status, which already held the third message, so that
        ' status now counts two.
        Assert.Equal(2, messages.GetRecordCountByCallStatusID(closed))
        one.xUsersToUserID = 999
        ' An unknown recipient is refused on update as a missing user.
        Assert.Throws(Of CallMessageDataAdapter.xUsersForeignKeyNotFoundException)(Sub() one.Update())
        one.xUsersToUserID = bob
        ' The recipient is set back to an existing user before the delete.
        one.Delete()
        Assert.Equal(2, messages.GetRecordCount())
        Assert.Throws(Of CallMessageDataAdapter.CallMessageNotFoundException)(Sub() one.Fill(sent(0)))

        Dim stray As New CallMessage() With {.CallStatusID = open, .xUsersFromUserID = ann, .xUsersToUserID = 999}
        ' An unknown recipient is refused on insert too.
        Assert.Throws(Of CallMessageDataAdapter.xUsersForeignKeyNotFoundException)(Sub() stray.Update())
    End Sub

    ''' <summary>
    ''' Fills a fresh user-info collection and returns the email values in the order it holds them.
    ''' </summary>
    Private Shared Function Emails(fill As Action(Of UserInfoCollection)) As String()
        Dim infos As New UserInfoCollection()
        fill(infos)
        Return infos.Cast(Of UserInfo)().Select(Function(i) i.UserInfoEmail).ToArray()
    End Function

    <Fact>
    Public Sub UserInfoIsKeptForAUser()
        Dim ann As Long = AddUser("Ann"), bob As Long = AddUser("Bob")
        Dim info As New UserInfo() With {.UserID = ann, .UserInfoFirstName = "Ann", .UserInfoLastName = "Lee",
            .UserInfoEmail = "ann@example.com", .UserInfoIsSendNotification = True, .UserInfoEnableDesktopAlert = False}
        info.Update()
        Assert.True(info.UserInfoID > 0)
        ' The second user's info gives only the user and an email.
        Dim other As New UserInfo() With {.UserID = bob, .UserInfoEmail = "bob@example.com"}
        other.Update()

        Dim infos As New UserInfoCollection()
        ' Two rows are stored, one of them for the first user.
        Assert.Equal((2, 1), (infos.GetRecordCount(), infos.GetRecordCountByUserID(ann)))
        infos.FillByUserID(ann)
        Assert.Equal(("ann@example.com", True), (Assert.Single(infos.Cast(Of UserInfo)()).UserInfoEmail, infos.Item(0).UserInfoIsSendNotification))
        Assert.Equal({"bob@example.com"}, Emails(Sub(i) i.FillPageByUserID(bob, 0, 1)))
        ' Starting at row 1 with one row gives the second info in key order.
        Assert.Equal({"bob@example.com"}, Emails(Sub(i) i.FillPage(1, 1)))
        Assert.Equal({"ann@example.com", "bob@example.com"}, Emails(Sub(i) i.Fill()))

        info.UserInfoEnableDesktopAlert = True
        info.Update()
        Dim reread As New UserInfo()
        reread.Fill(info.UserInfoID)
        ' The reread shows the alert flag change was stored.
        Assert.True(reread.UserInfoEnableDesktopAlert)

        reread.Delete()
        ' After the delete, one row is left: the second user's.
        Assert.Equal(1, infos.GetRecordCount())
    End Sub
End Class
