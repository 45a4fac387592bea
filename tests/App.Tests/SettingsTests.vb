Public Class SettingsTests
    Inherits DatabaseTest

    Private Shared Sub AddConfiguration(key As String, value As String, pc As String)
        Dim ds As New xConfigurationsDataSet()
        Dim row As xConfigurationsDataSet.xConfigurationsRow = ds.xConfigurations.NewxConfigurationsRow()
        row.ConfigurationKey = key
        row.ConfigurationValue = value
        row.ConfigurationPC = pc
        ds.xConfigurations.AddxConfigurationsRow(row)
        Dim adapter As IxConfigurationsDataAdapter = New xConfigurationsDataAdapter()
        adapter.Update(ds)
    End Sub

    <Fact>
    Public Sub StatusValuesAreKeptAndListedByName()
        Dim ds As New xStatusDataSet()
        For Each name As String In {"Open", "Closed", "On hold"}
            Dim row As xStatusDataSet.xStatusRow = ds.xStatus.NewxStatusRow()
            row.StatusName = name
            ds.xStatus.AddxStatusRow(row)
        Next
        Dim adapter As IxStatusDataAdapter = New xStatusDataAdapter()
        adapter.Update(ds)
        Dim id As Long = ds.xStatus(0).StatusID
        Assert.True(id > 0)

        Dim one As New xStatusDataSet()
        adapter.Fill(one, id)
        one.xStatus(0).StatusName = "Opened"
        adapter.Update(one)

        Dim found As New vwStatusDataSet()
        Dim search As IvwStatusDataAdapter = New vwStatusDataAdapter()
        Assert.Equal(2, search.GetRecordCount("o"))
        search.Fill(found, "O")
        Assert.Equal(New String() {"On hold", "Opened"}, found.xStatus.Rows.Cast(Of vwStatusDataSet.xStatusRow).Select(Function(r) r.StatusName))

        one.xStatus(0).Delete()
        adapter.Update(one)
        Assert.False(adapter.FillByStatusID(New xStatusDataSet(), id))
        Assert.Equal(2, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ConfigurationsAreKeptByKeyAndPCAndFoundByEachValue()
        AddConfiguration("ReportPath", "C:\Reports", "DESK1")
        AddConfiguration("ReportCopies", "2", "DESK2")
        AddConfiguration("Theme", "Dark", "DESK1")

        Dim adapter As IxConfigurationsDataAdapter = New xConfigurationsDataAdapter()
        Dim one As New xConfigurationsDataSet()
        adapter.Fill(one, "ReportPath")
        Assert.Equal("DESK1", one.xConfigurations(0).ConfigurationPC)
        one.xConfigurations(0).ConfigurationValue = "D:\Reports"
        adapter.Update(one)
        Assert.False(adapter.FillByConfigurationKey(New xConfigurationsDataSet(), "Missing"))

        Dim search As IvwConfigurationsDataAdapter = New vwConfigurationsDataAdapter()
        Assert.Equal(2, search.GetRecordCount("report", "", ""))
        Assert.Equal(1, search.GetRecordCount("Report", "", "DESK1"))
        Assert.Equal(0, search.GetRecordCount("Report", "C:", ""))
        Dim found As New vwConfigurationsDataSet()
        search.Fill(found, "", "D:", "")
        Assert.Equal("ReportPath", found.xConfigurations(0).ConfigurationKey)
        Assert.Equal(1, found.xConfigurations.Count)

        one.xConfigurations(0).Delete()
        adapter.Update(one)
        Assert.Equal(2, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub DefaultsAreKeptAndFoundByKey()
        Dim ds As New xDefaultsDataSet()
        For Each key As String In {"Country", "State", "City"}
            Dim row As xDefaultsDataSet.xDefaultsRow = ds.xDefaults.NewxDefaultsRow()
            row.DefaultKey = key
            row.DefaultValue = key & " value"
            ds.xDefaults.AddxDefaultsRow(row)
        Next
        Dim adapter As IxDefaultsDataAdapter = New xDefaultsDataAdapter()
        adapter.Update(ds)
        Dim id As Long = ds.xDefaults(1).DefaultID
        Assert.True(id > 0)

        Dim one As New xDefaultsDataSet()
        adapter.Fill(one, id)
        Assert.Equal("State value", one.xDefaults(0).DefaultValue)

        Dim search As IvwDefaultsDataAdapter = New vwDefaultsDataAdapter()
        Dim found As New vwDefaultsDataSet()
        Assert.Equal(2, search.GetRecordCount("C"))
        Assert.Equal(1, search.FillPage(found, "c", 1, 1))
        Assert.Equal("Country", found.xDefaults(0).DefaultKey)
    End Sub

    <Fact>
    Public Sub LicenceAndLicenceServerValuesAreStoredByKeyAndReadBack()
        Dim licences As New xLicensesDataSet()
        For Each key As String In {"KeyA", "KeyB"}
            Dim row As xLicensesDataSet.xLicensesRow = licences.xLicenses.NewxLicensesRow()
            row.LicenseKey = key
            row.LicenseValue = "Value of " & key
            row.LicenseDate = New Date(2020, 3, 4, 5, 6, 7)
            licences.xLicenses.AddxLicensesRow(row)
        Next
        Dim adapter As IxLicensesDataAdapter = New xLicensesDataAdapter()
        adapter.Update(licences)
        Dim one As New xLicensesDataSet()
        adapter.Fill(one, "KeyB")
        Assert.Equal(New Date(2020, 3, 4, 5, 6, 7), one.xLicenses(0).LicenseDate)

        Dim search As IvwLicensesDataAdapter = New vwLicensesDataAdapter()
        Dim found As New vwLicensesDataSet()
        Assert.Equal(2, search.GetRecordCount("key", ""))
        search.Fill(found, "", "Value of KeyB")
        Assert.Equal("KeyB", found.xLicenses(0).LicenseKey)
        Assert.Equal(1, found.xLicenses.Count)

        Dim servers As New xLicenseServerDataSet()
        Dim server As xLicenseServerDataSet.xLicenseServerRow = servers.xLicenseServer.NewxLicenseServerRow()
        server.LicenseServerKey = "ServerKeyA"
        server.LicenseServerValue = "Server value A"
        server.LicenseServerDate = New Date(2021, 1, 2)
        servers.xLicenseServer.AddxLicenseServerRow(server)
        Dim serverAdapter As IxLicenseServerDataAdapter = New xLicenseServerDataAdapter()
        serverAdapter.Update(servers)
        Dim reread As New xLicenseServerDataSet()
        serverAdapter.Fill(reread, "ServerKeyA")
        Assert.Equal("Server value A", reread.xLicenseServer(0).LicenseServerValue)
        reread.xLicenseServer(0).Delete()
        serverAdapter.Update(reread)
        Assert.Equal(0, serverAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub StringKeyedPagesFollowKeyOrder()
        For Each key As String In {"D", "B", "A", "C"}
            AddConfiguration(key, key, "PC")
        Next
        Dim page As New xConfigurationsDataSet()
        Assert.Equal(2, New xConfigurationsDataAdapter().FillPage(page, 1, 2))
        Assert.Equal(New String() {"B", "C"}, page.xConfigurations.Rows.Cast(Of xConfigurationsDataSet.xConfigurationsRow).Select(Function(r) r.ConfigurationKey))
        Dim found As New vwConfigurationsDataSet()
        Assert.Equal(1, New vwConfigurationsDataAdapter().FillPage(found, "", "", "PC", 3, 2))
        Assert.Equal("D", found.xConfigurations(0).ConfigurationKey)
    End Sub

    <Fact>
    Public Sub AStringKeyedRowChangedBySomeoneElseIsRefused()
        Dim licences As New xLicensesDataSet()
        Dim row As xLicensesDataSet.xLicensesRow = licences.xLicenses.NewxLicensesRow()
        row.LicenseKey = "KeyA"
        row.LicenseValue = "Value A"
        row.LicenseDate = New Date(2020, 3, 4)
        licences.xLicenses.AddxLicensesRow(row)
        Dim adapter As IxLicensesDataAdapter = New xLicensesDataAdapter()
        adapter.Update(licences)

        Dim stale As New xLicensesDataSet()
        adapter.Fill(stale, "KeyA")
        Dim other As New xLicensesDataSet()
        adapter.Fill(other, "KeyA")
        other.xLicenses(0).LicenseDate = New Date(2020, 3, 5)
        adapter.Update(other)
        stale.xLicenses(0).LicenseValue = "Value B"
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))
        stale.xLicenses(0).RejectChanges()
        stale.xLicenses(0).Delete()
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub
End Class
