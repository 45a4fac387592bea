Imports PhoneMonitoringBO

Public Class AddressesTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Holds the five keys an address refers to besides its company. Being a Structure, it is
    ''' copied on assignment, which lets the foreign key test change one key without touching the
    ''' set it came from.
    ''' </summary>
    Private Structure Places
        Public AddressTypeID, SuburbID, StateID, PostcodeID, CountryID As Long
    End Structure

    ''' <summary>
    ''' Saves a new type and returns the key read after Update; the tests treat that key as the
    ''' stored row's, so the save must set it.
    ''' </summary>
    Private Shared Function AddType(name As String, show As Boolean) As Long
        Dim type As New xAddressTypes() With {.AddressTypeName = name, .AddressTypeShow = show}
        type.Update()
        Return type.AddressTypeID
    End Function

    Private Shared Function AddSuburb(name As String) As Long
        Dim suburb As New xSuburbs() With {.SuburbName = name}
        suburb.Update()
        Return suburb.SuburbID
    End Function

    Private Shared Function AddState(name As String) As Long
        Dim state As New xStates() With {.StateName = name}
        state.Update()
        Return state.StateID
    End Function

    Private Shared Function AddPostcode(number As String) As Long
        Dim postcode As New xPostcodes() With {.PostcodeNumber = number}
        postcode.Update()
        Return postcode.PostcodeID
    End Function

    Private Shared Function AddCountry(code As String, name As String) As Long
        Dim country As New xCountries() With {.CountryCode = code, .CountryName = name}
        country.Update()
        Return country.CountryID
    End Function

    ''' <summary>
    ''' Builds one full set of places from a tag. Tag "A" gives type "A type" (shown), suburb "A
    ''' suburb", state "A state", postcode "A00" and country code "A" named "A land", which are the
    ''' names the view test checks.
    ''' </summary>
    Private Shared Function AddPlaces(tag As String) As Places
        Return New Places With {.AddressTypeID = AddType(tag & " type", True), .SuburbID = AddSuburb(tag & " suburb"),
            .StateID = AddState(tag & " state"), .PostcodeID = AddPostcode(tag & "00"), .CountryID = AddCountry(tag, tag & " land")}
    End Function

    ''' <summary>
    ''' xCompanies belongs to another entity group, so the company goes in as plain SQL.
    ''' </summary>
    Private Shared Function AddCompany(name As String) As Long
        ' The key returned is whatever Execute yields for this insert; the tests pass it to
        ' addresses as CompanyID.
        Return Execute("INSERT INTO xCompanies (CompanyName) VALUES ('" & name & "')")
    End Function

    ''' <summary>
    ''' Leading rows make each table's keys start at another number, so that a key read from or
    ''' sent to the wrong column finds another row or none.
    ''' </summary>
    Private Shared Sub StaggerKeys()
        ' Address types get one '-' row, suburbs two, states three, postcodes four, countries five
        ' and companies six. Addresses get none.
        Execute("INSERT INTO xAddressTypes (AddressTypeName) VALUES ('-'); INSERT INTO xSuburbs (SuburbName) VALUES ('-'), ('-');" &
                " INSERT INTO xStates (StateName) VALUES ('-'), ('-'), ('-'); INSERT INTO xPostcodes (PostcodeNumber) VALUES ('-'), ('-'), ('-'), ('-');" &
                " INSERT INTO xCountries (CountryName) VALUES ('-'), ('-'), ('-'), ('-'), ('-'); INSERT INTO xCompanies (CompanyName) VALUES ('-'), ('-'), ('-'), ('-'), ('-'), ('-')")
    End Sub

    ''' <summary>
    ''' Every key in places and companyID must name a stored row, or Update throws, as the last test
    ''' shows.
    ''' </summary>
    Private Shared Function AddAddress(line1 As String, places As Places, companyID As Long) As Long
        Dim address As New xAddresses() With {.AddressLine1 = line1, .AddressLine2 = "", .AddressTypeID = places.AddressTypeID,
            .SuburbID = places.SuburbID, .StateID = places.StateID, .PostcodeID = places.PostcodeID, .CountryID = places.CountryID, .CompanyID = companyID}
        address.Update()
        Return address.AddressID
    End Function

    ''' <summary>
    ''' The key's count, fill and page (from row 1) find the first and third address but not the
    ''' second, which refers to other places and another company.
    ''' </summary>
    Private Shared Sub AssertListedBy(count As Func(Of xAddressesCollection, Integer), fill As Func(Of xAddressesCollection, Integer),
                                      page As Func(Of xAddressesCollection, Integer), first As Long, third As Long)
        ' Each lambda gets its own new collection, so count, fill and page never see each other's
        ' rows.
        Assert.Equal(2, count(New xAddressesCollection()))
        Dim all As New xAddressesCollection()
        Assert.Equal(2, fill(all))
        Assert.Equal({first, third}, all.Cast(Of xAddresses)().Select(Function(a) a.AddressID).ToArray())
        Dim rest As New xAddressesCollection()
        ' The page lambdas start at row 1 with room for 5. The start is counted from 0, so of the
        ' two matches only the later one, third, is left.
        Assert.Equal(1, page(rest))
        Assert.Equal(third, rest(0).AddressID)
    End Sub

    <Fact>
    Public Sub AddressesAreKeptWithTheirPlacesAndListedByEachKey()
        StaggerKeys()
        ' home and away differ in every place, and second also has its own company, so each key
        ' filter below leaves second out.
        Dim home As Places = AddPlaces("A")
        Dim away As Places = AddPlaces("B")
        Dim company As Long = AddCompany("Acme")
        Dim first As Long = AddAddress("1 High St", home, company)
        Dim second As Long = AddAddress("2 Low Rd", away, AddCompany("Other"))
        Dim third As Long = AddAddress("3 High St", home, company)

        Dim addresses As New xAddressesCollection()
        Assert.Equal(3, addresses.GetRecordCount())
        Assert.Equal(3, New xAddressesCollection().Fill())
        ' Start 1 and size 1 skip one row and take one, so the page holds second, the middle
        ' address in the order they were added.
        Assert.Equal(1, addresses.FillPage(1, 1))
        Assert.Equal(second, addresses(0).AddressID)
        AssertListedBy(Function(c) c.GetRecordCountByCompanyID(company), Function(c) c.FillByCompanyID(company), Function(c) c.FillPageByCompanyID(company, 1, 5), first, third)
        AssertListedBy(Function(c) c.GetRecordCountByAddressTypeID(home.AddressTypeID), Function(c) c.FillByAddressTypeID(home.AddressTypeID), Function(c) c.FillPageByAddressTypeID(home.AddressTypeID, 1, 5), first, third)
        AssertListedBy(Function(c) c.GetRecordCountBySuburbID(home.SuburbID), Function(c) c.FillBySuburbID(home.SuburbID), Function(c) c.FillPageBySuburbID(home.SuburbID, 1, 5), first, third)
        AssertListedBy(Function(c) c.GetRecordCountByStateID(home.StateID), Function(c) c.FillByStateID(home.StateID), Function(c) c.FillPageByStateID(home.StateID, 1, 5), first, third)
        AssertListedBy(Function(c) c.GetRecordCountByPostcodeID(home.PostcodeID), Function(c) c.FillByPostcodeID(home.PostcodeID), Function(c) c.FillPageByPostcodeID(home.PostcodeID, 1, 5), first, third)
        AssertListedBy(Function(c) c.GetRecordCountByCountryID(home.CountryID), Function(c) c.FillByCountryID(home.CountryID), Function(c) c.FillPageByCountryID(home.CountryID, 1, 5), first, third)

        Dim address As New xAddresses()
        address.Fill(first)
        Assert.Equal("1 High St", address.AddressLine1)
        Assert.Equal(company, address.CompanyID)
        ' This changes a plain column and a foreign key; away's suburb exists, so Update accepts
        ' it.
        address.AddressLine2 = "Level 2"
        address.SuburbID = away.SuburbID
        address.Update()
        ' A fresh object reads the row back, so the checks see what was stored, not the edited
        ' object.
        Dim reread As New xAddresses()
        reread.Fill(first)
        Assert.Equal("Level 2", reread.AddressLine2)
        Assert.Equal(away.SuburbID, reread.SuburbID)

        ' After the delete Acme has only third, and reading first again throws
        ' DataNotFoundException.
        reread.Delete()
        Assert.Equal(1, addresses.GetRecordCountByCompanyID(company))
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() reread.Fill(first))
    End Sub

    <Fact>
    Public Sub CompanyAddressesAreListedWithTheNamesOfTheirPlaces()
        StaggerKeys()
        Dim places As Places = AddPlaces("A")
        Dim company As Long = AddCompany("Acme")
        Dim id As Long = AddAddress("1 High St", places, company)
        AddAddress("2 Low Rd", places, AddCompany("Other"))
        ' Only a company is set: no places and no second line.
        Dim bare As New xAddresses() With {.AddressLine1 = "PO Box 9", .CompanyID = company}
        bare.Update()

        Dim found As New vwAddressCollection()
        ' The view takes the company key as an Integer, so the Long is narrowed with CInt. It
        ' counts the two Acme addresses and leaves out Other's.
        Assert.Equal(2, found.GetRecordCount(CInt(company)))
        Assert.Equal(2, found.Fill(CInt(company)))
        Dim listed As vwAddress = found.Item(0)
        Assert.Equal(id, listed.AddressID)
        Assert.Equal("1 High St", listed.AddressLine1)
        Assert.Equal("A type", listed.AddressTypeName)
        Assert.Equal(places.AddressTypeID, listed.AddressTypeID)
        Assert.Equal("A suburb", listed.SuburbName)
        Assert.Equal("A state", listed.StateName)
        Assert.Equal("A00", listed.PostcodeNumber)
        Assert.Equal("A land", listed.CountryName)
        Assert.Equal("PO Box 9", found.Item(1).AddressLine1)
        ' An address without places is still listed, with no names.
        Dim placeless As New vwAddressCollection() With {.Filter = "T3.[SuburbName] IS NULL AND T6.[CountryName] IS NULL"}
        Assert.Equal(1, placeless.FillPage(CInt(company), 0, 5))
        Assert.Equal(bare.AddressID, placeless.Item(0).AddressID)
    End Sub

    <Fact>
    Public Sub AddressTypesAreKeptAndFoundByNameAndShow()
        AddType("Postal", True)
        Dim street As Long = AddType("Street", True)
        AddType("Old", False)
        Dim types As New xAddressTypesCollection()
        Assert.Equal(3, types.GetRecordCount())
        Assert.Equal(3, New xAddressTypesCollection().Fill())
        ' Rows come in the order they were added, so start 1 and size 1 give Street, and
        ' Assert.Single checks that only one row came back.
        types.FillPage(1, 1)
        Assert.Equal(street, Assert.Single(types.Cast(Of xAddressTypes)).AddressTypeID)

        Dim shown As New vwAddressTypesCollection()
        ' Names match from their start, regardless of case, and "" matches every name. The Boolean
        ' picks types whose show flag equals it, so "" and True count Postal and Street but not
        ' Old.
        Assert.Equal(2, shown.GetRecordCount("", True))
        Assert.Equal(0, shown.GetRecordCount("Old", True))
        ' Postal contains "st" but does not begin with it, so only Street matches.
        Assert.Equal(1, shown.Fill("st", True))
        Assert.Equal(street, shown(0).AddressTypeID)
        Dim postal As New vwAddressTypesCollection() With {.Filter = "TM1.[AddressTypeName] <> 'Street'"}
        Assert.Equal(1, postal.FillPage("", True, 0, 5))
        Assert.Equal("Postal", postal(0).AddressTypeName)
        Assert.True(postal(0).AddressTypeShow)

        Dim type As New xAddressTypes()
        type.Fill(street)
        type.AddressTypeShow = False
        type.Update()
        ' With Street no longer shown, False now counts Old and Street.
        Assert.Equal(2, shown.GetRecordCount("", False))
        type.Delete()
        Assert.Equal(2, types.GetRecordCount())
    End Sub

    <Fact>
    Public Sub SuburbsAreKeptAndFoundByName()
        Dim carlton As Long = AddSuburb("Carlton")
        Dim richmond As Long = AddSuburb("Richmond")
        AddSuburb("Ringwood")
        ' found keeps this filter throughout, so Ringwood, which "ri" would also match, never
        ' counts.
        Dim found As New vwSuburbsCollection() With {.Filter = "TM1.[SuburbName] <> 'Ringwood'"}
        Assert.Equal(1, found.GetRecordCount("ri"))
        Assert.Equal(1, found.Fill("ri"))
        Assert.Equal("Richmond", found(0).SuburbName)
        Dim keys As New vwcSuburbsCollection()
        Assert.Equal(1, keys.GetRecordCount("Carl"))
        Assert.Equal(0, keys.GetRecordCount("Fitzroy"))
        ' Lower-case "carl" still finds Carlton.
        keys.Fill("carl")
        Assert.Equal(carlton, keys(0).SuburbID)
        Dim others As New vwcSuburbsCollection() With {.Filter = "TM1.[SuburbName] <> 'Ringwood'"}
        Assert.Equal(1, others.FillPage("ri", 0, 5))
        Assert.Equal(richmond, others(0).SuburbID)

        Dim suburbs As New xSuburbsCollection()
        Assert.Equal(3, suburbs.Fill())
        Dim suburb As New xSuburbs()
        suburb.Fill(carlton)
        suburb.SuburbName = "Carlton North"
        suburb.Update()
        ' The renamed "Carlton North" now begins with "carlton n".
        Assert.Equal(1, found.GetRecordCount("carlton n"))
        suburb.Delete()
        Assert.Equal(2, suburbs.GetRecordCount())
    End Sub

    <Fact>
    Public Sub PostcodesAreKeptAndFoundByNumber()
        AddPostcode("3121")
        Dim darwin As Long = AddPostcode("0800")
        Dim found As New vwPostcodesCollection()
        ' Only 0800 begins with "08".
        Assert.Equal(1, found.GetRecordCount("08"))
        Assert.Equal(1, found.Fill("08"))
        Assert.Equal(darwin, found(0).PostcodeID)
        Assert.Equal("0800", found(0).PostcodeNumber)
        Dim others As New vwPostcodesCollection() With {.Filter = "TM1.[PostcodeNumber] <> '0800'"}
        Assert.Equal(1, others.FillPage("", 0, 5))
        Assert.Equal("3121", others(0).PostcodeNumber)

        Dim postcodes As New xPostcodesCollection()
        Assert.Equal(2, postcodes.GetRecordCount())
        Assert.Equal(2, New xPostcodesCollection().Fill())
        ' Start 1 and size 1 give the second postcode added, 0800.
        postcodes.FillPage(1, 1)
        Assert.Equal(darwin, Assert.Single(postcodes.Cast(Of xPostcodes)).PostcodeID)
        Dim postcode As New xPostcodes()
        postcode.Fill(darwin)
        postcode.PostcodeNumber = "0810"
        postcode.Update()
        Assert.Equal(1, found.GetRecordCount("081"))
        postcode.Delete()
        Assert.Equal(1, postcodes.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CountriesAreKeptAndFoundByCodeAndName()
        AddCountry("AU", "Australia")
        Dim austria As Long = AddCountry("AT", "Austria")
        Dim nz As Long = AddCountry("NZ", "New Zealand")
        ' Both arguments must match from the start. "a" matches codes AU and AT, and "aus" matches
        ' Australia and Austria, so dropping AT leaves Australia alone. No country meets both "NZ"
        ' and "Aus".
        Dim found As New vwCountriesCollection() With {.Filter = "TM1.[CountryCode] <> 'AT'"}
        Assert.Equal(1, found.GetRecordCount("a", "aus"))
        Assert.Equal(0, found.GetRecordCount("NZ", "Aus"))
        Assert.Equal(1, found.Fill("a", "aus"))
        Assert.Equal("Australia", found(0).CountryName)
        Dim byName As New vwCountriesCollection()
        ' An empty code matches every code, so the name alone decides.
        Assert.Equal(1, byName.FillPage("", "new", 0, 5))
        Assert.Equal(nz, byName(0).CountryID)
        Assert.Equal("NZ", byName(0).CountryCode)

        Dim countries As New xCountriesCollection()
        Assert.Equal(3, countries.GetRecordCount())
        Assert.Equal(3, New xCountriesCollection().Fill())
        ' Start 1 and size 1 give the second country added, Austria.
        countries.FillPage(1, 1)
        Assert.Equal(austria, Assert.Single(countries.Cast(Of xCountries)).CountryID)
        Dim country As New xCountries()
        country.Fill(nz)
        country.CountryName = "Aotearoa"
        country.Update()
        Assert.Equal(1, byName.GetRecordCount("", "aot"))
        country.Delete()
        Assert.Equal(2, countries.GetRecordCount())
    End Sub

    <Fact>
    Public Sub PagesAreWindowsOfTheOrderedRows()
        ' The suburbs are added out of name order, so the pages below show whether rows are sorted
        ' by name.
        For Each name As String In {"E", "C", "A", "D", "B"}
            AddSuburb(name)
        Next
        Dim names As New List(Of String)
        ' Starts 0, 2 and 4 with size 2 walk the five rows. The pages hold 2, 2 and 1 row and
        ' together give A to E, since the view sorts by name.
        For start As Integer = 0 To 4 Step 2
            Dim page As New vwSuburbsCollection()
            Assert.Equal(If(start = 4, 1, 2), page.FillPage("", start, 2))
            names.AddRange(page.Cast(Of vwSuburbs)().Select(Function(s) s.SuburbName))
        Next
        Assert.Equal({"A", "B", "C", "D", "E"}, names.ToArray())

        ' The table collection does not sort by name: its first two rows are E and C, the first
        ' two added.
        Dim firstTwo As New xSuburbsCollection()
        Assert.Equal(2, firstTwo.FillPage(0, 2))
        Assert.Equal("E", firstTwo(0).SuburbName)
        Assert.Equal("C", firstTwo(1).SuburbName)
    End Sub

    <Fact>
    Public Sub StaleAddressesAreRefused()
        Dim id As Long = AddAddress("1 High St", AddPlaces("A"), AddCompany("Acme"))
        Dim stale As New xAddresses()
        stale.Fill(id)
        Dim other As New xAddresses()
        other.Fill(id)
        other.PostcodeID = AddPostcode("3000")
        ' other stores a new postcode, so the stored row no longer matches what stale read.
        other.Update()

        ' stale changes a column other left alone. Its Update and Delete are still both refused,
        ' and the row stays the only address.
        stale.AddressLine1 = "1A High St"
        Assert.Throws(Of Deklarit.DataChangedException)(Sub() stale.Update())
        Assert.Throws(Of Deklarit.DataChangedException)(Sub() stale.Delete())
        Assert.Equal(1, New xAddressesCollection().GetRecordCount())
    End Sub

    <Fact>
    Public Sub AddressesNeedTheirPlacesAndKeepThemInUse()
        Dim places As Places = AddPlaces("A")
        Dim company As Long = AddCompany("Acme")
        AddAddress("1 High St", places, company)

        ' lost is a copy, so raising its SuburbID leaves places as it was. The insert then names a
        ' suburb key 100 above the only one added here.
        Dim lost As Places = places
        lost.SuburbID += 100
        Assert.Throws(Of Deklarit.ForeignKeyNotFoundException)(Function() AddAddress("2 Nowhere Rd", lost, company))
        Assert.Equal(1, New xAddressesCollection().GetRecordCount())

        ' An address still uses this country, so deleting it throws InvalidDeleteException and the
        ' country stays.
        Dim country As New xCountries()
        country.Fill(places.CountryID)
        Assert.Throws(Of Deklarit.InvalidDeleteException)(Sub() country.Delete())
        Assert.Equal(1, New xCountriesCollection().GetRecordCount())
    End Sub
End Class
