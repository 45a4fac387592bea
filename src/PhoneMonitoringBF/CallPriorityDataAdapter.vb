' Reads and writes rows of the SQL Server CallPriority table through a typed CallPriorityDataSet,
' and implements IDataAdapter. Each public operation builds a fresh DataStore in
' InitializeMembers, takes a connection tied to the caller's transaction or the thread-slot
' transaction, and disposes the store in Cleanup. Fill methods build a SELECT for all rows, one
' ID, or a page using TOP or ROW_NUMBER. A scan loop then copies each reader row into the shared
' rowCallPriority cursor and appends it to the table. Update walks the changed rows inside one
' transaction: it checks each row's original value against the database under UPDLOCK and raises
' CallPriorityUpdating and CallPriorityUpdated around each INSERT, UPDATE or DELETE, and any error
' rolls back the whole batch.
Option Strict On
Option Explicit On 
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.EnterpriseLibrary.Security

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Microsoft.VisualBasic

Namespace PhoneMonitoringBF

''' <summary>
''' All operations share the instance fields below (cursor row, reader, command, flags, data store),
''' so two calls running at once on one instance would overwrite each other's state.
''' </summary>
Public Class CallPriorityDataAdapter
    Implements IDataAdapter, ICallPriorityDataAdapter
    
    ''' <summary>
    ''' Typed dataset the current operation reads into or writes from; InitializeMembers replaces it
    ''' with an empty set, and each public method then points it at the caller's set.
    ''' </summary>
    Private CallPrioritySet As CallPriorityDataSet
    
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
    ''' setter; Initialize uses it to decide whether to read the slot again.
    ''' </summary>
    Private m_SlotTransaction As Boolean
    
    ''' <summary>
    ''' Cursor row shared by the scan, insert, update and delete steps; every statement reads its
    ''' parameters from this row, and scans write reader values into it.
    ''' </summary>
    Private rowCallPriority As CallPriorityDataSet.CallPriorityRow
    
    ''' <summary>
    ''' Created on demand by GetFillParameters; once it exists, the parameterless typed Fill loads
    ''' by the ID in its first element instead of loading the whole table.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    
    ''' <summary>
    ''' Column list for the scan queries; readers are read by position, so column 0 must stay the
    ''' Int64 ID and column 1 the string priority.
    ''' </summary>
    Private ReadOnly m_SelectString32 As String
    
    ''' <summary>
    ''' 1 when the scan or lookup has a current row, 0 when not; FillByCallPriorityID turns it into
    ''' its Boolean result.
    ''' </summary>
    Private RcdFound32 As Short
    
    Private IsModified As Short
    
    Private recordCount As Integer
    
    Private scmdbuf As String
    
    Private m_WhereString As String
    
    Private _Gxremove As Boolean
    
    Private dsDefault As DataStore
    
    Private resourceManager As System.Resources.ResourceManager
    
    Private resourceManagerTables As System.Resources.ResourceManager
    
    Private connDefault As ReadWriteConnection
    
    Private cmCallPrioritySelect1 As ReadWriteCommand
    
    Private CallPrioritySelect1 As IDataReader
    
    Private cmCallPrioritySelect4 As ReadWriteCommand
    
    Private CallPrioritySelect4 As IDataReader
    
    Private Gx_mode As StatementType
    
    Private sMode32 As StatementType
    
    ''' <summary>
    ''' CallPriority as it was when the row was read, compared with the database copy in the
    ''' concurrency check before an update or delete.
    ''' </summary>
    Private m__CallPriorityOriginal As Object
    
    Public Event CallPriorityUpdated As CallPriorityUpdateEventHandler
    
    Public Event CallPriorityUpdating As CallPriorityUpdateEventHandler
    
    Public Sub New() 
        MyBase.New
        ' Only the select list is set here; per-call state is built by InitializeMembers, so
        ' constructing an instance opens no connection.
        m_SelectString32 = "TM1.[CallPriorityID], TM1.[CallPriority]"
    End Sub
    
    ''' <summary>
    ''' Runs at the start of each public operation: it resets per-call fields through Initialize,
    ''' then builds the DataStore whose connection follows the current transaction; Cleanup disposes
    ''' that store at the end.
    ''' </summary>
    Private Sub InitializeMembers() 
        ' Set global variables
        CallPrioritySet = New CallPriorityDataSet
        Initialize
        
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set
            daCurrentTransaction = value
            ' Clearing the flag marks the transaction as caller-supplied, so Initialize keeps it
            ' instead of reading the thread slot again.
            m_SlotTransaction = False
        End Set
    End Property
    
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter discards anything assigned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            ' Do nothing
        End Set
    End Property
    
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Fixed value; the setter discards anything assigned.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' Do nothing
        End Set
    End Property
    
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new, empty collection on each call, so mappings a caller adds are not kept.
            Dim tm As New DataTableMappingCollection
            Return tm
        End Get
    End Property
    
    Public Overridable Function FillSchema( _
                ByVal dataSet As DataSet,  _
                ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in the dataset without querying the database; an empty
        ' dataset gives a zero-length array, because an upper bound of -1 declares no elements.
        Dim dt(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dt, 0)
        
        Return dt
    End Function
    
    Public Overridable Function Fill(ByVal dataSet As CallPriorityDataSet,  _
                ByVal dataRecord As IDataRecord) As Integer
        ' Reads the key from the column named CallPriorityID; a DBNull there makes CLng throw
        ' before any query runs.
        Return Fill(dataSet, CLng(dataRecord("CallPriorityID")))
    End Function
    
    Public Overridable Function Fill(ByVal dataSet As CallPriorityDataSet,  _
                ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("CallPriorityID")))
    End Function
    
    Public Overridable Function Fill(ByVal dataSet As CallPriorityDataSet,  _
                ByVal callPriorityID As Long) As Integer Implements ICallPriorityDataAdapter.Fill
        ' Example: loading ID 7 when no row has that ID leaves RcdFound32 at 0, so
        ' FillByCallPriorityID returns False and this throws. The return value is 0 whether or not
        ' a row was loaded.
        If (Not (FillByCallPriorityID(dataSet, callPriorityID))) Then
            Throw New CallPriorityNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CallPriority")))
        End If
        Return 0
    End Function
    
    Public Overridable Function Fill(ByVal dataSet As CallPriorityDataSet) As Integer Implements ICallPriorityDataAdapter.Fill
        ' Once GetFillParameters has been called, element 0's Value must hold text that parses as
        ' an Int64, and the load goes through the by-ID path, which throws when the ID is absent.
        If (Not (fillDataParameters) Is Nothing) Then
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
            Return 0
        End If
        
        Try
            InitializeMembers
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            CallPrioritySet = dataSet
            ' Start 0 and max -1 build an unpaged SELECT of every row ordered by ID.
            LoadChildCallpriority(0, -1)
            ' Loaded rows become Unchanged, so a later Update does not treat them as inserts.
            dataSet.AcceptChanges
        Finally
            ' Runs even when the query fails, so the DataStore is disposed.
            Cleanup
        End Try
        Return 0
    End Function
    
    Public Overridable Function FillByCallPriorityID(ByVal dataSet As CallPriorityDataSet,  _
                ByVal callPriorityID As Long) As Boolean Implements ICallPriorityDataAdapter.FillByCallPriorityID
        InitializeMembers
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallPrioritySet = dataSet
        ' A detached row carries the requested ID into ScanByCallPriorityID, which binds it as the
        ' WHERE parameter; this row itself is never added to the table.
        rowCallPriority = CallPrioritySet.CallPriority.NewCallPriorityRow
        rowCallPriority.CallPriorityID = callPriorityID
        
        Try
            LoadByCallPriorityID(0, -1)
            dataSet.AcceptChanges
        Finally
            Cleanup
        End Try
        ' RcdFound32 is 1 here only when at least one row was loaded, because LoadDataCallpriority
        ' sets it back to 1 after the scan loop runs out of rows.
        If (RcdFound32 = 0) Then
            Return False
        End If
        Return True
    End Function
    
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, ICallPriorityDataAdapter.Fill
        ' A typed dataset is filled directly; any other DataSet is filled through a temporary
        ' typed set and then merged, so the caller's tables receive the rows by name.
        CallPrioritySet = TryCast(dataSet,CallPriorityDataSet)
        If (Not (CallPrioritySet) Is Nothing) Then
            Return ( Fill(CallPrioritySet) )
        End If
        CallPrioritySet = New CallPriorityDataSet
        Fill(CallPrioritySet)
        dataSet.Merge(CallPrioritySet)
        Return 0
    End Function
    
    Public Overridable Function FillPage( _
                ByVal dataSet As CallPriorityDataSet,  _
                ByVal startRow As Integer,  _
                ByVal maxRows As Integer) As Integer Implements ICallPriorityDataAdapter.FillPage
        InitializeMembers
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallPrioritySet = dataSet
        Try
            ' Example: startRow 20 and maxRows 10 select ROW_NUMBER 21 through 30; startRow 0 with
            ' maxRows 10 uses TOP 10 instead.
            LoadChildCallpriority(startRow, maxRows)
            dataSet.AcceptChanges
        Finally
            Cleanup
        End Try
        Return 0
    End Function
    
    Public Overridable Function GetRecordCount() As Integer Implements ICallPriorityDataAdapter.GetRecordCount
        Try
            InitializeMembers
            ' The Finally still runs after this Return, so the store is disposed once the count
            ' has been read.
            Return ( GetInternalRecordCount )
        Finally
            Cleanup
        End Try
    End Function
    
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without taking shared locks, so rows written by uncommitted transactions
        ' can be counted.
        cmCallPrioritySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [CallPriority] WITH (NOLOCK) ", False)
        CallPrioritySelect1 = cmCallPrioritySelect1.FetchData
        If (CallPrioritySelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = CallPrioritySelect1.GetInt32(0)
        End If
        CallPrioritySelect1.Close
        Return recordCount
    End Function
    
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The same array is returned on every later call, so a caller can set element 0's Value
        ' and then call Fill.
        If (fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p0 As DbParameter = factory.CreateParameter
            p0.ParameterName = "CallPriorityID"
            p0.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {p0}
        End If
        Return fillDataParameters
    End Function
    
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, ICallPriorityDataAdapter.Update
        InitializeMembers
        CallPrioritySet = TryCast(dataSet,CallPriorityDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Only a typed dataset can be written; any other type gets the store disposed and an
        ' ArgumentException.
        If (Not (CallPrioritySet) Is Nothing) Then
            Try
                ' Every insert, update and delete in the loop runs in this one transaction, so a
                ' failure on any row undoes the rows already written.
                connDefault.BeginTransaction
                For Each rowCallPriority In CallPrioritySet.CallPriority
                    ' Unchanged rows are skipped; the row state recorded by ReadRowCallpriority
                    ' decides which statement runs.
                    If Helpers.IsRowChanged(CType(rowCallPriority,DataRow)) Then
                        ReadRowCallpriority
                        If (rowCallPriority.RowState = DataRowState.Added) Then
                            ' Insert row
                            InsertCallpriority
                        Else
                            If _Gxremove Then
                                Delete
                            Else
                                ' Update Row
                                UpdateCallpriority
                            End If
                        End If
                    End If
                Next
                ' Reached only when every row was written; if a statement throws, the Catch runs
                ' instead and the rows keep their pending states.
                dataSet.AcceptChanges
                connDefault.Commit
            Catch e As Exception
                ' Undoes every row written so far before the exception reaches the caller.
                connDefault.Rollback
                Throw e
            Finally
                Cleanup
            End Try
        Else
            Cleanup
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function
    
    Private Sub LoadRowCallpriority()
        AddRowCallpriority            
    End Sub
    
    Private Sub ReadRowCallpriority()
        ' Gx_mode follows the row state and is handed to CallPriorityUpdating handlers.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowCallPriority.RowState)
        ' Non-added rows compare their Original version with the database; added rows have no
        ' Original version, so their current value is taken.
        If (Not((rowCallPriority.RowState = DataRowState.Added))) Then
            m__CallPriorityOriginal = rowCallPriority("CallPriority", DataRowVersion.Original)
        Else
            m__CallPriorityOriginal = rowCallPriority("CallPriority")
        End If
        _Gxremove = (rowCallPriority.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            ' A deleted row's current values cannot be read, so later steps work on a copy built
            ' from its original values.
            rowCallPriority = CType(DataSetUtil.CloneOriginalDataRow(rowCallPriority),CallPriorityDataSet.CallPriorityRow)
        End If
    End Sub
    
    Private Sub GetByPrimaryKey()
        Dim CallPrioritySelect3 As IDataReader
        ' Loads the row whose ID is on the cursor row into that same row, setting RcdFound32 to 1
        ' or 0.
        Dim cmCallPrioritySelect3 As ReadWriteCommand = CType(connDefault.GetCommand("SELECT [CallPriorityID], [CallPriority] FROM [CallPriority] WITH (NOLOCK) WHERE [CallPriorityID] = @CallPriorityID ", False),ReadWriteCommand)
        If (cmCallPrioritySelect3.IDbCommand.Parameters.Count = 0) Then
            cmCallPrioritySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If 
        cmCallPrioritySelect3.SetParameter(0, rowCallPriority("CallPriorityID"))
        CallPrioritySelect3 = cmCallPrioritySelect3.FetchData
        Dim HasMoreRows As Boolean = cmCallPrioritySelect3.HasMoreRows
        If (HasMoreRows) Then
            RcdFound32 = 1
            rowCallPriority("CallPriorityID") = dsDefault.Db.GetInt64(CallPrioritySelect3, 0)
            rowCallPriority("CallPriority") = dsDefault.Db.GetString(CallPrioritySelect3, 1)
            sMode32 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode32
        Else
            RcdFound32 = 0
        End If
        CallPrioritySelect3.Close
    End Sub
    
    Private Sub CheckOptimisticConcurrencyCallpriority()
        ' Inserts have no stored row to compare against, so only updates and deletes are checked.
        If (Not((Gx_mode = StatementType.Insert))) Then
            Dim CallPrioritySelect2 As IDataReader
            ' UPDLOCK holds an update lock on the row for the rest of the transaction, so no other
            ' writer can change it between this check and the statement that follows.
            Dim cmCallPrioritySelect2 As ReadWriteCommand = CType(connDefault.GetCommand("SELECT [CallPriorityID], [CallPriority] FROM [CallPriority] WITH (UPDLOCK) WHERE [CallPriorityID] = @CallPriorityID ", False),ReadWriteCommand)
            If (cmCallPrioritySelect2.IDbCommand.Parameters.Count = 0) Then
                cmCallPrioritySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
            End If 
            cmCallPrioritySelect2.SetParameter(0, rowCallPriority("CallPriorityID"))
            CallPrioritySelect2 = cmCallPrioritySelect2.FetchData
            ' A row locked by another session ends the whole Update with
            ' CallPriorityDataLockedException.
            If (cmCallPrioritySelect2.Locked) Then
                CallPrioritySelect2.Close
                Throw New CallPriorityDataAdapter.CallPriorityDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("CallPriority")))
            End If
            ' Example: a row read as "High" and changed locally to "Low", while another user saved
            ' "Urgent", has "High" as its original and "Urgent" in the database, so this throws
            ' CallPriorityDataChangedException. A row deleted by someone else also throws, because
            ' no row comes back.
            If ((Not(cmCallPrioritySelect2.HasMoreRows) OrElse (Not (Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallPriorityOriginal, dsDefault.Db.GetString(CallPrioritySelect2, 1)))))) Then
                CallPrioritySelect2.Close
                Throw New CallPriorityDataAdapter.CallPriorityDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("CallPriority")))
            End If
            CallPrioritySelect2.Close
        End If
    End Sub
    
    Private Sub InsertCallpriority()
        ' The check returns at once for inserts; it runs before the Updating event, so handlers
        ' see only rows that passed it.
        CheckOptimisticConcurrencyCallpriority
        AfterConfirmCallpriority
        Dim CallPrioritySelect1 As IDataReader
        ' The batch returns the new identity value in the same round trip as the insert.
        Dim cmCallPrioritySelect1 As ReadWriteCommand = CType(connDefault.GetCommand("INSERT INTO [CallPriority] ([CallPriority]) VALUES (@CallPriority); SELECT SCOPE_IDENTITY()", False),ReadWriteCommand)
        If (cmCallPrioritySelect1.IDbCommand.Parameters.Count = 0) Then
            cmCallPrioritySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriority", DbType.AnsiString, 50))
        End If 
        cmCallPrioritySelect1.ErrorMask = (cmCallPrioritySelect1.ErrorMask OR ErrorMask.UniqueConstraint)
        cmCallPrioritySelect1.SetParameter(0, rowCallPriority("CallPriority"))
        CallPrioritySelect1 = cmCallPrioritySelect1.FetchData
        ' SCOPE_IDENTITY comes back as a decimal; it is converted and written into the row, so the
        ' dataset holds the key the server assigned.
        rowCallPriority.CallPriorityID = System.Convert.ToInt64(CallPrioritySelect1.GetDecimal(0))
        CallPrioritySelect1.Close
        ' Updated fires only after the statement has run; an exception thrown by a handler rolls
        ' back the whole Update.
        OnCallPriorityUpdated(New CallPriorityEventArgs(rowCallPriority, StatementType.Insert))
        EndLevelCallpriority
    End Sub
    
    Private Sub UpdateCallpriority()
        CheckOptimisticConcurrencyCallpriority
        AfterConfirmCallpriority
        Dim cmCallPriority As ReadWriteCommand = CType(connDefault.GetCommand("UPDATE [CallPriority] SET [CallPriority]=@CallPriority  WHERE [CallPriorityID] = @CallPriorityID", False),ReadWriteCommand)
        If (cmCallPriority.IDbCommand.Parameters.Count = 0) Then
            cmCallPriority.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriority", DbType.AnsiString, 50))
            cmCallPriority.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If 
        ' Parameter order matches the SQL: 0 is the new text and 1 is the key in the WHERE clause.
        cmCallPriority.SetParameter(0, rowCallPriority("CallPriority"))
        cmCallPriority.SetParameter(1, rowCallPriority("CallPriorityID"))
        cmCallPriority.ExecuteStmt
        OnCallPriorityUpdated(New CallPriorityEventArgs(rowCallPriority, StatementType.Update))
        EndLevelCallpriority
    End Sub
    
    Private Sub Delete()
        ' Set before the check and the Updating event, so both see a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyCallpriority
        AfterConfirmCallpriority
        Dim cmCallPriority As ReadWriteCommand = CType(connDefault.GetCommand("DELETE FROM [CallPriority]  WHERE [CallPriorityID] = @CallPriorityID", False),ReadWriteCommand)
        If (cmCallPriority.IDbCommand.Parameters.Count = 0) Then
            cmCallPriority.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If 
        cmCallPriority.ErrorMask = (cmCallPriority.ErrorMask OR ErrorMask.Reference)
        cmCallPriority.SetParameter(0, rowCallPriority("CallPriorityID"))
        cmCallPriority.ExecuteStmt
        ' On a reference error, CheckDeleteErrorsCallpriority looks for a Call row that still uses
        ' this ID and throws CallInvalidDeleteException naming Call.
        If cmCallPriority.ForeignKeyError Then
            CheckDeleteErrorsCallpriority
        End If
        OnCallPriorityUpdated(New CallPriorityEventArgs(rowCallPriority, StatementType.Delete))
        rowCallPriority.Delete
        sMode32 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelCallpriority
        Gx_mode = sMode32
    End Sub
    
    Private Sub CheckDeleteErrorsCallpriority()
        Dim Call_CallPrioritySelect1 As IDataReader
        ' TOP 1 is enough, because one referencing Call row already means the delete is refused.
        Dim cmCall_CallPrioritySelect1 As ReadWriteCommand = CType(connDefault.GetCommand("SELECT TOP 1 [callID] FROM [Call] WITH (NOLOCK) WHERE [CallPriorityID] = @CallPriorityID ", False),ReadWriteCommand)
        If (cmCall_CallPrioritySelect1.IDbCommand.Parameters.Count = 0) Then
            cmCall_CallPrioritySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If 
        cmCall_CallPrioritySelect1.SetParameter(0, rowCallPriority("CallPriorityID"))
        Call_CallPrioritySelect1 = cmCall_CallPrioritySelect1.FetchData
        Dim HasMoreRows As Boolean = cmCall_CallPrioritySelect1.HasMoreRows
        If (HasMoreRows) Then
            Call_CallPrioritySelect1.Close
            Throw New CallPriorityDataAdapter.CallInvalidDeleteException(String.Format(resourceManager.GetString("del"), "Call"))
        End If
        Call_CallPrioritySelect1.Close
    End Sub
    
    Private Sub EndLevelCallpriority()
        IsModified = 0
    End Sub
    
    Private Sub ScanByCallPriorityID(ByVal startRow As Integer,  _
                ByVal maxRows As Integer)
        Dim sWhereString As String = " WHERE TM1.[CallPriorityID] = @CallPriorityID"
        m_WhereString = sWhereString
        ' A negative maxRows means no paging; maxRows 0 at startRow 0 gives TOP 0, which returns
        ' no rows.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = ("SELECT TOP " + (maxRows.ToString() + ("  " + (m_SelectString32 + ("  FROM [CallPriority] TM1 WITH (NOLOCK)" + (sWhereString + " ORDER BY TM1.[CallPriorityID]"))))))
            Else
                ' ROW_NUMBER starts at 1, hence startRow + 1 as the lower bound: startRow 5 and
                ' maxRows 5 give rows 6 to 10.
                scmdbuf = (" SELECT * FROM ( SELECT  " + (m_SelectString32 + (", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallPriorityID] ) AS DK_PAGENUM   FROM [CallPriority] TM1 WITH (NOLOCK) " + (sWhereString + (" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ((startRow + 1).ToString() + (" AND " + ((startRow + maxRows).ToString() + ""))))))))
            End If
        Else
            scmdbuf = ("SELECT " + (m_SelectString32 + (" FROM [CallPriority] TM1 WITH (NOLOCK)" + (sWhereString + " ORDER BY TM1.[CallPriorityID] "))))
        End If
        cmCallPrioritySelect4 = connDefault.GetCommand(scmdbuf, False)
        If (cmCallPrioritySelect4.IDbCommand.Parameters.Count = 0) Then
            cmCallPrioritySelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If 
        cmCallPrioritySelect4.SetParameter(0, rowCallPriority("CallPriorityID"))
        CallPrioritySelect4 = cmCallPrioritySelect4.FetchData
        ' Reset before ScanLoadCallpriority, which sets it to 1 only when the reader has a row.
        RcdFound32 = 0
        ScanLoadCallpriority
        LoadDataCallpriority(maxRows)
    End Sub
    
    Private Sub ScanStartCallpriority(ByVal startRow As Integer,  _
                ByVal maxRows As Integer)
        ' An empty filter gives the same query shapes as ScanByCallPriorityID over the whole
        ' table, with no parameter to bind.
        Dim sWhereString As String = ""
        m_WhereString = sWhereString
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = ("SELECT TOP " + (maxRows.ToString() + ("  " + (m_SelectString32 + ("  FROM [CallPriority] TM1 WITH (NOLOCK)" + (sWhereString + " ORDER BY TM1.[CallPriorityID]"))))))
            Else
                scmdbuf = (" SELECT * FROM ( SELECT  " + (m_SelectString32 + (", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallPriorityID] ) AS DK_PAGENUM   FROM [CallPriority] TM1 WITH (NOLOCK) " + (sWhereString + (" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ((startRow + 1).ToString() + (" AND " + ((startRow + maxRows).ToString() + ""))))))))
            End If
        Else
            scmdbuf = ("SELECT " + (m_SelectString32 + (" FROM [CallPriority] TM1 WITH (NOLOCK)" + (sWhereString + " ORDER BY TM1.[CallPriorityID] "))))
        End If
        cmCallPrioritySelect4 = connDefault.GetCommand(scmdbuf, False)
        CallPrioritySelect4 = cmCallPrioritySelect4.FetchData
        RcdFound32 = 0
        ScanLoadCallpriority
        LoadDataCallpriority(maxRows)
    End Sub
    
    Private Sub ScanNextCallpriority()
        ' Advances the reader and stores the result on the command, where ScanLoadCallpriority
        ' reads it.
        cmCallPrioritySelect4.HasMoreRows = CallPrioritySelect4.Read
        RcdFound32 = 0
        ScanLoadCallpriority
    End Sub
    
    Private Sub ScanLoadCallpriority()
        ' Select mode marks the cursor row as read from the database.
        Gx_mode = StatementType.Select
        If (cmCallPrioritySelect4.HasMoreRows) Then
            RcdFound32 = 1
            rowCallPriority("CallPriorityID") = dsDefault.Db.GetInt64(CallPrioritySelect4, 0)
            rowCallPriority("CallPriority") = dsDefault.Db.GetString(CallPrioritySelect4, 1)            
        End If
    End Sub
    
    Private Sub ScanEndCallpriority()
        CallPrioritySelect4.Close
    End Sub
    
    Private Sub AfterConfirmCallpriority()
        ' Raised before the statement runs and before its parameters are set, so a handler may
        ' change the row's values or throw to stop the whole Update.
        OnCallPriorityUpdating(New CallPriorityEventArgs(rowCallPriority, Gx_mode))
        
    End Sub
    
    Private Sub CreateNewRowCallpriority()
        rowCallPriority = CallPrioritySet.CallPriority.NewCallPriorityRow
    End Sub
    
    Private Sub LoadChildCallpriority(ByVal startRow As Integer,  _
                ByVal maxRows As Integer)
        CreateNewRowCallpriority
        ' EnforceConstraints is saved and restored, so the caller's setting survives the bulk load
        ' between BeginLoadData and EndLoadData.
        Dim EnforceConstraints As Boolean = CallPrioritySet.EnforceConstraints
        CallPrioritySet.CallPriority.BeginLoadData
        ScanStartCallpriority(startRow, maxRows)
        CallPrioritySet.CallPriority.EndLoadData
        CallPrioritySet.EnforceConstraints = EnforceConstraints
    End Sub
    
    Private Sub LoadDataCallpriority(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If (RcdFound32 <> 0) Then
            ' Reloads the reader's current row into the fresh cursor row; ScanStartCallpriority
            ' already did this, so the values are the same.
            ScanLoadCallpriority
            ' With maxRows -1 rowCount never equals it, so the loop stops only when the reader
            ' runs out; with maxRows 3 it adds at most 3 rows.
            While ((RcdFound32 <> 0) AndAlso (rowCount <> maxRows))
                rowCount = (rowCount + 1)
                LoadRowCallpriority
                ' Create new row.
                CreateNewRowCallpriority
                ScanNextCallpriority
            End While
        End If
        If (rowCount > 0) Then
            RcdFound32 = 1
        End If
        ScanEndCallpriority
        If (CallPrioritySet.CallPriority.Count > 0) Then
            ' Leaves the cursor on the last row in the table.
            rowCallPriority = CallPrioritySet.CallPriority(CallPrioritySet.CallPriority.Count - 1)
        End If
    End Sub
    
    Private Sub LoadByCallPriorityID(ByVal startRow As Integer,  _
                ByVal maxRows As Integer)
        Dim EnforceConstraints As Boolean = CallPrioritySet.EnforceConstraints
        CallPrioritySet.CallPriority.BeginLoadData
        ScanByCallPriorityID(startRow, maxRows)
        CallPrioritySet.CallPriority.EndLoadData
        CallPrioritySet.EnforceConstraints = EnforceConstraints
        If (CallPrioritySet.CallPriority.Count > 0) Then
            rowCallPriority = CallPrioritySet.CallPriority(CallPrioritySet.CallPriority.Count - 1)
        End If
    End Sub
    
    Private Sub AddRowCallpriority()
        CallPrioritySet.CallPriority.AddCallPriorityRow(rowCallPriority)
    End Sub
    
    Private Sub OnCallPriorityUpdated(ByVal e As CallPriorityDataAdapter.CallPriorityEventArgs)
        ' The event's backing field is Nothing when no handler is attached, and then nothing is
        ' raised.
        If (Not (CallPriorityUpdatedEvent) Is Nothing) Then
            RaiseEvent CallPriorityUpdated(Me, e)
        End If
    End Sub
    
    Private Sub OnCallPriorityUpdating(ByVal e As CallPriorityDataAdapter.CallPriorityEventArgs)
        If (Not (CallPriorityUpdatingEvent) Is Nothing) Then
            RaiseEvent CallPriorityUpdating(Me, e)
        End If
    End Sub
    
    Protected Sub Cleanup()
        ' The store is disposed after each operation, so every public call needs InitializeMembers
        ' again before it can reach the database.
        dsDefault.Dispose
    End Sub
    
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names for messages come from the "Tables" resource in this assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        RcdFound32 = 0
        scmdbuf = ""
        recordCount = 0        
        _Gxremove = False
        m__CallPriorityOriginal = New Object()
        IsModified = 0
        m_WhereString = ""
        ' With no transaction set, the one stored in the thread's named data slot is used. An
        ' operation on this thread then joins a transaction started elsewhere, and the slot is
        ' read again on later calls.
        If (Transaction Is Nothing OrElse m_SlotTransaction) Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),IDbTransaction)
            ' Set after the assignment, because the property setter clears the flag.
            m_SlotTransaction = True
        End If
    End Sub
    
    
    ''' <summary>
    ''' Handed to both events; Row is the cursor row at that moment, so Updating handlers that
    ''' change it change what is written.
    ''' </summary>
    Public Class CallPriorityEventArgs
        Inherits System.EventArgs
        
        Private m_statementType As StatementType
        
        Private m_dataRow As CallPriorityDataSet.CallPriorityRow
        
        Public Sub New(ByVal row As CallPriorityDataSet.CallPriorityRow,  _
                    ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        
        Public Property Row() As CallPriorityDataSet.CallPriorityRow
            Get
                Return m_dataRow
            End Get
            Set
                m_dataRow = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Thrown by the by-ID Fill when no row has the requested key.
    ''' </summary>
    <System.SerializableAttribute()>  _
    Public Class CallPriorityNotFoundException
        Inherits Deklarit.DataNotFoundException
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        
        Public Sub New(ByVal message As String,  _
                    ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        
        ''' <summary>
        ''' Used when the exception is deserialized, restoring the state the base type saved.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,  _
                    ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Thrown by the concurrency check when another session holds a lock on the row.
    ''' </summary>
    <System.SerializableAttribute()>  _
    Public Class CallPriorityDataLockedException
        Inherits Deklarit.DataLockedException
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        
        Public Sub New(ByVal message As String,  _
                    ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,  _
                    ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Thrown when the stored row is gone or its CallPriority differs from the value read earlier.
    ''' </summary>
    <System.SerializableAttribute()>  _
    Public Class CallPriorityDataChangedException
        Inherits Deklarit.DataChangedException
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        
        Public Sub New(ByVal message As String,  _
                    ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,  _
                    ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Thrown when a Call row still refers to the priority being deleted.
    ''' </summary>
    <System.SerializableAttribute()>  _
    Public Class CallInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        
        Public Sub New(ByVal message As String,  _
                    ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,  _
                    ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Signature shared by both events; sender is the adapter that raised it.
    ''' </summary>
    Public Delegate Sub CallPriorityUpdateEventHandler(ByVal sender As Object,  _
                ByVal e As CallPriorityDataAdapter.CallPriorityEventArgs)
    
End Class
End Namespace
