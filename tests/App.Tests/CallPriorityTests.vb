Public Class CallPriorityTests
    Inherits DatabaseTest

    Private Shared Function AddPriority(name As String) As Long
        Dim ds As New CallPriorityDataSet()
        Dim row As CallPriorityDataSet.CallPriorityRow = ds.CallPriority.NewCallPriorityRow()
        row.CallPriority = name
        ds.CallPriority.AddCallPriorityRow(row)
        Dim adapter As New CallPriorityDataAdapter()
        adapter.Update(ds)
        Return row.CallPriorityID
    End Function

    <Fact>
    Public Sub PrioritiesAreAddedFilledCountedChangedAndDeleted()
        Dim id As Long = AddPriority("High")
        AddPriority("Low")
        Assert.True(id > 0)

        Dim ds As New CallPriorityDataSet()
        Dim adapter As New CallPriorityDataAdapter()
        adapter.Fill(ds, id)
        Assert.Equal("High", ds.CallPriority(0).CallPriority)
        Assert.Equal(2, adapter.GetRecordCount())

        ds.CallPriority(0).CallPriority = "Urgent"
        adapter.Update(ds)
        Dim reread As New CallPriorityDataSet()
        adapter.Fill(reread, id)
        Assert.Equal("Urgent", reread.CallPriority(0).CallPriority)

        reread.CallPriority(0).Delete()
        adapter.Update(reread)
        Assert.Equal(1, adapter.GetRecordCount())
        Assert.False(adapter.FillByCallPriorityID(New CallPriorityDataSet(), id))
    End Sub
End Class
