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
        Dim transaction As Deklarit.Data.IDeklaritTransaction = BusinessFrameworkContext.Instance.GetDeklaritTransaction()
        SavePriorityAndStatus()
        Assert.Equal(1, New CallStatusCollection().GetRecordCount())
        transaction.Rollback()
        Assert.Equal(0, New CallPriorityCollection().GetRecordCount())
        Assert.Equal(0, New CallStatusCollection().GetRecordCount())

        Dim factory As Deklarit.Configuration.IConnectedDataAdapterFactory = CType(DataAdapterFactoryProxy.Instance, Deklarit.Configuration.IConnectedDataAdapterFactory)
        transaction = factory.GetDeklaritTransaction(IsolationLevel.ReadCommitted)
        SavePriorityAndStatus()
        transaction.Commit()
        Assert.Equal(1, New CallPriorityCollection().GetRecordCount())
        Assert.Equal(1, New CallStatusCollection().GetRecordCount())
    End Sub
End Class
