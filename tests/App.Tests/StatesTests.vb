Imports PhoneMonitoringBO

Public Class StatesTests
    Inherits DatabaseTest

    <Fact>
    Public Sub StatesAreKeptAndFoundByName()
        For Each name As String In {"Victoria", "Queensland", "Vic North"}
            Dim state As New xStates()
            state.StateName = name
            state.Update()
        Next
        Dim states As New xStatesCollection()
        Assert.Equal(3, states.GetRecordCount())
        ' Key order is Victoria, Queensland, Vic North, so skipping one and taking one gives
        ' Queensland.
        states.FillPage(1, 1)
        Assert.Equal("Queensland", Assert.Single(states.Cast(Of xStates)).StateName)

        Dim found As New vwStatesCollection()
        Assert.Equal(2, found.GetRecordCount("vic"))
        found.Fill("Vic")
        ' Both names with "Vic" match; this view sorts by name, and "Vic North" precedes
        ' "Victoria" because a space sorts before a letter.
        Assert.Equal("Vic North", found(0).StateName)

        Dim one As New xStates()
        ' states holds only Queensland, which is renamed QLD.
        one.Fill(states(0).StateID)
        one.StateName = "QLD"
        one.Update()
        Dim reread As New xStates()
        reread.Fill(one.StateID)
        Assert.Equal("QLD", reread.StateName)
        reread.Delete()
        Assert.Equal(2, states.GetRecordCount())
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() reread.Fill(one.StateID))
    End Sub
End Class
