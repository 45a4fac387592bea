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

    <Fact>
    Public Sub PagesAreWindowsInKeyOrder()
        For Each name As String In {"A", "B", "C", "D", "E"}
            AddPriority(name)
        Next
        Dim ds As New CallPriorityDataSet()
        Call New CallPriorityDataAdapter().FillPage(ds, 1, 3)
        Assert.Equal({"B", "C", "D"}, ds.CallPriority.Rows.Cast(Of CallPriorityDataSet.CallPriorityRow).Select(Function(r) r.CallPriority))
        Dim first As New CallPriorityDataSet()
        Call New CallPriorityDataAdapter().FillPage(first, 0, 2)
        Assert.Equal(2, first.CallPriority.Count)
    End Sub

    <Fact>
    Public Sub AStaleRowIsRefused()
        Dim id As Long = AddPriority("High")
        Dim adapter As New CallPriorityDataAdapter()
        Dim stale As New CallPriorityDataSet()
        adapter.Fill(stale, id)
        Dim fresh As New CallPriorityDataSet()
        adapter.Fill(fresh, id)
        fresh.CallPriority(0).CallPriority = "Urgent"
        adapter.Update(fresh)

        stale.CallPriority(0).CallPriority = "Low"
        Assert.Throws(Of CallPriorityDataAdapter.CallPriorityDataChangedException)(Function() adapter.Update(stale))
        Dim reread As New CallPriorityDataSet()
        adapter.Fill(reread, id)
        Assert.Equal("Urgent", reread.CallPriority(0).CallPriority)
    End Sub

    <Fact>
    Public Sub APriorityThatACallUsesCannotBeDeleted()
        Dim id As Long = AddPriority("High")
        Execute("INSERT INTO [Call] (CallDate, CallPriorityID) VALUES ('2026-01-05 10:00:00', " & id & ")")
        Dim ds As New CallPriorityDataSet()
        Dim adapter As New CallPriorityDataAdapter()
        adapter.Fill(ds, id)
        ds.CallPriority(0).Delete()
        Assert.Throws(Of CallPriorityDataAdapter.CallInvalidDeleteException)(Function() adapter.Update(ds))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ARolledBackTransactionLeavesNothingAndACommittedOneKeepsAll()
        Dim transaction As New DeklaritTransaction()
        AddPriority("High")
        AddPriority("Low")
        Assert.Equal(2, New CallPriorityDataAdapter().GetRecordCount())
        transaction.Rollback()
        Assert.Equal(0, New CallPriorityDataAdapter().GetRecordCount())

        transaction = New DeklaritTransaction()
        AddPriority("High")
        transaction.Commit()
        Assert.Equal(1, New CallPriorityDataAdapter().GetRecordCount())
    End Sub
End Class
