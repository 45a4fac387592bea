Imports System.Threading

Namespace PhoneMonitoringBF

''' <summary>
''' What TableDataAdapter and SearchDataAdapter share: the IDataAdapter members that do not read
''' or write, and the data store and connection that each of their operations works on.
''' </summary>
Public MustInherit Class DataAdapterBase
    Implements IDataAdapter

    Private daCurrentTransaction As IDbTransaction

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    Public Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Public Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        Return New IDataParameter() {}
    End Function

    Public MustOverride Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill

    Public MustOverride Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update

    Protected Shared Function NewDataStore() As DataStore
        Return New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Function

    ''' <summary>
    ''' With no transaction set, the one on the thread's named data slot is joined.
    ''' </summary>
    Protected Function GetConnection(ByVal dsDefault As DataStore) As ReadWriteConnection
        Return dsDefault.GetReadWriteConnection(If(daCurrentTransaction, CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)))
    End Function
End Class
End Namespace
