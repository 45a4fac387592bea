Public Class CompanyTradeAsTests
    Inherits DatabaseTest

    Private Shared Function AddTradeAs(adapter As ICompanyTradeAsDataAdapter, companyID As Long, tradeAsID As Long) As Long
        Dim ds As New CompanyTradeAsDataSet()
        Dim row As CompanyTradeAsDataSet.CompanyTradeAsRow = ds.CompanyTradeAs.NewCompanyTradeAsRow()
        row.CompanyID = companyID
        row.TradeAsID = tradeAsID
        ds.CompanyTradeAs.AddCompanyTradeAsRow(row)
        adapter.Update(ds)
        Return row.CompanyTradeAsID
    End Function

    <Fact>
    Public Sub TradingNamesAreKeptPerCompany()
        Dim company As Long = Execute("INSERT INTO xCompanies (CompanyName) VALUES ('Acme')")
        Dim other As Long = Execute("INSERT INTO xCompanies (CompanyName) VALUES ('Other')")
        Dim adapter As ICompanyTradeAsDataAdapter = New CompanyTradeAsDataAdapter()
        Dim id As Long = AddTradeAs(adapter, company, 7)
        AddTradeAs(adapter, company, 8)
        AddTradeAs(adapter, other, 9)

        Dim ds As New CompanyTradeAsDataSet()
        adapter.Fill(ds, id)
        Assert.Equal(7L, ds.CompanyTradeAs(0).TradeAsID)
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByCompanyID(company))
        Dim page As New CompanyTradeAsDataSet()
        adapter.FillPageByCompanyID(page, company, 1, 5)
        Assert.Equal(8L, page.CompanyTradeAs(0).TradeAsID)
        Assert.Equal(1, page.CompanyTradeAs.Count)

        ds.CompanyTradeAs(0).TradeAsID = 70
        adapter.Update(ds)
        Dim reread As New CompanyTradeAsDataSet()
        adapter.FillByCompanyID(reread, company)
        Assert.Equal(70L, reread.CompanyTradeAs(0).TradeAsID)

        reread.CompanyTradeAs(0).Delete()
        adapter.Update(reread)
        Assert.False(adapter.FillByCompanyTradeAsID(New CompanyTradeAsDataSet(), id))
    End Sub

    <Fact>
    Public Sub AMissingCompanyIsRefused()
        Dim adapter As New CompanyTradeAsDataAdapter()
        Assert.Throws(Of CompanyTradeAsDataAdapter.xCompaniesForeignKeyNotFoundException)(Function() AddTradeAs(adapter, 42, 1))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub
End Class
