Imports PhoneMonitoringBO

Public Class CallSearchTests
    Inherits DatabaseTest

    <Fact>
    Public Sub CallsAreFoundByDateRangeAndCompany()
        Dim acme As Calls = CallsTests.NewCall("Acme", #3/1/2024 9:00:00 AM#)
        Dim beta As Calls = CallsTests.NewCall("Beta", #3/31/2024#)
        ' Each NewCall adds its own company, so the third call belongs to a second company of the
        ' same name.
        For Each saved As Calls In {acme, beta, CallsTests.NewCall("Acme", #4/1/2024#)}
            saved.Update()
        Next

        Dim found As New sCallsCollection()
        ' The name is matched regardless of case. Only the first call is both in range and at a
        ' company of that name; the third is past the end date.
        Assert.Equal(1, found.GetRecordCount(#3/1/2024#, #3/31/2024#, "acme"))
        found.Fill(#3/1/2024#, #3/31/2024#, "Acme")
        Dim hit As sCalls = Assert.Single(found.Cast(Of sCalls)())
        ' CustomerID comes back as the 7 NewCall set, and the call date keeps its time of day.
        Assert.Equal((acme.callID, "Acme", #3/1/2024 9:00:00 AM#, 7L), (hit.callID, hit.CompanyName, hit.CallDate, hit.CustomerID))

        ' An empty name leaves the company out of the search; the pages split what it finds, and
        ' the filter narrows what is filled.
        Assert.Equal(2, found.GetRecordCount(#3/1/2024#, #3/31/2024#, ""))
        Dim pages As New sCallsCollection()
        ' Both windows fill the same collection, and the check finds both calls in it, so a second
        ' FillPage adds to the rows already there. Sorting the keys keeps the check independent of
        ' row order.
        pages.FillPage(#3/1/2024#, #3/31/2024#, "", 0, 1)
        pages.FillPage(#3/1/2024#, #3/31/2024#, "", 1, 1)
        Assert.Equal({acme.callID, beta.callID}, pages.Cast(Of sCalls)().Select(Function(c) c.callID).OrderBy(Function(id) id))
        ' Filter is an SQL condition on the TM1 alias added to the search. It drops the first call
        ' and leaves the second.
        Dim filtered As New sCallsCollection() With {.Filter = "TM1.[callID] <> " & acme.callID}
        filtered.Fill(#3/1/2024#, #3/31/2024#, "")
        Assert.Equal(beta.callID, Assert.Single(filtered.Cast(Of sCalls)()).callID)

        ' An adapter asked again for its last search, which named no company, finds the same calls.
        Dim adapter As IsCallsDataAdapter = DataAdapterFactoryProxy.Instance.GetsCallsDataAdapter()
        ' The dataset filled here is thrown away; the adapter keeps these arguments. Nothing for
        ' the name finds what the empty string did.
        adapter.Fill(New sCallsDataSet(), #3/1/2024#, #3/31/2024#, Nothing)
        Dim replayed As New sCallsDataSet()
        adapter.Fill(replayed)
        Assert.Equal(2, replayed.[Call].Count)
    End Sub

    <Fact>
    Public Sub TheUserWhoLoggedACallIsFound()
        Dim logged As Calls = CallsTests.NewCall("Acme", #3/1/2024#)
        logged.Update()

        Dim found As New vwLoggedByUserCollection()
        Assert.Equal(1, found.GetRecordCount(logged.callID))
        ' The row is found by call key and gives the name of the logging user NewCall created.
        found.Fill(logged.callID)
        Assert.Equal(("Logger Acme", logged.xUserLoggedByUserID), (found(0).UserName, found(0).xUserLoggedByUserID))
        Dim page As New vwLoggedByUserCollection() With {.Filter = "T2.[UserName] = 'Logger Acme'"}
        ' The filter on the T2 alias matches, so the window from row 0 holds the call's single
        ' row.
        page.FillPage(logged.callID, 0, 1)
        Assert.Equal(logged.callID, Assert.Single(page.Cast(Of vwLoggedByUser)()).callID)
        Dim filtered As New vwLoggedByUserCollection() With {.Filter = "T2.[UserName] = 'Someone else'"}
        ' A filter that matches no user name leaves the collection empty.
        filtered.Fill(logged.callID)
        Assert.Equal(0, filtered.Count)
    End Sub

    <Fact>
    Public Sub MessagesAreFoundByDateRecipientKeywordAndStatus()
        Dim ann As Long = CallsTests.AddUser("Ann"), bob As Long = CallsTests.AddUser("Bob")
        Dim open As Long = CallsTests.AddStatus("Open"), closed As Long = CallsTests.AddStatus("Closed")
        Dim sent As New List(Of Long)
        For Each message In {(ann, bob, open, "Call Acme", #3/1/2024#), (ann, bob, closed, "Call Beta", #3/2/2024#),
                             (bob, ann, open, "Acme again", #3/3/2024#), (ann, bob, open, "Call Acme", #4/1/2024#)}
            Dim saved As New CallMessage() With {.xUsersFromUserID = message.Item1, .xUsersToUserID = message.Item2, .CallStatusID = message.Item3,
                .CallMessageTitle = message.Item4, .CallMessageDate = message.Item5, .CallMessage = "About the order"}
            saved.Update()
            sent.Add(saved.CallMessageID)
        Next

        ' Another status, another recipient and a date outside the range are left out.
        Dim found As New vwMessageCollection()
        Assert.Equal(1, found.GetRecordCount(#3/1/2024#, #3/31/2024#, True, bob, "", open))
        found.Fill(#3/1/2024#, #3/31/2024#, True, bob, "", open)
        Dim hit As vwMessage = Assert.Single(found.Cast(Of vwMessage)())
        Assert.Equal(sent(0), hit.MessageID)
        Assert.Equal(("Call Acme", "Open", "Ann", "Bob", #3/1/2024#), (hit.Title, hit.Status, hit.FromUser, hit.ToUser, hit.MessageDate))

        ' With the flag False and zero recipient and status, only the keyword applies. It matches
        ' titles regardless of case, so the two identical titles and the third message count, but
        ' not the second.
        Assert.Equal(3, found.GetRecordCount(#1/1/2000#, #1/1/2000#, False, 0, "acme", 0))
        Assert.Equal(4, found.GetRecordCount(#1/1/2000#, #1/1/2000#, False, 0, "", 0))
        Dim page As New vwMessageCollection()
        ' Results run from the last-saved message back, so the window from row 1 with two rows
        ' holds the third and second messages.
        page.FillPage(#1/1/2000#, #1/1/2000#, False, 0, "", 0, 1, 2)
        Assert.Equal({"Acme again", "Call Beta"}, page.Cast(Of vwMessage)().Select(Function(m) m.Title))

        ' An adapter asked again for its last search, which named no keyword, finds the same messages.
        Dim adapter As IvwMessageDataAdapter = DataAdapterFactoryProxy.Instance.GetvwMessageDataAdapter()
        ' Nothing for the keyword, like the empty string above, lets all four messages through
        ' when the search is replayed.
        adapter.Fill(New vwMessageDataSet(), #1/1/2000#, #1/1/2000#, False, 0, Nothing, 0)
        Dim replayed As New vwMessageDataSet()
        adapter.Fill(replayed)
        Assert.Equal(4, replayed.vwMessage.Count)
    End Sub

    <Fact>
    Public Sub CallCountsAreGivenPerUser()
        Dim unprocessed As Calls = CallsTests.NewCall("Acme", #3/1/2024#)
        unprocessed.Update()
        ' Each copy keeps the referred and logging users of the first call, so all four calls
        ' belong to the same two users.
        Dim completed As Calls = CallsTests.CopyCall(unprocessed), pending As Calls = CallsTests.CopyCall(unprocessed), followUp As Calls = CallsTests.CopyCall(unprocessed)
        ' Each copy sets one date of its own, while the first call keeps all three at
        ' Date.MinValue.
        completed.CallCompletedDate = #3/2/2024#
        pending.CallPendingDate = #3/5/2024#
        followUp.CallFollowupDate = #3/9/2024#
        For Each saved As Calls In {completed, pending, followUp}
            saved.Update()
        Next

        Dim stats As New vwAllUserStatsCollection()
        ' There is one row per user. Only the two users NewCall added exist, and the logging user,
        ' with no calls referred to it, still gets a row.
        Assert.Equal(2, stats.GetRecordCount())
        stats.Fill()
        ' The logging user's total is 0, so calls count against the user they were referred to,
        ' not the one who logged them.
        Assert.Equal(("Logger Acme", 0), (stats(0).Name, stats(0).All))
        Dim referred As vwAllUserStats = stats(1)
        ' The call with no dates counts as unprocessed, and each copy counts under its one date;
        ' All is the four together.
        Assert.Equal(("Referred Acme", 1, 1, 1, 1, 4), (referred.Name, referred.Unprocessed, referred.Completed, referred.Pending, referred.FollowUp, referred.All))
        Dim page As New vwAllUserStatsCollection()
        page.FillPage(1, 1)
        Assert.Equal("Referred Acme", Assert.Single(page.Cast(Of vwAllUserStats)()).Name)
    End Sub
End Class
