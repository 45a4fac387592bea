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

    ''' <summary>
    ''' The select with its order; startRow rows are skipped and at most maxRows read, all when
    ''' maxRows is negative. A first page uses TOP, a later one numbers the rows with ROW_NUMBER,
    ''' so startRow 20 and maxRows 10 read rows 21 to 30.
    ''' </summary>
    Protected Shared Function PagedSelect(ByVal selectList As String, ByVal fromString As String, ByVal whereString As String, ByVal orderBy As String,
                                          ByVal startRow As Integer, ByVal maxRows As Integer) As String
        If maxRows >= 0 AndAlso startRow > 0 Then
            Return "SELECT * FROM ( SELECT " & selectList & ", ROW_NUMBER() OVER ( ORDER BY " & orderBy & " ) AS DK_PAGENUM FROM " & fromString &
                whereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
        ElseIf maxRows >= 0 Then
            Return "SELECT TOP " & maxRows.ToString() & " " & selectList & " FROM " & fromString & whereString & " ORDER BY " & orderBy
        End If
        Return "SELECT " & selectList & " FROM " & fromString & whereString & " ORDER BY " & orderBy
    End Function

    ''' <summary>
    ''' Adds a row to the table for each row the command reads, its columns in the order of the
    ''' select list; returns the number of rows added.
    ''' </summary>
    Protected Shared Function LoadRows(ByVal cm As ReadWriteCommand, ByVal table As DataTable, ByVal columns() As String) As Integer
        Dim rowCount As Integer = 0
        Dim reader As IDataReader = cm.FetchData()
        table.BeginLoadData()
        While cm.HasMoreRows
            Dim row As DataRow = table.NewRow()
            For i As Integer = 0 To columns.Length - 1
                row(columns(i)) = reader.GetValue(i)
            Next
            table.Rows.Add(row)
            rowCount += 1
            cm.HasMoreRows = reader.Read()
        End While
        reader.Close()
        table.EndLoadData()
        Return rowCount
    End Function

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
