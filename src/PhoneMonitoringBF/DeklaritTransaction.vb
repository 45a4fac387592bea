Imports System.Threading

Namespace PhoneMonitoringBF
''' <summary>
''' A transaction on its own connection, kept on the thread's named data slot while it lasts, so
''' that every adapter on the thread joins it. Commit or Rollback ends it and clears the slot.
''' </summary>
Public Class DeklaritTransaction
    Implements Deklarit.Data.IDeklaritTransaction

    Public Const TransactionSlotName As String = "PhoneMonitoringBF.DeklaritTransaction"

    Private ReadOnly m_Connection As IDbConnection
    Private ReadOnly m_Transaction As IDbTransaction

    Public Sub New()
        Me.New(IsolationLevel.Serializable)
    End Sub

    Public Sub New(ByVal isolationLevel As IsolationLevel)
        m_Connection = Deklarit.Data.DataStore.OpenConnection(Configuration.ConnectionString)
        m_Transaction = m_Connection.BeginTransaction(isolationLevel)
        Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), m_Transaction)
    End Sub

    Public Sub Commit() Implements Deklarit.Data.IDeklaritTransaction.Commit
        m_Transaction.Commit()
        EndTransaction()
    End Sub

    Public Sub Rollback() Implements Deklarit.Data.IDeklaritTransaction.Rollback
        m_Transaction.Rollback()
        EndTransaction()
    End Sub

    Private Sub EndTransaction()
        Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), Nothing)
        m_Connection.Close()
    End Sub
End Class
End Namespace
