Imports PhoneMonitoringBO

Public Class CallLookupsTests
    Inherits DatabaseTest

    <Fact>
    Public Sub CallStatusesAreAddedChangedAndDeletedWhileUnused()
        ' NewCall saves its own status, referral and enquiry type before the call. So in each test
        ' here those rows come first in key order, and a saved call holds them.
        Dim used As Calls = CallsTests.NewCall("Acme", #3/1/2024#)
        used.Update()
        Dim status As New CallStatus()
        status.Fill(CallsTests.AddStatus("Waiting"))
        Assert.Equal("Waiting", status.CallStatus)
        status.CallStatus = "On hold"
        status.Update()
        Dim statuses As New CallStatusCollection()
        ' FillPage takes a start row and a row count. Starting at row 1 skips the status NewCall
        ' added and returns only the renamed one, which shows the rename was stored.
        statuses.FillPage(1, 1)
        Assert.Equal("On hold", Assert.Single(statuses.Cast(Of CallStatus)()).CallStatus)
        statuses = New CallStatusCollection()
        statuses.Fill()
        Assert.Equal({"Open", "On hold"}, statuses.Cast(Of CallStatus)().Select(Function(s) s.CallStatus))

        Dim inUse As New CallStatus()
        inUse.Fill(used.CallStatusID)
        ' A call holds this status, so Delete throws the call-specific exception instead of
        ' removing the row.
        Assert.Throws(Of CallStatusDataAdapter.CallInvalidDeleteException)(Sub() inUse.Delete())
        ' Both user keys point at the call's referred user, which exists, so the message saves
        ' while holding the renamed status.
        Dim message As New CallMessage() With {.CallStatusID = status.CallStatusID, .xUsersFromUserID = used.UserID, .xUsersToUserID = used.UserID}
        message.Update()
        ' A status held only by a message raises a different exception from one held by a call.
        Assert.Throws(Of CallStatusDataAdapter.CallMessageInvalidDeleteException)(Sub() status.Delete())

        message.Delete()
        status.Delete()
        ' The collection still holds the two rows filled earlier, yet the count is 1, so
        ' GetRecordCount reads the stored rows rather than the loaded ones.
        Assert.Equal(1, statuses.GetRecordCount())

        ' A status read through a collection stays on its own row once saved, and one added to
        ' the collection and deleted before it is saved is never stored.
        CallsTests.AddStatus("Waiting")
        statuses = New CallStatusCollection()
        statuses.Fill()
        ' Index 1 is the second status in key order, the one just added; index 0 is the status
        ' from NewCall.
        Dim waiting As CallStatus = statuses(1)
        waiting.Update()
        waiting.CallStatus = "Paused"
        waiting.Update()
        Dim pending As CallStatus = statuses.NewCallStatus()
        statuses.Add(pending)
        pending.Delete()
        statuses = New CallStatusCollection()
        statuses.Fill()
        Assert.Equal({"Open", "Paused"}, statuses.Cast(Of CallStatus)().Select(Function(s) s.CallStatus))
        statuses.Add(statuses.NewCallStatus())
        statuses.Clear()
        ' Fill loaded two rows and Add made three. Clear brings the count back to two, so the
        ' filled rows stay in the collection while the unsaved one goes.
        Assert.Equal(2, statuses.Count)
    End Sub

    <Fact>
    Public Sub CallReferralsAreAddedChangedAndDeletedWhileUnused()
        Dim used As Calls = CallsTests.NewCall("Acme", #3/1/2024#)
        used.Update()
        Dim added As New CallReferral() With {.CallReferralSource = "Radio"}
        added.Update()
        Dim one As New CallReferral()
        one.Fill(added.CallReferralID)
        one.CallReferralSource = "Local radio"
        one.Update()
        Dim referrals As New CallReferralCollection()
        referrals.Fill()
        ' The referral NewCall saved comes first in key order, ahead of the renamed one.
        Assert.Equal({"Web", "Local radio"}, referrals.Cast(Of CallReferral)().Select(Function(r) r.CallReferralSource))
        referrals = New CallReferralCollection()
        referrals.FillPage(1, 1)
        Assert.Equal("Local radio", Assert.Single(referrals.Cast(Of CallReferral)()).CallReferralSource)

        Dim inUse As New CallReferral()
        inUse.Fill(used.CallReferralID)
        Assert.Throws(Of CallReferralDataAdapter.CallInvalidDeleteException)(Sub() inUse.Delete())
        one.Delete()
        Assert.Equal(1, referrals.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CallEnquiryTypesAreAddedChangedAndDeletedWhileUnused()
        Dim used As Calls = CallsTests.NewCall("Acme", #3/1/2024#)
        used.Update()
        Dim added As New CallEnquiryType() With {.CallEnquiryType = "Support"}
        added.Update()
        Dim one As New CallEnquiryType()
        one.Fill(added.CallEnquiryTypeID)
        one.CallEnquiryType = "Repairs"
        one.Update()
        Dim types As New CallEnquiryTypeCollection()
        types.FillPage(1, 1)
        Assert.Equal("Repairs", Assert.Single(types.Cast(Of CallEnquiryType)()).CallEnquiryType)
        types = New CallEnquiryTypeCollection()
        types.Fill()
        ' The enquiry type from NewCall comes first, then the renamed one; FillPage above skipped
        ' the first and kept the second.
        Assert.Equal({"Sales", "Repairs"}, types.Cast(Of CallEnquiryType)().Select(Function(t) t.CallEnquiryType))

        Dim inUse As New CallEnquiryType()
        inUse.Fill(used.CallEnquiryTypeID)
        Assert.Throws(Of CallEnquiryTypeDataAdapter.CallInvalidDeleteException)(Sub() inUse.Delete())
        one.Delete()
        Assert.Equal(1, types.GetRecordCount())
    End Sub
End Class
