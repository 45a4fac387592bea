Imports PhoneMonitoringBO

Public Class SettingsTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Configurations are keyed by the ConfigurationKey text rather than a generated number, so
    ''' nothing is returned.
    ''' </summary>
    Private Shared Sub AddConfiguration(key As String, value As String, pc As String)
        Dim configuration As New xConfigurations()
        configuration.ConfigurationKey = key
        configuration.ConfigurationValue = value
        configuration.ConfigurationPC = pc
        configuration.Update()
    End Sub

    ''' <summary>
    ''' Licences are keyed by LicenseKey text; the fixed date carries a time to the second, which
    ''' the re-read compares in full.
    ''' </summary>
    Private Shared Sub AddLicence(key As String, value As String)
        Dim licence As New xLicenses()
        licence.LicenseKey = key
        licence.LicenseValue = value
        licence.LicenseDate = New Date(2020, 3, 4, 5, 6, 7)
        licence.Update()
    End Sub

    <Fact>
    Public Sub StatusValuesAreKeptAndListedByName()
        For Each name As String In {"Open", "Closed", "On hold"}
            Dim status As New xStatus()
            status.StatusName = name
            status.Update()
        Next
        Dim statuses As New xStatusCollection()
        Assert.Equal(3, statuses.GetRecordCount())
        statuses.Fill()
        Dim one As New xStatus()
        ' statuses(0) is Open, the first in key order, and it is renamed Opened.
        one.Fill(statuses(0).StatusID)
        one.StatusName = "Opened"
        one.Update()
        Dim page As New xStatusCollection()
        ' FillPage returns the rows it loaded; key order is Opened, Closed, On hold, so skipping
        ' one gives Closed.
        Assert.Equal(1, page.FillPage(1, 1))
        Assert.Equal("Closed", page(0).StatusName)

        Dim found As New vwStatusCollection()
        Assert.Equal(2, found.GetRecordCount("o"))
        found.Fill("O")
        ' Assert.Equal compares the array and the projection item by item; On hold precedes
        ' Opened, so this view lists by name rather than by key.
        Assert.Equal(New String() {"On hold", "Opened"}, found.Cast(Of vwStatus).Select(Function(s) s.StatusName))
        Dim filtered As New vwStatusCollection()
        filtered.Filter = "TM1.[StatusName] <> 'Closed'"
        ' With Closed filtered out, On hold and Opened remain in name order, and skipping one
        ' leaves Opened.
        Assert.Equal(1, filtered.FillPage("", 1, 5))
        Assert.Equal("Opened", filtered(0).StatusName)

        one.Delete()
        Assert.Equal(2, statuses.GetRecordCount())
        ' statuses still holds the deleted row in memory, so its key is at hand for a Fill that
        ' now fails.
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() one.Fill(statuses(0).StatusID))
    End Sub

    <Fact>
    Public Sub ConfigurationsAreKeptByKeyAndPCAndFoundByEachValue()
        AddConfiguration("ReportPath", "C:\Reports", "DESK1")
        AddConfiguration("ReportCopies", "2", "DESK2")
        AddConfiguration("Theme", "Dark", "DESK1")

        Dim one As New xConfigurations()
        one.Fill("ReportPath")
        Assert.Equal("DESK1", one.ConfigurationPC)
        one.ConfigurationValue = "D:\Reports"
        one.Update()
        one.ConfigurationKey = "ReportFolder"
        ' Changing the key and saving again moves the row: it is found under ReportFolder and no
        ' longer under ReportPath.
        one.Update()
        Dim moved As New xConfigurations()
        moved.Fill("ReportFolder")
        Assert.Equal("D:\Reports", moved.ConfigurationValue)
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() moved.Fill("ReportPath"))

        Dim found As New vwConfigurationsCollection()
        ' The texts match key, value and PC in that order: "report" finds ReportFolder and
        ' ReportCopies regardless of case, DESK1 keeps ReportFolder, and "C:" finds nothing since
        ' that value was changed.
        Assert.Equal(2, found.GetRecordCount("report", "", ""))
        Assert.Equal(1, found.GetRecordCount("Report", "", "DESK1"))
        Assert.Equal(0, found.GetRecordCount("Report", "C:", ""))
        found.Filter = "TM1.[ConfigurationPC] = 'DESK1'"
        ' The PC filter and the "Re" key text together leave the ReportFolder row, whose value is
        ' the updated one.
        found.Fill("Re", "", "")
        Assert.Equal("D:\Reports", Assert.Single(found.Cast(Of vwConfigurations)).ConfigurationValue)

        Dim all As New xConfigurationsCollection()
        Assert.Equal(3, all.Fill())
        one.Delete()
        Assert.Equal(2, all.GetRecordCount())
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() one.Fill("ReportFolder"))
    End Sub

    <Fact>
    Public Sub DefaultsAreKeptAndFoundByKey()
        For Each key As String In {"Country", "State", "City"}
            Dim item As New xDefaults()
            item.DefaultKey = key
            item.DefaultValue = key & " value"
            item.Update()
        Next
        Dim defaults As New xDefaultsCollection()
        Assert.Equal(3, defaults.GetRecordCount())
        ' Skipping one in key order Country, State, City leaves State, whose key then fills a
        ' single object.
        defaults.FillPage(1, 1)
        Dim one As New xDefaults()
        one.Fill(defaults(0).DefaultID)
        Assert.Equal("State value", one.DefaultValue)
        one.DefaultValue = "Vic"
        one.Update()

        Dim found As New vwDefaultsCollection()
        Assert.Equal(2, found.GetRecordCount("C"))
        ' City and Country match "c"; this view sorts by name, City before Country, so skipping
        ' one gives Country.
        Assert.Equal(1, found.FillPage("c", 1, 1))
        Assert.Equal("Country", found(0).DefaultKey)
        Dim filtered As New vwDefaultsCollection()
        filtered.Filter = "TM1.[DefaultValue] = 'Vic'"
        filtered.Fill("")
        Assert.Equal("State", Assert.Single(filtered.Cast(Of vwDefaults)).DefaultKey)

        one.Delete()
        Dim rest As New xDefaultsCollection()
        rest.Fill()
        ' The remaining rows keep key order, Country before City.
        Assert.Equal(New String() {"Country", "City"}, rest.Cast(Of xDefaults).Select(Function(d) d.DefaultKey))
    End Sub

    <Fact>
    Public Sub LicenceAndLicenceServerValuesAreStoredByKeyAndReadBack()
        AddLicence("KeyA", "Value of KeyA")
        AddLicence("KeyB", "Value of KeyB")
        Dim one As New xLicenses()
        one.Fill("KeyB")
        ' The date comes back with its full time of day, so the stored value keeps more than the
        ' date part.
        Assert.Equal(New Date(2020, 3, 4, 5, 6, 7), one.LicenseDate)
        one.LicenseValue = "Other value"
        one.Update()

        Dim found As New vwLicensesCollection()
        Assert.Equal(2, found.GetRecordCount("key", ""))
        ' The second text matches values: only KeyB's new value matches "Other".
        found.Fill("", "Other")
        Assert.Equal("KeyB", Assert.Single(found.Cast(Of vwLicenses)).LicenseKey)
        Dim filtered As New vwLicensesCollection()
        filtered.Filter = "TM1.[LicenseKey] <> 'KeyA'"
        Assert.Equal(1, filtered.FillPage("Key", "", 0, 5))
        Assert.Equal("KeyB", filtered(0).LicenseKey)

        Dim licences As New xLicensesCollection()
        Assert.Equal(2, licences.GetRecordCount())
        one.Delete()
        licences.Fill()
        Assert.Equal("KeyA", Assert.Single(licences.Cast(Of xLicenses)).LicenseKey)

        Dim server As New xLicenseServer()
        server.LicenseServerKey = "ServerKeyA"
        server.LicenseServerValue = "Server value A"
        server.LicenseServerDate = New Date(2021, 1, 2)
        server.Update()
        Dim reread As New xLicenseServer()
        reread.Fill("ServerKeyA")
        Assert.Equal(New Date(2021, 1, 2), reread.LicenseServerDate)
        reread.LicenseServerValue = "Server value B"
        reread.Update()
        Dim servers As New xLicenseServerCollection()
        Assert.Equal(1, servers.GetRecordCount())
        servers.Fill()
        Assert.Equal("Server value B", servers(0).LicenseServerValue)
        reread.Delete()
        Assert.Equal(0, New xLicenseServerCollection().FillPage(0, 5))
    End Sub

    <Fact>
    Public Sub AStringKeyedRowChangedBySomeoneElseIsRefused()
        AddLicence("KeyA", "Value A")
        Dim stale As New xLicenses()
        stale.Fill("KeyA")
        Dim other As New xLicenses()
        other.Fill("KeyA")
        other.LicenseDate = New Date(2020, 3, 5)
        other.Update()
        stale.LicenseValue = "Value B"
        ' The other object changed only LicenseDate, yet stale's Update of the value is refused,
        ' so the check covers columns stale did not edit.
        Assert.Throws(Of Deklarit.DataChangedException)(Sub() stale.Update())
        ' RejectChanges undoes stale's pending edit, but its original values still differ from the
        ' stored row, so Delete is refused as well and the row survives.
        stale.xLicensesRow.RejectChanges()
        Assert.Throws(Of Deklarit.DataChangedException)(Sub() stale.Delete())
        Assert.Equal(1, New xLicensesCollection().GetRecordCount())
    End Sub
End Class
