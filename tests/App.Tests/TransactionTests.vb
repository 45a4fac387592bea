Imports PhoneMonitoringBO

Public Class TransactionTests
    Inherits DatabaseTest

    Private Shared Sub SavePriorityAndStatus()
        Dim priority As New CallPriority()
        priority.CallPriority = "High"
        priority.Update()
        Dim status As New CallStatus()
        status.CallStatus = "Open"
        status.Update()
    End Sub

    <Fact>
    Public Sub SavesInOneTransactionAreRolledBackOrCommittedTogether()
        ' Saves made after this call join the thread's transaction, so a count inside it already
        ' sees the new status, while Rollback removes both rows.
        Dim transaction As Deklarit.Data.IDeklaritTransaction = BusinessFrameworkContext.Instance.GetDeklaritTransaction()
        SavePriorityAndStatus()
        Assert.Equal(1, New CallStatusCollection().GetRecordCount())
        transaction.Rollback()
        Assert.Equal(0, New CallPriorityCollection().GetRecordCount())
        Assert.Equal(0, New CallStatusCollection().GetRecordCount())

        ' The proxy is cast to IConnectedDataAdapterFactory to start a transaction with a chosen
        ' isolation level; after Commit both rows remain.
        Dim factory As Deklarit.Configuration.IConnectedDataAdapterFactory = CType(DataAdapterFactoryProxy.Instance, Deklarit.Configuration.IConnectedDataAdapterFactory)
        transaction = factory.GetDeklaritTransaction(IsolationLevel.ReadCommitted)
        SavePriorityAndStatus()
        transaction.Commit()
        Assert.Equal(1, New CallPriorityCollection().GetRecordCount())
        Assert.Equal(1, New CallStatusCollection().GetRecordCount())

        ' An adapter that joined the thread's transaction leaves it once that transaction ends.
        Dim stats As IvwAllUserStatsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAllUserStatsDataAdapter()
        Dim statuses As ICallStatusDataAdapter = DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter()
        Dim saved As New CallStatusDataSet()
        transaction = BusinessFrameworkContext.Instance.GetDeklaritTransaction()
        stats.Fill(New vwAllUserStatsDataSet())
        statuses.Fill(saved)
        transaction.Commit()
        ' The count runs after Commit, on a statistics view that holds no rows in this test.
        Assert.Equal(0, stats.GetRecordCount())
        stats.Fill(New vwAllUserStatsDataSet())
        saved.CallStatus(0).CallStatus = "Closed"
        ' The status adapter saves its dataset after the transaction has ended, changing Open to
        ' Closed, and a fresh collection reads Closed back.
        statuses.Update(saved)
        Dim reread As New CallStatusCollection()
        reread.Fill()
        Assert.Equal("Closed", Assert.Single(reread.Cast(Of CallStatus)()).CallStatus)
    End Sub
End Class
