Public Class CallSearchTests
    Inherits DatabaseTest

    <Fact>
    Public Sub CallsAreFoundByDateRangeAndCompany()
        Dim ds As New CallsDataSet()
        Dim acme As CallsDataSet.CallRow = CallsTests.NewCall(ds, "Acme", #3/1/2024 9:00:00 AM#)
        Dim beta As CallsDataSet.CallRow = CallsTests.NewCall(ds, "Beta", #3/31/2024#)
        CallsTests.NewCall(ds, "Acme", #4/1/2024#)
        Call New CallsDataAdapter().Update(ds)

        Dim search As IsCallsDataAdapter = New sCallsDataAdapter()
        Assert.Equal(1, search.GetRecordCount(#3/1/2024#, #3/31/2024#, "acme"))
        Dim found As New sCallsDataSet()
        search.Fill(found, #3/1/2024#, #3/31/2024#, "Acme")
        Dim row As sCallsDataSet.CallRow = Assert.Single(found.Call.Rows.Cast(Of sCallsDataSet.CallRow)())
        Assert.Equal(acme.callID, row.callID)
        Assert.Equal("Acme", row.CompanyName)
        Assert.Equal(#3/1/2024 9:00:00 AM#, row.CallDate)
        Assert.Equal(7L, row.CustomerID)

        ' An empty name leaves the company out of the search; the pages split what it finds.
        Assert.Equal(2, search.GetRecordCount(#3/1/2024#, #3/31/2024#, ""))
        Dim pages As New sCallsDataSet()
        search.FillPage(pages, #3/1/2024#, #3/31/2024#, "", 0, 1)
        search.FillPage(pages, #3/1/2024#, #3/31/2024#, "", 1, 1)
        Assert.Equal({acme.callID, beta.callID}, pages.Call.Rows.Cast(Of sCallsDataSet.CallRow)().Select(Function(r) r.callID).OrderBy(Function(id) id))
    End Sub

    <Fact>
    Public Sub TheUserWhoLoggedACallIsFound()
        Dim ds As New CallsDataSet()
        Dim logged As CallsDataSet.CallRow = CallsTests.NewCall(ds, "Acme", #3/1/2024#)
        Call New CallsDataAdapter().Update(ds)

        Dim search As IvwLoggedByUserDataAdapter = New vwLoggedByUserDataAdapter()
        Assert.Equal(1, search.GetRecordCount(logged.callID))
        Dim found As New vwLoggedByUserDataSet()
        search.Fill(found, logged.callID)
        Assert.Equal("Logger Acme", found.Call(0).UserName)
        Assert.Equal(logged.xUserLoggedByUserID, found.Call(0).xUserLoggedByUserID)
    End Sub

    <Fact>
    Public Sub MessagesAreFoundByDateRecipientKeywordAndStatus()
        Dim ann As Long = CallsTests.AddUser("Ann"), bob As Long = CallsTests.AddUser("Bob")
        Dim open As Long = CallsTests.AddStatus("Open"), closed As Long = CallsTests.AddStatus("Closed")
        Dim ds As New CallMessageDataSet()
        For Each message In {(ann, bob, open, "Call Acme", #3/1/2024#), (ann, bob, closed, "Call Beta", #3/2/2024#),
                             (bob, ann, open, "Acme again", #3/3/2024#), (ann, bob, open, "Call Acme", #4/1/2024#)}
            Dim row As CallMessageDataSet.CallMessageRow = ds.CallMessage.NewCallMessageRow()
            row.xUsersFromUserID = message.Item1
            row.xUsersToUserID = message.Item2
            row.CallStatusID = message.Item3
            row.CallMessageTitle = message.Item4
            row.CallMessageDate = message.Item5
            row.CallMessage = "About the order"
            ds.CallMessage.AddCallMessageRow(row)
        Next
        Call New CallMessageDataAdapter().Update(ds)

        ' Another status, another recipient and a date outside the range are left out.
        Dim search As IvwMessageDataAdapter = New vwMessageDataAdapter()
        Assert.Equal(1, search.GetRecordCount(#3/1/2024#, #3/31/2024#, True, bob, "", open))
        Dim found As New vwMessageDataSet()
        search.Fill(found, #3/1/2024#, #3/31/2024#, True, bob, "", open)
        Dim hit As vwMessageDataSet.vwMessageRow = Assert.Single(found.vwMessage.Rows.Cast(Of vwMessageDataSet.vwMessageRow)())
        Assert.Equal(ds.CallMessage(0).CallMessageID, hit.MessageID)
        Assert.Equal(("Call Acme", "Open", "Ann", "Bob", #3/1/2024#), (hit.Title, hit.Status, hit.FromUser, hit.ToUser, hit.MessageDate))

        Assert.Equal(3, search.GetRecordCount(#1/1/2000#, #1/1/2000#, False, 0, "acme", 0))
        Assert.Equal(4, search.GetRecordCount(#1/1/2000#, #1/1/2000#, False, 0, "", 0))
        Dim page As New vwMessageDataSet()
        search.FillPage(page, #1/1/2000#, #1/1/2000#, False, 0, "", 0, 1, 2)
        Assert.Equal({"Acme again", "Call Beta"}, page.vwMessage.Rows.Cast(Of vwMessageDataSet.vwMessageRow)().Select(Function(r) r.Title))
    End Sub

    <Fact>
    Public Sub CallCountsAreGivenPerUser()
        Dim ds As New CallsDataSet()
        Dim unprocessed As CallsDataSet.CallRow = CallsTests.NewCall(ds, "Acme", #3/1/2024#)
        CallsTests.CopyCall(ds, unprocessed).CallCompletedDate = #3/2/2024#
        CallsTests.CopyCall(ds, unprocessed).CallPendingDate = #3/5/2024#
        CallsTests.CopyCall(ds, unprocessed).CallFollowupDate = #3/9/2024#
        Call New CallsDataAdapter().Update(ds)

        Dim stats As IvwAllUserStatsDataAdapter = New vwAllUserStatsDataAdapter()
        Assert.Equal(2, stats.GetRecordCount())
        Dim found As New vwAllUserStatsDataSet()
        stats.Fill(found)
        Dim logger As vwAllUserStatsDataSet.vwAllUserStatsRow = found.vwAllUserStats(0)
        Assert.Equal(("Logger Acme", 0), (logger.Name, logger.All))
        Dim referred As vwAllUserStatsDataSet.vwAllUserStatsRow = found.vwAllUserStats(1)
        Assert.Equal(("Referred Acme", 1, 1, 1, 1, 4), (referred.Name, referred.Unprocessed, referred.Completed, referred.Pending, referred.FollowUp, referred.All))
        Dim page As New vwAllUserStatsDataSet()
        stats.FillPage(page, 1, 1)
        Assert.Equal("Referred Acme", Assert.Single(page.vwAllUserStats.Rows.Cast(Of vwAllUserStatsDataSet.vwAllUserStatsRow)()).Name)
    End Sub
End Class
