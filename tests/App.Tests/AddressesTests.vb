Imports Microsoft.Data.Sqlite

Public Class AddressesTests
    Inherits DatabaseTest

    Private Structure Places
        Public AddressTypeID, SuburbID, StateID, PostcodeID, CountryID As Long
    End Structure

    Private Shared Function AddType(name As String, show As Boolean) As Long
        Dim ds As New xAddressTypesDataSet()
        Dim row As xAddressTypesDataSet.xAddressTypesRow = ds.xAddressTypes.NewxAddressTypesRow()
        row.AddressTypeName = name
        row.AddressTypeShow = show
        ds.xAddressTypes.AddxAddressTypesRow(row)
        Dim adapter As IxAddressTypesDataAdapter = New xAddressTypesDataAdapter()
        adapter.Update(ds)
        Return row.AddressTypeID
    End Function

    Private Shared Function AddSuburb(name As String) As Long
        Dim ds As New xSuburbsDataSet()
        Dim row As xSuburbsDataSet.xSuburbsRow = ds.xSuburbs.NewxSuburbsRow()
        row.SuburbName = name
        ds.xSuburbs.AddxSuburbsRow(row)
        Dim adapter As IxSuburbsDataAdapter = New xSuburbsDataAdapter()
        adapter.Update(ds)
        Return row.SuburbID
    End Function

    Private Shared Function AddState(name As String) As Long
        Dim ds As New xStatesDataSet()
        Dim row As xStatesDataSet.xStatesRow = ds.xStates.NewxStatesRow()
        row.StateName = name
        ds.xStates.AddxStatesRow(row)
        Dim adapter As IxStatesDataAdapter = New xStatesDataAdapter()
        adapter.Update(ds)
        Return row.StateID
    End Function

    Private Shared Function AddPostcode(number As String) As Long
        Dim ds As New xPostcodesDataSet()
        Dim row As xPostcodesDataSet.xPostcodesRow = ds.xPostcodes.NewxPostcodesRow()
        row.PostcodeNumber = number
        ds.xPostcodes.AddxPostcodesRow(row)
        Dim adapter As IxPostcodesDataAdapter = New xPostcodesDataAdapter()
        adapter.Update(ds)
        Return row.PostcodeID
    End Function

    Private Shared Function AddCountry(code As String, name As String) As Long
        Dim ds As New xCountriesDataSet()
        Dim row As xCountriesDataSet.xCountriesRow = ds.xCountries.NewxCountriesRow()
        row.CountryCode = code
        row.CountryName = name
        ds.xCountries.AddxCountriesRow(row)
        Dim adapter As IxCountriesDataAdapter = New xCountriesDataAdapter()
        adapter.Update(ds)
        Return row.CountryID
    End Function

    Private Shared Function AddPlaces(tag As String) As Places
        Return New Places With {.AddressTypeID = AddType(tag & " type", True), .SuburbID = AddSuburb(tag & " suburb"),
            .StateID = AddState(tag & " state"), .PostcodeID = AddPostcode(tag & "00"), .CountryID = AddCountry(tag, tag & " land")}
    End Function

    ''' <summary>
    ''' xCompanies' adapter belongs to another entity group, so the company goes in as plain SQL;
    ''' an adapter has built the database by then.
    ''' </summary>
    Private Shared Function AddCompany(name As String) As Long
        Using connection As New SqliteConnection(Configuration.ConnectionString)
            connection.Open()
            Dim command As SqliteCommand = connection.CreateCommand()
            command.CommandText = "INSERT INTO xCompanies (CompanyName) VALUES (@name); SELECT last_insert_rowid()"
            command.Parameters.AddWithValue("@name", name)
            Return CLng(command.ExecuteScalar())
        End Using
    End Function

    Private Shared Function AddAddress(line1 As String, places As Places, companyID As Long) As Long
        Dim ds As New xAddressesDataSet()
        Dim row As xAddressesDataSet.xAddressesRow = ds.xAddresses.NewxAddressesRow()
        row.AddressLine1 = line1
        row.AddressLine2 = ""
        row.AddressTypeID = places.AddressTypeID
        row.SuburbID = places.SuburbID
        row.StateID = places.StateID
        row.PostcodeID = places.PostcodeID
        row.CountryID = places.CountryID
        row.CompanyID = companyID
        ds.xAddresses.AddxAddressesRow(row)
        Dim adapter As IxAddressesDataAdapter = New xAddressesDataAdapter()
        adapter.Update(ds)
        Return row.AddressID
    End Function

    ''' <summary>
    ''' The key's fill, count and page find the first and third address but not the second, which
    ''' refers to other places and another company.
    ''' </summary>
    Private Shared Sub AssertListedBy(fill As Func(Of xAddressesDataSet, Long, Integer), count As Func(Of Long, Integer),
                                      page As Func(Of xAddressesDataSet, Long, Integer, Integer, Integer), key As Long, first As Long, third As Long)
        Assert.Equal(2, count(key))
        Dim all As New xAddressesDataSet()
        Assert.Equal(2, fill(all, key))
        Assert.Equal(first, all.xAddresses(0).AddressID)
        Assert.Equal(third, all.xAddresses(1).AddressID)
        Dim rest As New xAddressesDataSet()
        page(rest, key, 1, 5)
        Assert.Equal(1, rest.xAddresses.Count)
        Assert.Equal(third, rest.xAddresses(0).AddressID)
    End Sub

    <Fact>
    Public Sub AddressesAreKeptWithTheirPlacesAndListedByEachKey()
        Dim home As Places = AddPlaces("A")
        Dim away As Places = AddPlaces("B")
        Dim company As Long = AddCompany("Acme")
        Dim first As Long = AddAddress("1 High St", home, company)
        AddAddress("2 Low Rd", away, AddCompany("Other"))
        Dim third As Long = AddAddress("3 High St", home, company)

        Dim adapter As IxAddressesDataAdapter = New xAddressesDataAdapter()
        Assert.Equal(3, adapter.GetRecordCount())
        AssertListedBy(AddressOf adapter.FillByCompanyID, AddressOf adapter.GetRecordCountByCompanyID, AddressOf adapter.FillPageByCompanyID, company, first, third)
        AssertListedBy(AddressOf adapter.FillByAddressTypeID, AddressOf adapter.GetRecordCountByAddressTypeID, AddressOf adapter.FillPageByAddressTypeID, home.AddressTypeID, first, third)
        AssertListedBy(AddressOf adapter.FillBySuburbID, AddressOf adapter.GetRecordCountBySuburbID, AddressOf adapter.FillPageBySuburbID, home.SuburbID, first, third)
        AssertListedBy(AddressOf adapter.FillByStateID, AddressOf adapter.GetRecordCountByStateID, AddressOf adapter.FillPageByStateID, home.StateID, first, third)
        AssertListedBy(AddressOf adapter.FillByPostcodeID, AddressOf adapter.GetRecordCountByPostcodeID, AddressOf adapter.FillPageByPostcodeID, home.PostcodeID, first, third)
        AssertListedBy(AddressOf adapter.FillByCountryID, AddressOf adapter.GetRecordCountByCountryID, AddressOf adapter.FillPageByCountryID, home.CountryID, first, third)

        Dim ds As New xAddressesDataSet()
        Assert.True(adapter.FillByAddressID(ds, first))
        Dim row As xAddressesDataSet.xAddressesRow = ds.xAddresses(0)
        Assert.Equal("1 High St", row.AddressLine1)
        Assert.Equal(company, row.CompanyID)
        row.AddressLine2 = "Level 2"
        row.SuburbID = away.SuburbID
        adapter.Update(ds)
        Dim reread As New xAddressesDataSet()
        adapter.Fill(reread, first)
        Assert.Equal("Level 2", reread.xAddresses(0).AddressLine2)
        Assert.Equal(away.SuburbID, reread.xAddresses(0).SuburbID)

        reread.xAddresses(0).Delete()
        adapter.Update(reread)
        Assert.False(adapter.FillByAddressID(New xAddressesDataSet(), first))
        Assert.Equal(1, adapter.GetRecordCountByCompanyID(company))
    End Sub

    <Fact>
    Public Sub CompanyAddressesAreListedWithTheNamesOfTheirPlaces()
        Dim places As Places = AddPlaces("A")
        Dim company As Long = AddCompany("Acme")
        Dim id As Long = AddAddress("1 High St", places, company)
        AddAddress("2 Low Rd", places, AddCompany("Other"))
        Dim bare As New xAddressesDataSet()
        Dim row As xAddressesDataSet.xAddressesRow = bare.xAddresses.NewxAddressesRow()
        row.AddressLine1 = "PO Box 9"
        row.CompanyID = company
        bare.xAddresses.AddxAddressesRow(row)
        Call New xAddressesDataAdapter().Update(bare)

        Dim search As IvwAddressDataAdapter = New vwAddressDataAdapter()
        Assert.Equal(2, search.GetRecordCount(CInt(company)))
        Dim ds As New vwAddressDataSet()
        Assert.Equal(2, search.Fill(ds, CInt(company)))
        Dim listed As vwAddressDataSet.xAddressesRow = ds.xAddresses(0)
        Assert.Equal(id, listed.AddressID)
        Assert.Equal("1 High St", listed.AddressLine1)
        Assert.Equal("A type", listed.AddressTypeName)
        Assert.Equal(places.AddressTypeID, listed.AddressTypeID)
        Assert.Equal("A suburb", listed.SuburbName)
        Assert.Equal("A state", listed.StateName)
        Assert.Equal("A00", listed.PostcodeNumber)
        Assert.Equal("A land", listed.CountryName)
        ' An address without places is still listed, with no names.
        Assert.Equal("PO Box 9", ds.xAddresses(1).AddressLine1)
        Assert.True(ds.xAddresses(1).IsNull("SuburbName"))
        Assert.True(ds.xAddresses(1).IsNull("CountryName"))
    End Sub

    <Fact>
    Public Sub PlacesAreKeptAndFoundThroughTheirSearches()
        AddType("Postal", True)
        Dim street As Long = AddType("Street", True)
        AddType("Old", False)
        Dim types As IvwAddressTypesDataAdapter = New vwAddressTypesDataAdapter()
        Assert.Equal(2, types.GetRecordCount("", True))
        Dim shown As New vwAddressTypesDataSet()
        types.Fill(shown, "st", True)
        Assert.Equal(street, shown.xAddressTypes(0).AddressTypeID)
        Assert.Equal(1, shown.xAddressTypes.Count)
        Assert.Equal(0, types.GetRecordCount("Old", True))
        Dim hidden As New vwAddressTypesDataSet()
        types.Fill(hidden, "", False)
        Assert.Equal("Old", hidden.xAddressTypes(0).AddressTypeName)
        Assert.False(hidden.xAddressTypes(0).AddressTypeShow)

        Dim typeAdapter As IxAddressTypesDataAdapter = New xAddressTypesDataAdapter()
        Dim streetRow As New xAddressTypesDataSet()
        typeAdapter.Fill(streetRow, street)
        streetRow.xAddressTypes(0).AddressTypeShow = False
        typeAdapter.Update(streetRow)
        Assert.Equal(2, types.GetRecordCount("", False))

        Dim carlton As Long = AddSuburb("Carlton")
        AddSuburb("Richmond")
        AddSuburb("Ringwood")
        Dim suburbs As IvwSuburbsDataAdapter = New vwSuburbsDataAdapter()
        Dim found As New vwSuburbsDataSet()
        Assert.Equal(2, suburbs.Fill(found, "ri"))
        Assert.Equal("Richmond", found.xSuburbs(0).SuburbName)
        Assert.Equal("Ringwood", found.xSuburbs(1).SuburbName)
        Dim keys As IvwcSuburbsDataAdapter = New vwcSuburbsDataAdapter()
        Assert.Equal(1, keys.GetRecordCount("Carl"))
        Dim keyRows As New vwcSuburbsDataSet()
        keys.Fill(keyRows, "carl")
        Assert.Equal(carlton, keyRows.xSuburbs(0).SuburbID)
        Assert.Equal(0, keys.GetRecordCount("Fitzroy"))

        AddPostcode("3121")
        Dim darwin As Long = AddPostcode("0800")
        Dim postcodes As IvwPostcodesDataAdapter = New vwPostcodesDataAdapter()
        Dim codes As New vwPostcodesDataSet()
        Assert.Equal(1, postcodes.Fill(codes, "08"))
        Assert.Equal("0800", codes.xPostcodes(0).PostcodeNumber)
        Assert.Equal(darwin, codes.xPostcodes(0).PostcodeID)
        Dim postcodeAdapter As IxPostcodesDataAdapter = New xPostcodesDataAdapter()
        Dim darwinRow As New xPostcodesDataSet()
        Assert.True(postcodeAdapter.FillByPostcodeID(darwinRow, darwin))
        darwinRow.xPostcodes(0).Delete()
        postcodeAdapter.Update(darwinRow)
        Assert.Equal(1, postcodeAdapter.GetRecordCount())

        AddCountry("AU", "Australia")
        AddCountry("AT", "Austria")
        Dim nz As Long = AddCountry("NZ", "New Zealand")
        Dim countries As IvwCountriesDataAdapter = New vwCountriesDataAdapter()
        Assert.Equal(2, countries.GetRecordCount("a", "aus"))
        Assert.Equal(0, countries.GetRecordCount("NZ", "Aus"))
        Dim byCode As New vwCountriesDataSet()
        countries.Fill(byCode, "AU", "")
        Assert.Equal("Australia", byCode.xCountries(0).CountryName)
        Assert.Equal(1, byCode.xCountries.Count)
        Dim byName As New vwCountriesDataSet()
        countries.Fill(byName, "", "new")
        Assert.Equal(nz, byName.xCountries(0).CountryID)
        Assert.Equal("NZ", byName.xCountries(0).CountryCode)
    End Sub

    <Fact>
    Public Sub PagesAreWindowsOfTheOrderedRows()
        For Each name As String In {"E", "C", "A", "D", "B"}
            AddSuburb(name)
        Next
        Dim suburbs As IvwSuburbsDataAdapter = New vwSuburbsDataAdapter()
        Dim names As New List(Of String)
        For start As Integer = 0 To 4 Step 2
            Dim page As New vwSuburbsDataSet()
            Assert.Equal(If(start = 4, 1, 2), suburbs.FillPage(page, "", start, 2))
            For Each row As vwSuburbsDataSet.xSuburbsRow In page.xSuburbs
                names.Add(row.SuburbName)
            Next
        Next
        Assert.Equal({"A", "B", "C", "D", "E"}, names.ToArray())

        Dim adapter As IxSuburbsDataAdapter = New xSuburbsDataAdapter()
        Dim firstTwo As New xSuburbsDataSet()
        Assert.Equal(2, adapter.FillPage(firstTwo, 0, 2))
        Assert.Equal("E", firstTwo.xSuburbs(0).SuburbName)
        Assert.Equal("C", firstTwo.xSuburbs(1).SuburbName)
    End Sub

    <Fact>
    Public Sub StaleAddressesAreRefused()
        Dim places As Places = AddPlaces("A")
        Dim id As Long = AddAddress("1 High St", places, AddCompany("Acme"))
        Dim adapter As IxAddressesDataAdapter = New xAddressesDataAdapter()
        Dim stale As New xAddressesDataSet()
        adapter.Fill(stale, id)
        Dim other As New xAddressesDataSet()
        adapter.Fill(other, id)
        other.xAddresses(0).PostcodeID = AddPostcode("3000")
        adapter.Update(other)

        stale.xAddresses(0).AddressLine1 = "1A High St"
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))
        stale.xAddresses(0).Delete()
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))
        Assert.True(adapter.FillByAddressID(New xAddressesDataSet(), id))
    End Sub

    <Fact>
    Public Sub AddressesNeedTheirPlacesAndKeepThemInUse()
        Dim places As Places = AddPlaces("A")
        Dim company As Long = AddCompany("Acme")
        AddAddress("1 High St", places, company)
        Dim adapter As IxAddressesDataAdapter = New xAddressesDataAdapter()

        Dim lost As New Places With {.AddressTypeID = places.AddressTypeID, .SuburbID = places.SuburbID + 100, .StateID = places.StateID,
            .PostcodeID = places.PostcodeID, .CountryID = places.CountryID}
        Assert.Throws(Of Deklarit.ForeignKeyNotFoundException)(Function() AddAddress("2 Nowhere Rd", lost, company))
        Assert.Equal(1, adapter.GetRecordCount())

        Dim countryAdapter As IxCountriesDataAdapter = New xCountriesDataAdapter()
        Dim country As New xCountriesDataSet()
        countryAdapter.Fill(country, places.CountryID)
        country.xCountries(0).Delete()
        Assert.Throws(Of Deklarit.InvalidDeleteException)(Function() countryAdapter.Update(country))
        Assert.True(countryAdapter.FillByCountryID(New xCountriesDataSet(), places.CountryID))
    End Sub
End Class
