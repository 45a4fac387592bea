Imports PhoneMonitoringBO

Public Class CompanyTradeAsTests
    Inherits DatabaseTest

    Private Shared Function AddTradeAs(companyID As Long, tradeAsID As Long) As Long
        ' TradeAsID is stored as given, with no related row, while CompanyID must name an existing
        ' company.
        Dim tradeAs As New CompanyTradeAs() With {.CompanyID = companyID, .TradeAsID = tradeAsID}
        tradeAs.Update()
        Return tradeAs.CompanyTradeAsID
    End Function

    Private Shared Function TradeAsIDs(fill As Action(Of CompanyTradeAsCollection)) As Long()
        Dim tradeAs As New CompanyTradeAsCollection()
        fill(tradeAs)
        Return tradeAs.Cast(Of CompanyTradeAs)().Select(Function(t) t.TradeAsID).ToArray()
    End Function

    <Fact>
    Public Sub TradingNamesAreKeptPerCompany()
        ' Companies are inserted with plain SQL and only a name, which is enough for the foreign
        ' key that CompanyTradeAs checks.
        Dim company As Long = Execute("INSERT INTO xCompanies (CompanyName) VALUES ('Acme')")
        Dim other As Long = Execute("INSERT INTO xCompanies (CompanyName) VALUES ('Other')")
        Dim id As Long = AddTradeAs(company, 7)
        AddTradeAs(company, 8)
        AddTradeAs(other, 9)

        Dim one As New CompanyTradeAs()
        one.Fill(id)
        Assert.Equal((company, 7L), (one.CompanyID, one.TradeAsID))
        Dim tradeAs As New CompanyTradeAsCollection()
        Assert.Equal((3, 2), (tradeAs.GetRecordCount(), tradeAs.GetRecordCountByCompanyID(company)))
        Assert.Equal({7L, 8L, 9L}, TradeAsIDs(Sub(t) t.Fill()))
        ' In key order the rows are 7, 8, 9; skipping one leaves 8 and 9, and within the first
        ' company (7, 8) it leaves 8.
        Assert.Equal({8L, 9L}, TradeAsIDs(Sub(t) t.FillPage(1, 5)))
        Assert.Equal({8L}, TradeAsIDs(Sub(t) t.FillPageByCompanyID(company, 1, 5)))

        one.TradeAsID = 70
        one.Update()
        ' Rows stay in key order after an edit, so the changed row still comes first: 70 then 8.
        Assert.Equal({70L, 8L}, TradeAsIDs(Sub(t) t.FillByCompanyID(company)))

        one.Delete()
        Assert.Equal(2, tradeAs.GetRecordCount())
        ' Assert.Throws needs this exact type: the adapter's own nested not-found exception.
        Assert.Throws(Of CompanyTradeAsDataAdapter.CompanyTradeAsNotFoundException)(Sub() one.Fill(id))
    End Sub

    <Fact>
    Public Sub AMissingCompanyIsRefused()
        ' The lambda is a Function because the helper returns a key; the failed save leaves the
        ' table empty.
        Assert.Throws(Of CompanyTradeAsDataAdapter.xCompaniesForeignKeyNotFoundException)(Function() AddTradeAs(42, 1))
        Assert.Equal(0, New CompanyTradeAsCollection().GetRecordCount())
    End Sub
End Class
