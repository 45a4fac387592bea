Public Class CompaniesTests
    Inherits DatabaseTest

    Private Shared Function AddType(name As String, show As Boolean) As Long
        Dim ds As New xCompanyTypesDataSet()
        Dim row As xCompanyTypesDataSet.xCompanyTypesRow = ds.xCompanyTypes.NewxCompanyTypesRow()
        row.CompanyTypeName = name
        row.CompanyTypeShow = show
        ds.xCompanyTypes.AddxCompanyTypesRow(row)
        Call New xCompanyTypesDataAdapter().Update(ds)
        Return row.CompanyTypeID
    End Function

    Private Shared Function AddCompany(code As String, name As String, typeID As Long, Optional isActive As Boolean = True) As Long
        Dim ds As New xCompaniesDataSet()
        Dim row As xCompaniesDataSet.xCompaniesRow = ds.xCompanies.NewxCompaniesRow()
        row.CompanyCode = code
        row.CompanyName = name
        row.CompanyABN = "51 824 753 556"
        row.CompanyDate = #2/3/2026 9:30:00 AM#
        row.CompanyIsActive = isActive
        row.CompanyNote = "note"
        row.CompanyTypeID = typeID
        row.CompanyWebsite = "example.com"
        ds.xCompanies.AddxCompaniesRow(row)
        Call New xCompaniesDataAdapter().Update(ds)
        Return row.CompanyID
    End Function

    Private Shared Function Names(table As DataTable, column As String) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(column))).ToArray()
    End Function

    <Fact>
    Public Sub CompaniesAreKeptWithTheirType()
        Dim supplier As Long = AddType("Supplier", True)
        Dim client As Long = AddType("Client", True)
        Dim id As Long = AddCompany("AC", "Acme", supplier)
        AddCompany("BO", "Bolt", supplier)
        AddCompany("CE", "Cedar", client)
        Assert.True(id > 0)

        Dim adapter As IxCompaniesDataAdapter = New xCompaniesDataAdapter()
        Dim ds As New xCompaniesDataSet()
        adapter.Fill(ds, id)
        Dim company As xCompaniesDataSet.xCompaniesRow = ds.xCompanies.FindByCompanyID(id)
        Assert.Equal("Acme", company.CompanyName)
        Assert.Equal(#2/3/2026 9:30:00 AM#, company.CompanyDate)
        Assert.True(company.CompanyIsActive)
        Assert.Equal(supplier, company.CompanyTypeID)
        Assert.Equal(3, adapter.GetRecordCount())

        Assert.Equal(2, adapter.GetRecordCountByCompanyTypeID(supplier))
        Dim ofType As New xCompaniesDataSet()
        Assert.Equal(2, adapter.FillByCompanyTypeID(ofType, supplier))
        Dim page As New xCompaniesDataSet()
        adapter.FillPageByCompanyTypeID(page, supplier, 1, 5)
        Assert.Equal({"Bolt"}, Names(page.xCompanies, "CompanyName"))

        company.CompanyName = "Acme Pty"
        company.CompanyTypeID = client
        adapter.Update(ds)
        Dim reread As New xCompaniesDataSet()
        adapter.Fill(reread, id)
        Assert.Equal("Acme Pty", reread.xCompanies(0).CompanyName)
        Assert.Equal(2, adapter.GetRecordCountByCompanyTypeID(client))

        reread.xCompanies(0).Delete()
        adapter.Update(reread)
        Assert.False(adapter.FillByCompanyID(New xCompaniesDataSet(), id))
        Assert.Equal(2, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CompanyTypesAreKeptAndListedShownOrHidden()
        Dim id As Long = AddType("Supplier", True)
        AddType("Client", True)
        AddType("Archive", False)
        AddType("Agent", True)

        Dim adapter As IxCompanyTypesDataAdapter = New xCompanyTypesDataAdapter()
        Dim ds As New xCompanyTypesDataSet()
        adapter.Fill(ds, id)
        ds.xCompanyTypes(0).CompanyTypeShow = False
        adapter.Update(ds)
        Assert.Equal(4, adapter.GetRecordCount())

        Dim byShow As IvwCompanyTypeByBlnShowDataAdapter = New vwCompanyTypeByBlnShowDataAdapter()
        Assert.Equal(2, byShow.GetRecordCount(False))
        Dim hidden As New vwCompanyTypeByBlnShowDataSet()
        byShow.Fill(hidden, False)
        Assert.Equal({"Archive", "Supplier"}, Names(hidden.xCompanyTypes, "CompanyTypeName"))
        Assert.False(hidden.xCompanyTypes(0).CompanyTypeShow)
        Dim shown As New vwCompanyTypeByBlnShowDataSet()
        byShow.FillPage(shown, True, 1, 1)
        Assert.Equal({"Client"}, Names(shown.xCompanyTypes, "CompanyTypeName"))

        Dim types As IvwCompanyTypesDataAdapter = New vwCompanyTypesDataAdapter()
        Dim all As New vwCompanyTypesDataSet()
        types.Fill(all)
        Assert.Equal({"Agent", "Archive", "Client", "Supplier"}, Names(all.xCompanyTypes, "CompanyTypeName"))
        Assert.Equal(1, types.GetRecordCount("a", True))
        Dim found As New vwCompanyTypesDataSet()
        types.Fill(found, "", False)
        Assert.Equal({"Archive", "Supplier"}, Names(found.xCompanyTypes, "CompanyTypeName"))
    End Sub

    <Fact>
    Public Sub CompaniesAreFoundByCodeNameTypeAndFlags()
        Dim supplier As Long = AddType("Supplier", True)
        Dim hidden As Long = AddType("Archive", False)
        Dim acme As Long = AddCompany("AC1", "Acme", supplier)
        AddCompany("AC2", "Acorn", supplier, isActive:=False)
        AddCompany("BO1", "Bolt", supplier)
        AddCompany("AC3", "Acme Old", hidden)

        Dim s As IsCompaniesDataAdapter = New sCompaniesDataAdapter()
        Assert.Equal(3, s.GetRecordCount("ac", ""))
        Dim bySearch As New sCompaniesDataSet()
        s.Fill(bySearch, "AC", "Acme")
        Assert.Equal({"Acme", "Acme Old"}, Names(bySearch.xCompanies, "CompanyName"))
        Assert.Equal(acme, bySearch.xCompanies(0).CompanyID)

        Dim byName As IvwCompaniesByNameDataAdapter = New vwCompaniesByNameDataAdapter()
        Assert.Equal(4, byName.GetRecordCount(""))
        Dim byNames As New vwCompaniesByNameDataSet()
        byName.FillPage(byNames, "ac", 1, 2)
        Assert.Equal({"Acme Old", "Acorn"}, Names(byNames.xCompanies, "CompanyName"))

        Dim vw As IvwCompaniesDataAdapter = New vwCompaniesDataAdapter()
        Dim active As New vwCompaniesDataSet()
        vw.Fill(active, "", "", "sup", True, True)
        Assert.Equal({"Acme", "Bolt"}, Names(active.xCompanies, "CompanyName"))
        Assert.Equal("Supplier", active.xCompanies(0).CompanyTypeName)
        Assert.Equal(supplier, active.xCompanies(0).CompanyTypeID)
        Assert.Equal(1, vw.GetRecordCount("AC", "", "", False, True))
        Assert.Equal(1, vw.GetRecordCount("", "Acme", "", True, False))
        Assert.Equal(0, vw.GetRecordCount("BO", "", "Arch", True, True))
    End Sub

    <Fact>
    Public Sub AStaleCompanyIsRefusedAndAUsedTypeCannotBeDeleted()
        Dim supplier As Long = AddType("Supplier", True)
        Dim id As Long = AddCompany("AC", "Acme", supplier)
        Dim adapter As New xCompaniesDataAdapter()
        Dim stale As New xCompaniesDataSet()
        adapter.Fill(stale, id)
        Dim fresh As New xCompaniesDataSet()
        adapter.Fill(fresh, id)
        fresh.xCompanies(0).CompanyIsActive = False
        adapter.Update(fresh)
        stale.xCompanies(0).CompanyName = "Acme Pty"
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))

        Dim types As New xCompanyTypesDataAdapter()
        Dim ds As New xCompanyTypesDataSet()
        types.Fill(ds, supplier)
        ds.xCompanyTypes(0).Delete()
        Assert.Throws(Of Deklarit.InvalidDeleteException)(Function() types.Update(ds))
        Assert.Equal(1, types.GetRecordCount())
    End Sub
End Class
