Imports PhoneMonitoringBO

Public Class CompaniesTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Saves a company type and returns the key the store assigned on Update, so companies can
    ''' refer to it.
    ''' </summary>
    Private Shared Function AddType(name As String, show As Boolean) As Long
        Dim type As New xCompanyTypes()
        type.CompanyTypeName = name
        type.CompanyTypeShow = show
        type.Update()
        Return type.CompanyTypeID
    End Function

    ''' <summary>
    ''' Saves a company with fixed values in its other columns and returns the new key; the first
    ''' test compares CompanyDate with the same literal after a re-read.
    ''' </summary>
    Private Shared Function AddCompany(code As String, name As String, typeID As Long, Optional isActive As Boolean = True) As Long
        Dim company As New xCompanies()
        company.CompanyCode = code
        company.CompanyName = name
        company.CompanyABN = "51 824 753 556"
        company.CompanyDate = #2/3/2026 9:30:00 AM#
        company.CompanyIsActive = isActive
        company.CompanyNote = "note"
        company.CompanyTypeID = typeID
        company.CompanyWebsite = "example.com"
        company.Update()
        Return company.CompanyID
    End Function

    ''' <summary>
    ''' Projects each row of a filled collection to one string, in collection order, so a whole page
    ''' is checked in one assertion.
    ''' </summary>
    Private Shared Function Names(Of T)(items As IEnumerable, name As Func(Of T, String)) As String()
        Return items.Cast(Of T).Select(name).ToArray()
    End Function

    <Fact>
    Public Sub CompaniesAreKeptWithTheirType()
        Dim supplier As Long = AddType("Supplier", True)
        Dim client As Long = AddType("Client", True)
        Dim id As Long = AddCompany("AC", "Acme", supplier)
        AddCompany("BO", "Bolt", supplier)
        AddCompany("CE", "Cedar", client)
        Assert.True(id > 0)

        Dim company As New xCompanies()
        company.Fill(id)
        Assert.Equal("Acme", company.CompanyName)
        Assert.Equal(#2/3/2026 9:30:00 AM#, company.CompanyDate)
        Assert.True(company.CompanyIsActive)
        Assert.Equal(supplier, company.CompanyTypeID)

        Dim companies As New xCompaniesCollection()
        Assert.Equal(3, companies.GetRecordCount())
        Assert.Equal(3, companies.Fill())
        Dim page As New xCompaniesCollection()
        ' FillPage skips as many rows as its first argument and loads at most the second: in key
        ' order Acme, Bolt, Cedar, skipping two leaves only Cedar.
        page.FillPage(2, 5)
        Assert.Equal({"Cedar"}, Names(page, Function(c As xCompanies) c.CompanyName))
        ' The ByCompanyTypeID forms add a condition on the type key; the suppliers are Acme and
        ' Bolt, so skipping one of them leaves Bolt.
        Assert.Equal(2, companies.GetRecordCountByCompanyTypeID(supplier))
        Assert.Equal(2, New xCompaniesCollection().FillByCompanyTypeID(supplier))
        Dim ofType As New xCompaniesCollection()
        ofType.FillPageByCompanyTypeID(supplier, 1, 5)
        Assert.Equal({"Bolt"}, Names(ofType, Function(c As xCompanies) c.CompanyName))

        company.CompanyName = "Acme Pty"
        company.CompanyTypeID = client
        company.Update()
        Dim reread As New xCompanies()
        reread.Fill(id)
        Assert.Equal("Acme Pty", reread.CompanyName)
        ' Acme now has the client type, so Update has written the foreign key too: clients now
        ' count Cedar and Acme.
        Assert.Equal(2, companies.GetRecordCountByCompanyTypeID(client))

        reread.Delete()
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() reread.Fill(id))
        Assert.Equal(2, companies.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CompanyTypesAreKeptAndListedShownOrHidden()
        Dim id As Long = AddType("Supplier", True)
        AddType("Client", True)
        AddType("Archive", False)
        Dim agent As Long = AddType("Agent", True)

        Dim type As New xCompanyTypes()
        type.Fill(id)
        type.CompanyTypeShow = False
        type.Update()
        Dim types As New xCompanyTypesCollection()
        Assert.Equal(4, types.GetRecordCount())
        Assert.Equal(4, New xCompanyTypesCollection().Fill())
        ' The plain collection pages in key order, Supplier, Client, Archive, Agent, so skipping
        ' one and taking two gives Client and Archive.
        types.FillPage(1, 2)
        Assert.Equal({"Client", "Archive"}, Names(types, Function(c As xCompanyTypes) c.CompanyTypeName))

        Dim byShow As New vwCompanyTypeByBlnShowCollection()
        Assert.Equal(2, byShow.GetRecordCount(False))
        ' Filter is SQL added to the view's own condition, naming columns through the TM1 alias;
        ' dropping Archive leaves Supplier, hidden just above, as the only hidden type.
        byShow.Filter = "TM1.[CompanyTypeName] <> 'Archive'"
        byShow.Fill(False)
        Assert.Equal("Supplier", Assert.Single(byShow.Cast(Of vwCompanyTypeByBlnShow)).CompanyTypeName)
        Assert.False(byShow(0).CompanyTypeShow)
        Dim shown As New vwCompanyTypeByBlnShowCollection()
        ' Shown types come back by name, Agent then Client, so skipping one yields Client although
        ' Client was saved first.
        shown.FillPage(True, 1, 1)
        Assert.Equal({"Client"}, Names(shown, Function(c As vwCompanyTypeByBlnShow) c.CompanyTypeName))

        Dim found As New vwCompanyTypesCollection()
        ' Only Agent matches among the shown types, and the lower-case "a" still finds it, so the
        ' match ignores case.
        Assert.Equal(1, found.GetRecordCount("a", True))
        found.Fill("", False)
        Assert.Equal({"Archive", "Supplier"}, Names(found, Function(c As vwCompanyTypes) c.CompanyTypeName))
        Dim window As New vwCompanyTypesCollection()
        window.Filter = "TM1.[CompanyTypeName] <> 'Client'"
        window.FillPage("", True, 0, 5)
        Assert.Equal(agent, Assert.Single(window.Cast(Of vwCompanyTypes)).CompanyTypeID)

        type.Delete()
        Assert.Equal(3, types.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CompaniesAreFoundByCodeNameTypeAndFlags()
        Dim supplier As Long = AddType("Supplier", True)
        Dim hidden As Long = AddType("Archive", False)
        Dim acme As Long = AddCompany("AC1", "Acme", supplier)
        AddCompany("AC2", "Acorn", supplier, isActive:=False)
        AddCompany("BO1", "Bolt", supplier)
        AddCompany("AC3", "Acme Old", hidden)

        ' The first text matches codes regardless of case: AC1, AC2 and AC3 all count, whatever
        ' their active flag or type.
        Dim s As New sCompaniesCollection()
        Assert.Equal(3, s.GetRecordCount("ac", ""))
        s.Fill("AC", "Acme")
        Assert.Equal({"Acme", "Acme Old"}, Names(s, Function(c As sCompanies) c.xCompaniesRow.CompanyName))
        Assert.Equal(acme, s(0).CompanyID)
        Dim sPage As New sCompaniesCollection()
        sPage.Filter = "TM1.[CompanyIsActive] = 1"
        sPage.FillPage("ac", "", 1, 5)
        Assert.Equal({"Acme Old"}, Names(sPage, Function(c As sCompanies) c.xCompaniesRow.CompanyName))

        Dim byName As New vwCompaniesByNameCollection()
        Assert.Equal(4, byName.GetRecordCount(""))
        ' This view sorts by name, Acme, Acme Old, Acorn, so skipping one and taking two gives the
        ' last pair.
        byName.FillPage("ac", 1, 2)
        Assert.Equal({"Acme Old", "Acorn"}, Names(byName, Function(c As vwCompaniesByName) c.CompanyName))
        Dim byNames As New vwCompaniesByNameCollection()
        byNames.Filter = "TM1.[CompanyCode] <> 'AC1'"
        byNames.Fill("Acme")
        Assert.Equal({"Acme Old"}, Names(byNames, Function(c As vwCompaniesByName) c.CompanyName))

        Dim active As New vwCompaniesCollection()
        ' Arguments are code, name and type-name texts, then two flags; "sup" with both flags true
        ' keeps Acme and Bolt, as Acorn is inactive and Acme Old has the Archive type.
        active.Fill("", "", "sup", True, True)
        Assert.Equal({"Acme", "Bolt"}, Names(active, Function(c As vwCompanies) c.CompanyName))
        Assert.Equal("Supplier", active(0).CompanyTypeName)
        Assert.Equal(supplier, active(0).CompanyTypeID)
        ' These counts fix the flag order, company active then type shown: (False, True) finds
        ' only Acorn and (True, False) only Acme Old, whereas the reverse meanings would give zero
        ' for the second.
        Assert.Equal(1, active.GetRecordCount("AC", "", "", False, True))
        Assert.Equal(1, active.GetRecordCount("", "Acme", "", True, False))
        Assert.Equal(0, active.GetRecordCount("BO", "", "Arch", True, True))
        Dim window As New vwCompaniesCollection()
        window.Filter = "TM1.[CompanyCode] <> 'AC1'"
        window.FillPage("", "", "", True, True, 0, 5)
        Assert.Equal({"Bolt"}, Names(window, Function(c As vwCompanies) c.CompanyName))
    End Sub

    <Fact>
    Public Sub AStaleCompanyIsRefused()
        Dim id As Long = AddCompany("AC", "Acme", AddType("Supplier", True))
        Dim stale As New xCompanies()
        stale.Fill(id)
        Dim fresh As New xCompanies()
        fresh.Fill(id)
        fresh.CompanyName = "Acme Ltd"
        fresh.Update()
        stale.CompanyName = "Acme Pty"
        ' Both objects read the row before fresh saved, so stale's remembered values no longer
        ' match; its Update raises DataChangedException and the re-read keeps fresh's name.
        Assert.Throws(Of Deklarit.DataChangedException)(Sub() stale.Update())
        Dim reread As New xCompanies()
        reread.Fill(id)
        Assert.Equal("Acme Ltd", reread.CompanyName)
    End Sub
End Class
