Public Class CallLookupsTests
    Inherits DatabaseTest

    <Fact>
    Public Sub CallStatusesAreAddedChangedAndDeletedWhileUnused()
        Dim adapter As ICallStatusDataAdapter = New CallStatusDataAdapter()
        Dim calls As New CallsDataSet()
        Dim used As Long = CallsTests.NewCall(calls, "Acme", #3/1/2024#).CallStatusID
        Call New CallsDataAdapter().Update(calls)
        Dim id As Long = CallsTests.AddStatus("Waiting")

        Dim ds As New CallStatusDataSet()
        adapter.Fill(ds, id)
        Assert.Equal("Waiting", ds.CallStatus(0).CallStatus)
        ds.CallStatus(0).CallStatus = "On hold"
        adapter.Update(ds)
        Dim page As New CallStatusDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("On hold", Assert.Single(page.CallStatus.Rows.Cast(Of CallStatusDataSet.CallStatusRow)()).CallStatus)

        Dim inUse As New CallStatusDataSet()
        adapter.Fill(inUse, used)
        inUse.CallStatus(0).Delete()
        Assert.Throws(Of CallStatusDataAdapter.CallInvalidDeleteException)(Function() adapter.Update(inUse))
        Dim message As New CallMessageDataSet()
        Dim row As CallMessageDataSet.CallMessageRow = message.CallMessage.NewCallMessageRow()
        row.CallStatusID = id
        row.xUsersFromUserID = calls.Call(0).UserID
        row.xUsersToUserID = calls.Call(0).UserID
        message.CallMessage.AddCallMessageRow(row)
        Call New CallMessageDataAdapter().Update(message)
        ds.CallStatus(0).Delete()
        Assert.Throws(Of CallStatusDataAdapter.CallMessageInvalidDeleteException)(Function() adapter.Update(ds))

        message.CallMessage(0).Delete()
        Call New CallMessageDataAdapter().Update(message)
        adapter.Update(ds)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CallReferralsAreAddedChangedAndDeletedWhileUnused()
        Dim adapter As ICallReferralDataAdapter = New CallReferralDataAdapter()
        Dim calls As New CallsDataSet()
        Dim used As Long = CallsTests.NewCall(calls, "Acme", #3/1/2024#).CallReferralID
        Call New CallsDataAdapter().Update(calls)

        Dim ds As New CallReferralDataSet()
        Dim row As CallReferralDataSet.CallReferralRow = ds.CallReferral.NewCallReferralRow()
        row.CallReferralSource = "Radio"
        ds.CallReferral.AddCallReferralRow(row)
        adapter.Update(ds)
        Dim one As New CallReferralDataSet()
        adapter.Fill(one, row.CallReferralID)
        one.CallReferral(0).CallReferralSource = "Local radio"
        adapter.Update(one)
        Dim all As New CallReferralDataSet()
        adapter.Fill(all)
        Assert.Equal({"Web", "Local radio"}, all.CallReferral.Rows.Cast(Of CallReferralDataSet.CallReferralRow)().Select(Function(r) r.CallReferralSource))

        Dim inUse As New CallReferralDataSet()
        adapter.Fill(inUse, used)
        inUse.CallReferral(0).Delete()
        Assert.Throws(Of CallReferralDataAdapter.CallInvalidDeleteException)(Function() adapter.Update(inUse))
        one.CallReferral(0).Delete()
        adapter.Update(one)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CallEnquiryTypesAreAddedChangedAndDeletedWhileUnused()
        Dim adapter As ICallEnquiryTypeDataAdapter = New CallEnquiryTypeDataAdapter()
        Dim calls As New CallsDataSet()
        Dim used As Long = CallsTests.NewCall(calls, "Acme", #3/1/2024#).CallEnquiryTypeID
        Call New CallsDataAdapter().Update(calls)

        Dim ds As New CallEnquiryTypeDataSet()
        Dim row As CallEnquiryTypeDataSet.CallEnquiryTypeRow = ds.CallEnquiryType.NewCallEnquiryTypeRow()
        row.CallEnquiryType = "Support"
        ds.CallEnquiryType.AddCallEnquiryTypeRow(row)
        adapter.Update(ds)
        Dim one As New CallEnquiryTypeDataSet()
        adapter.Fill(one, row.CallEnquiryTypeID)
        one.CallEnquiryType(0).CallEnquiryType = "Repairs"
        adapter.Update(one)
        Dim page As New CallEnquiryTypeDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Repairs", Assert.Single(page.CallEnquiryType.Rows.Cast(Of CallEnquiryTypeDataSet.CallEnquiryTypeRow)()).CallEnquiryType)

        Dim inUse As New CallEnquiryTypeDataSet()
        adapter.Fill(inUse, used)
        inUse.CallEnquiryType(0).Delete()
        Assert.Throws(Of CallEnquiryTypeDataAdapter.CallInvalidDeleteException)(Function() adapter.Update(inUse))
        one.CallEnquiryType(0).Delete()
        adapter.Update(one)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub
End Class
