Public Class CallsTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Runs one statement on the database (built from Schema.sql if new) and returns the key it
    ''' inserted; for the xUsers, xCompanies and xContacts rows, which have no adapter yet.
    ''' </summary>
    Friend Shared Function Sql(text As String) As Long
        Using connection As IDbConnection = Deklarit.Data.DataStore.OpenConnection(Configuration.ConnectionString)
            Using command As IDbCommand = connection.CreateCommand()
                command.CommandText = text & "; SELECT last_insert_rowid()"
                Return CLng(command.ExecuteScalar())
            End Using
        End Using
    End Function

    Friend Shared Function AddUser(name As String) As Long
        Return Sql("INSERT INTO xUsers (UserName, UserIsActive) VALUES ('" & name & "', 1)")
    End Function

    Friend Shared Function AddStatus(name As String) As Long
        Dim ds As New CallStatusDataSet()
        Dim row As CallStatusDataSet.CallStatusRow = ds.CallStatus.NewCallStatusRow()
        row.CallStatus = name
        ds.CallStatus.AddCallStatusRow(row)
        Call New CallStatusDataAdapter().Update(ds)
        Return row.CallStatusID
    End Function

    ''' <summary>
    ''' A call referred to one new user and logged by another, for a new contact of a new company
    ''' (with a trade-as) and with a new priority, status, referral and enquiry type each.
    ''' </summary>
    Friend Shared Function NewCall(ds As CallsDataSet, companyName As String, callDate As Date) As CallsDataSet.CallRow
        Dim companyID As Long = Sql("INSERT INTO xCompanies (CompanyName) VALUES ('" & companyName & "')")
        Dim tradeAs As New CompanyTradeAsDataSet()
        Dim tradeAsRow As CompanyTradeAsDataSet.CompanyTradeAsRow = tradeAs.CompanyTradeAs.NewCompanyTradeAsRow()
        tradeAsRow.CompanyID = companyID
        tradeAsRow.TradeAsID = 1
        tradeAs.CompanyTradeAs.AddCompanyTradeAsRow(tradeAsRow)
        Call New CompanyTradeAsDataAdapter().Update(tradeAs)
        Dim priority As New CallPriorityDataSet()
        Dim priorityRow As CallPriorityDataSet.CallPriorityRow = priority.CallPriority.NewCallPriorityRow()
        priorityRow.CallPriority = "High"
        priority.CallPriority.AddCallPriorityRow(priorityRow)
        Call New CallPriorityDataAdapter().Update(priority)
        Dim referral As New CallReferralDataSet()
        Dim referralRow As CallReferralDataSet.CallReferralRow = referral.CallReferral.NewCallReferralRow()
        referralRow.CallReferralSource = "Web"
        referral.CallReferral.AddCallReferralRow(referralRow)
        Call New CallReferralDataAdapter().Update(referral)
        Dim enquiry As New CallEnquiryTypeDataSet()
        Dim enquiryRow As CallEnquiryTypeDataSet.CallEnquiryTypeRow = enquiry.CallEnquiryType.NewCallEnquiryTypeRow()
        enquiryRow.CallEnquiryType = "Sales"
        enquiry.CallEnquiryType.AddCallEnquiryTypeRow(enquiryRow)
        Call New CallEnquiryTypeDataAdapter().Update(enquiry)

        Dim row As CallsDataSet.CallRow = ds.Call.NewCallRow()
        row.CallDate = callDate
        row.CallEnquiry = "Price list"
        row.CallNotes = "Asked for a call back"
        row.CustomerID = 7
        row.CallCompletedDate = Date.MinValue
        row.CallPendingDate = Date.MinValue
        row.CallFollowupDate = Date.MinValue
        row.CallContactPhone = "555 0100"
        row.CallContactFax = ""
        row.CallContactMobile = ""
        row.CallContactEmail = "jo@example.com"
        row.CallReferralID = referralRow.CallReferralID
        row.CallPriorityID = priorityRow.CallPriorityID
        row.CallStatusID = AddStatus("Open")
        row.UserID = AddUser("Referred " & companyName)
        row.xUserLoggedByUserID = AddUser("Logger " & companyName)
        row.ContactID = Sql("INSERT INTO xContacts (ContactFirstName, CompanyID) VALUES ('Jo', " & companyID & ")")
        row.CompanyTradeAsID = tradeAsRow.CompanyTradeAsID
        row.CallEnquiryTypeID = enquiryRow.CallEnquiryTypeID
        ds.Call.AddCallRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Another call with the same values and references as the given one.
    ''' </summary>
    Friend Shared Function CopyCall(ds As CallsDataSet, source As CallsDataSet.CallRow) As CallsDataSet.CallRow
        Dim row As CallsDataSet.CallRow = ds.Call.NewCallRow()
        Dim values As Object() = source.ItemArray
        values(0) = Nothing
        row.ItemArray = values
        ds.Call.AddCallRow(row)
        Return row
    End Function

    <Fact>
    Public Sub CallsAreLoggedFilledPagedCountedChangedAndDeleted()
        Dim adapter As ICallsDataAdapter = New CallsDataAdapter()
        Dim ds As New CallsDataSet()
        Dim first As CallsDataSet.CallRow = NewCall(ds, "Acme", #3/1/2024 9:30:00 AM#)
        adapter.Update(ds)
        Dim second As CallsDataSet.CallRow = CopyCall(ds, first)
        second.CallEnquiry = "Second call"
        adapter.Update(ds)
        Assert.True(first.callID > 0 AndAlso second.callID > first.callID)

        Dim one As New CallsDataSet()
        adapter.Fill(one, first.callID)
        Assert.Equal(#3/1/2024 9:30:00 AM#, one.Call(0).CallDate)
        Assert.Equal("Price list", one.Call(0).CallEnquiry)
        Assert.Equal("Logger Acme", one.Call(0).xUserLoggedByUserName)
        Assert.Equal(first.ContactID, one.Call(0).ContactID)
        Assert.Equal(2, adapter.GetRecordCount())

        ' Every foreign key counts both calls and pages to the second one.
        Dim keys As New Dictionary(Of Func(Of Integer), Action(Of CallsDataSet)) From {
            {Function() adapter.GetRecordCountByCallStatusID(first.CallStatusID), Sub(page) adapter.FillPageByCallStatusID(page, first.CallStatusID, 1, 1)},
            {Function() adapter.GetRecordCountByCallPriorityID(first.CallPriorityID), Sub(page) adapter.FillPageByCallPriorityID(page, first.CallPriorityID, 1, 1)},
            {Function() adapter.GetRecordCountByCallReferralID(first.CallReferralID), Sub(page) adapter.FillPageByCallReferralID(page, first.CallReferralID, 1, 1)},
            {Function() adapter.GetRecordCountByCallEnquiryTypeID(first.CallEnquiryTypeID), Sub(page) adapter.FillPageByCallEnquiryTypeID(page, first.CallEnquiryTypeID, 1, 1)},
            {Function() adapter.GetRecordCountByUserID(first.UserID), Sub(page) adapter.FillPageByUserID(page, first.UserID, 1, 1)},
            {Function() adapter.GetRecordCountByxUserLoggedByUserID(first.xUserLoggedByUserID), Sub(page) adapter.FillPageByxUserLoggedByUserID(page, first.xUserLoggedByUserID, 1, 1)},
            {Function() adapter.GetRecordCountByContactID(first.ContactID), Sub(page) adapter.FillPageByContactID(page, first.ContactID, 1, 1)},
            {Function() adapter.GetRecordCountByCompanyTradeAsID(first.CompanyTradeAsID), Sub(page) adapter.FillPageByCompanyTradeAsID(page, first.CompanyTradeAsID, 1, 1)}}
        For Each key In keys
            Assert.Equal(2, key.Key.Invoke())
            Dim page As New CallsDataSet()
            key.Value.Invoke(page)
            Assert.Equal(second.callID, Assert.Single(page.Call.Rows.Cast(Of CallsDataSet.CallRow)()).callID)
        Next
        Dim byStatus As New CallsDataSet()
        adapter.FillByCallStatusID(byStatus, first.CallStatusID)
        Assert.Equal(2, byStatus.Call.Count)

        one.Call(0).CallEnquiry = "Price list and brochure"
        one.Call(0).CallCompletedDate = #3/2/2024 4:00:00 PM#
        adapter.Update(one)
        Dim reread As New CallsDataSet()
        adapter.Fill(reread, first.callID)
        Assert.Equal("Price list and brochure", reread.Call(0).CallEnquiry)
        Assert.Equal(#3/2/2024 4:00:00 PM#, reread.Call(0).CallCompletedDate)

        reread.Call(0).Delete()
        adapter.Update(reread)
        Assert.Equal(1, adapter.GetRecordCount())
        Assert.False(adapter.FillBycallID(New CallsDataSet(), first.callID))
        Assert.Throws(Of CallsDataAdapter.CallNotFoundException)(Function() adapter.Fill(New CallsDataSet(), first.callID))
    End Sub

    <Fact>
    Public Sub CallsWithAMissingReferenceAreRefused()
        Dim adapter As New CallsDataAdapter()
        Dim ds As New CallsDataSet()
        Dim row As CallsDataSet.CallRow = NewCall(ds, "Acme", #3/1/2024#)
        row.CallStatusID = 999
        Assert.Throws(Of CallsDataAdapter.CallStatusForeignKeyNotFoundException)(Function() adapter.Update(ds))
        ds = New CallsDataSet()
        row = NewCall(ds, "Beta", #3/1/2024#)
        row.xUserLoggedByUserID = 999
        Assert.Throws(Of CallsDataAdapter.xUsersForeignKeyNotFoundException)(Function() adapter.Update(ds))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CallChangedSinceItWasReadIsNotOverwrittenOrDeleted()
        Dim adapter As New CallsDataAdapter()
        Dim ds As New CallsDataSet()
        NewCall(ds, "Acme", #3/1/2024#)
        adapter.Update(ds)
        Dim id As Long = ds.Call(0).callID
        Dim stale As New CallsDataSet()
        adapter.Fill(stale, id)
        Dim other As New CallsDataSet()
        adapter.Fill(other, id)
        other.Call(0).CallNotes = "Called back"
        adapter.Update(other)

        stale.Call(0).CallNotes = "No answer"
        Assert.Throws(Of CallsDataAdapter.CallDataChangedException)(Function() adapter.Update(stale))
        stale.Call(0).Delete()
        Assert.Throws(Of CallsDataAdapter.CallDataChangedException)(Function() adapter.Update(stale))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CallPagesCoverEveryCountedCall()
        Dim adapter As New CallsDataAdapter()
        Dim ds As New CallsDataSet()
        NewCall(ds, "Acme", #3/1/2024#)
        NewCall(ds, "Beta", #3/2/2024#)
        adapter.Update(ds)
        ' A call without a logging user is counted, and loaded as well.
        Dim unlogged As Long = Sql("INSERT INTO [Call] (CallDate, CallEnquiry) VALUES ('2024-03-03 00:00:00', 'Walk-in')")
        Assert.Equal(3, adapter.GetRecordCount())

        Dim page As New CallsDataSet()
        adapter.FillPage(page, 0, 2)
        Assert.Equal({ds.Call(0).callID, ds.Call(1).callID}, page.Call.Rows.Cast(Of CallsDataSet.CallRow)().Select(Function(r) r.callID))
        page = New CallsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal(ds.Call(1).callID, Assert.Single(page.Call.Rows.Cast(Of CallsDataSet.CallRow)()).callID)
        page = New CallsDataSet()
        adapter.FillPage(page, 2, 5)
        Assert.Equal("Walk-in", Assert.Single(page.Call.Rows.Cast(Of CallsDataSet.CallRow)()).CallEnquiry)
        Assert.Equal("", page.Call(0).xUserLoggedByUserName)
        Assert.True(adapter.FillBycallID(New CallsDataSet(), unlogged))
    End Sub

    <Fact>
    Public Sub MessagesBetweenUsersAreSentFilledPagedChangedAndDeleted()
        Dim ann As Long = AddUser("Ann"), bob As Long = AddUser("Bob")
        Dim open As Long = AddStatus("Open"), closed As Long = AddStatus("Closed")
        Dim adapter As ICallMessageDataAdapter = New CallMessageDataAdapter()
        Dim ds As New CallMessageDataSet()
        For Each message In {(ann, bob, open, "Call Acme"), (bob, ann, open, "Done"), (ann, bob, closed, "Old")}
            Dim row As CallMessageDataSet.CallMessageRow = ds.CallMessage.NewCallMessageRow()
            row.CallMessageDate = #3/1/2024 10:00:00 AM#
            row.xUsersFromUserID = message.Item1
            row.xUsersToUserID = message.Item2
            row.CallStatusID = message.Item3
            row.CallMessageTitle = message.Item4
            row.CallMessage = "About the order"
            ds.CallMessage.AddCallMessageRow(row)
        Next
        adapter.Update(ds)
        Dim id As Long = ds.CallMessage(0).CallMessageID
        Assert.True(id > 0)

        Dim one As New CallMessageDataSet()
        adapter.Fill(one, id)
        Assert.Equal("Call Acme", one.CallMessage(0).CallMessageTitle)
        Assert.Equal(bob, one.CallMessage(0).xUsersToUserID)
        Assert.Equal(2, adapter.GetRecordCountByCallStatusID(open))
        Assert.Equal(2, adapter.GetRecordCountByxUsersFromUserID(ann))
        Assert.Equal(1, adapter.GetRecordCountByxUsersToUserID(ann))
        Dim page As New CallMessageDataSet()
        adapter.FillPageByCallStatusID(page, open, 1, 1)
        Assert.Equal("Done", Assert.Single(page.CallMessage.Rows.Cast(Of CallMessageDataSet.CallMessageRow)()).CallMessageTitle)
        page = New CallMessageDataSet()
        adapter.FillPageByxUsersFromUserID(page, ann, 1, 1)
        Assert.Equal("Old", Assert.Single(page.CallMessage.Rows.Cast(Of CallMessageDataSet.CallMessageRow)()).CallMessageTitle)
        page = New CallMessageDataSet()
        adapter.FillPageByxUsersToUserID(page, bob, 0, 1)
        Assert.Equal("Call Acme", Assert.Single(page.CallMessage.Rows.Cast(Of CallMessageDataSet.CallMessageRow)()).CallMessageTitle)

        one.CallMessage(0).CallStatusID = closed
        adapter.Update(one)
        Assert.Equal(2, adapter.GetRecordCountByCallStatusID(closed))
        one.CallMessage(0).xUsersToUserID = 999
        Assert.Throws(Of CallMessageDataAdapter.xUsersForeignKeyNotFoundException)(Function() adapter.Update(one))
        one.RejectChanges()
        one.CallMessage(0).Delete()
        adapter.Update(one)
        Assert.Equal(2, adapter.GetRecordCount())
        Assert.False(adapter.FillByCallMessageID(New CallMessageDataSet(), id))

        Dim stray As CallMessageDataSet.CallMessageRow = one.CallMessage.NewCallMessageRow()
        stray.CallStatusID = open
        stray.xUsersFromUserID = ann
        stray.xUsersToUserID = 999
        one.CallMessage.AddCallMessageRow(stray)
        Assert.Throws(Of CallMessageDataAdapter.xUsersForeignKeyNotFoundException)(Function() adapter.Update(one))
    End Sub

    <Fact>
    Public Sub UserInfoIsKeptForAUser()
        Dim ann As Long = AddUser("Ann"), bob As Long = AddUser("Bob")
        Dim adapter As IUserInfoDataAdapter = New UserInfoDataAdapter()
        Dim ds As New UserInfoDataSet()
        Dim row As UserInfoDataSet.UserInfoRow = ds.UserInfo.NewUserInfoRow()
        row.UserID = ann
        row.UserInfoFirstName = "Ann"
        row.UserInfoLastName = "Lee"
        row.UserInfoEmail = "ann@example.com"
        row.UserInfoIsSendNotification = True
        row.UserInfoEnableDesktopAlert = False
        ds.UserInfo.AddUserInfoRow(row)
        adapter.Update(ds)
        Assert.True(row.UserInfoID > 0)

        Dim mine As New UserInfoDataSet()
        adapter.FillByUserID(mine, ann)
        Assert.Equal("ann@example.com", mine.UserInfo(0).UserInfoEmail)
        Assert.True(mine.UserInfo(0).UserInfoIsSendNotification)
        Assert.Equal(0, adapter.GetRecordCountByUserID(bob))

        mine.UserInfo(0).UserInfoEnableDesktopAlert = True
        adapter.Update(mine)
        Dim reread As New UserInfoDataSet()
        adapter.Fill(reread, row.UserInfoID)
        Assert.True(reread.UserInfo(0).UserInfoEnableDesktopAlert)

        reread.UserInfo(0).Delete()
        adapter.Update(reread)
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub
End Class
