Imports PhoneMonitoringBO

Public Class CallPriorityTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Saves a new priority and returns the key its Update assigned, so rows can be built in a
    ''' known key order.
    ''' </summary>
    Private Shared Function AddPriority(name As String) As Long
        Dim priority As New CallPriority() With {.CallPriority = name}
        priority.Update()
        Return priority.CallPriorityID
    End Function

    ''' <summary>
    ''' Runs the given fill on a fresh collection and returns the names in the order the collection
    ''' holds them.
    ''' </summary>
    Private Shared Function PriorityNames(fill As Action(Of CallPriorityCollection)) As String()
        Dim priorities As New CallPriorityCollection()
        fill(priorities)
        Return priorities.Cast(Of CallPriority)().Select(Function(p) p.CallPriority).ToArray()
    End Function

    <Fact>
    Public Sub PrioritiesAreAddedFilledCountedChangedAndDeleted()
        Dim high As New CallPriority() With {.CallPriority = "High"}
        high.Update()
        ' Call lets a method run on a new object without a variable; this second row only serves
        ' the counts and lists below.
        Call New CallPriority() With {.CallPriority = "Low"}.Update()
        Assert.True(high.CallPriorityID > 0)

        Dim one As New CallPriority()
        one.Fill(high.CallPriorityID)
        Assert.Equal("High", one.CallPriority)
        Dim priorities As New CallPriorityCollection()
        ' The collection was never filled, so the count comes from the stored rows: the two just
        ' saved.
        Assert.Equal(2, priorities.GetRecordCount())
        Assert.Equal({"High", "Low"}, PriorityNames(Sub(p) p.Fill()))

        one.CallPriority = "Urgent"
        one.Update()
        Dim reread As New CallPriority()
        reread.Fill(high.CallPriorityID)
        Assert.Equal("Urgent", reread.CallPriority)

        reread.Delete()
        Assert.Equal(1, priorities.GetRecordCount())
        Assert.Throws(Of CallPriorityDataAdapter.CallPriorityNotFoundException)(Sub() reread.Fill(high.CallPriorityID))
    End Sub

    <Fact>
    Public Sub PagesAreWindowsInKeyOrder()
        For Each name As String In {"A", "B", "C", "D", "E"}
            AddPriority(name)
        Next
        ' FillPage takes a zero-based start row and a row count. Start 1 with 3 rows over A to E
        ' gives B, C, D; start 0 with 2 gives A, B.
        Assert.Equal({"B", "C", "D"}, PriorityNames(Sub(p) p.FillPage(1, 3)))
        Assert.Equal({"A", "B"}, PriorityNames(Sub(p) p.FillPage(0, 2)))
    End Sub

    <Fact>
    Public Sub AStaleRowIsRefused()
        Dim id As Long = AddPriority("High")
        Dim stale As New CallPriority(), fresh As New CallPriority()
        stale.Fill(id)
        fresh.Fill(id)
        fresh.CallPriority = "Urgent"
        fresh.Update()

        stale.CallPriority = "Low"
        ' Both objects read the same row. Once the fresh one saves, the stale one's Update is
        ' refused, and the stored name stays the fresh one's.
        Assert.Throws(Of CallPriorityDataAdapter.CallPriorityDataChangedException)(Sub() stale.Update())
        Dim reread As New CallPriority()
        reread.Fill(id)
        Assert.Equal("Urgent", reread.CallPriority)
    End Sub

    <Fact>
    Public Sub APriorityThatACallUsesCannotBeDeleted()
        Dim id As Long = AddPriority("High")
        ' A bare call row holding only a date and this priority is enough to block the delete.
        Execute("INSERT INTO [Call] (CallDate, CallPriorityID) VALUES ('2026-01-05 10:00:00', " & id & ")")
        Dim used As New CallPriority()
        used.Fill(id)
        Assert.Throws(Of CallPriorityDataAdapter.CallInvalidDeleteException)(Sub() used.Delete())
        Assert.Equal(1, New CallPriorityCollection().GetRecordCount())
    End Sub
End Class
