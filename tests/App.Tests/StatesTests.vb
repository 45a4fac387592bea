Public Class StatesTests
    Inherits DatabaseTest

    <Fact>
    Public Sub StatesAreKeptAndFoundByName()
        Dim ds As New xStatesDataSet()
        For Each name As String In {"Victoria", "Queensland", "Vic North"}
            Dim row As xStatesDataSet.xStatesRow = ds.xStates.NewxStatesRow()
            row.StateName = name
            ds.xStates.AddxStatesRow(row)
        Next
        Dim adapter As New xStatesDataAdapter()
        adapter.Update(ds)
        Dim id As Long = ds.xStates(0).StateID
        Assert.True(id > 0)
        Assert.Equal(3, adapter.GetRecordCount())

        Dim page As New xStatesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Queensland", page.xStates(0).StateName)
        Assert.Equal(1, page.xStates.Count)

        Dim found As New vwStatesDataSet()
        Dim search As New vwStatesDataAdapter()
        Assert.Equal(2, search.GetRecordCount("vic"))
        search.Fill(found, "Vic")
        Assert.Equal("Vic North", found.xStates(0).StateName)

        Dim one As New xStatesDataSet()
        adapter.Fill(one, id)
        one.xStates(0).StateName = "VIC"
        adapter.Update(one)
        Dim stale As New xStatesDataSet()
        adapter.Fill(stale, id)
        Dim other As New xStatesDataSet()
        adapter.Fill(other, id)
        other.xStates(0).StateName = "Victoria"
        adapter.Update(other)
        stale.xStates(0).StateName = "V"
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))
        stale.xStates(0).Delete()
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))
        other.xStates(0).Delete()
        adapter.Update(other)
        Assert.Equal(2, adapter.GetRecordCount())
        Assert.Throws(Of Deklarit.DataNotFoundException)(Function() adapter.Fill(New xStatesDataSet(), id))
    End Sub
End Class
