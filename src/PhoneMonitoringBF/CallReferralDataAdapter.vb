' Moves rows of the CallReferral SQL Server table between the database and a typed
' CallReferralDataSet: reading one row by key, reading all rows or a page of them, counting rows,
' and saving changes. Every public operation first calls InitializeMembers to build a fresh
' DataStore and reset shared state, takes a connection tied to the current transaction, and calls
' Cleanup to dispose the store when it finishes. Reads share one command and reader pair and the
' rowCallReferral field. A scan method builds the SQL, and the loader copies each reader row into
' rowCallReferral, adds it to the table and creates the next blank row. Update walks the changed
' rows inside a connection transaction. Before each update or delete it checks the stored value
' against the row's original, and it raises Updating and Updated events around each write.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Deklarit.Security
Imports Deklarit.Data
Imports Core = System.Data
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Threading
Imports System.Globalization

Namespace PhoneMonitoringBF
''' <summary>
''' Holds no per-call state that outlives an operation except the transaction and the cached fill
''' parameters. Everything else is reset by Initialize at the start of each public call, so one
''' instance must not run two operations at once.
''' </summary>
Public Class CallReferralDataAdapter
    Implements System.Data.IDataAdapter, ICallReferralDataAdapter
    ''' <summary>
    ''' The typed data set the current operation reads into or saves from. It is replaced by the
    ''' caller's set in each Fill or Update.
    ''' </summary>
    Private CallReferralSet As CallReferralDataSet
    ''' <summary>
    ''' A transaction set by the caller or taken from the thread's named data slot in Initialize. It
    ''' is passed to GetReadWriteConnection so that reads and writes join it.
    ''' </summary>
    Private daCurrentTransaction As Core.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot. Initialize then fetches it again
    ''' on every call, while a transaction set through the property stays as the caller gave it.
    ''' </summary>
    Private m_SlotTransaction As Boolean
    ''' <summary>
    ''' The row currently being read or written. Scans copy reader values into it, and Update points
    ''' it at each changed row in turn.
    ''' </summary>
    Private rowCallReferral As CallReferralDataSet.CallReferralRow
    ''' <summary>
    ''' Stays Nothing until GetFillParameters builds it. From then on Fill(CallReferralDataSet)
    ''' reads a single row by the parameter's value instead of loading the whole table.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    ''' <summary>
    ''' A column list shared by both scan queries. ScanLoadCallreferral reads ordinal 0 as the Int64
    ''' ID and ordinal 1 as the source string, so the order here must match.
    ''' </summary>
    Private ReadOnly m_SelectString31 As String = _
       "TM1.[CallReferralID], TM1.[CallReferralSource]"


    ''' <summary>
    ''' Called at the start of each public operation. Each call creates a new DataStore, which
    ''' Cleanup disposes, so every Initialize/Cleanup pair owns exactly one store.
    ''' </summary>
    Private Sub InitializeMembers()
        CallReferralSet = New CallReferralDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' A transaction assigned here is kept on later calls, because clearing
            ' m_SlotTransaction stops Initialize from replacing it with the thread-slot value.
            daCurrentTransaction = Value
            m_SlotTransaction = False
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so the getter always reports Passthrough whatever a caller
    ''' assigns.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so the getter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty mapping collection is built on every read, so mappings added to it by a caller
    ''' are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMap As New System.Data.Common.DataTableMappingCollection
            Return tableMap
        End Get
    End Property

    ''' <summary>
    ''' Changes no schema and ignores schemaType; it returns the data set's existing tables as an
    ''' array. For a set with zero tables the bound is -1, which gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables As System.Data.DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Passed to CallReferralUpdating before a write and to CallReferralUpdated after it. Row is
    ''' settable, so a handler can swap the row object the event carries.
    ''' </summary>
    Public class CallReferralEventArgs 
        Inherits System.EventArgs
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As CallReferralDataSet.CallReferralRow
        Sub New(row As CallReferralDataSet.CallReferralRow, statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        ReadOnly Property StatementType As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Property Row As CallReferralDataSet.CallReferralRow
            Get 
                Return m_dataRow
            End Get 
            Set
                m_dataRow = Value
            End Set 
        End Property
    End Class

    ''' <summary>
    ''' Takes the key from the record's CallReferralID column and delegates to Fill by ID. A missing
    ''' row therefore raises CallReferralNotFoundException.
    ''' </summary>
    Public Overridable Function Fill(dataSet As CallReferralDataSet, dataRecord As System.Data.IDataRecord) As Integer 
        Return Me.Fill(dataSet, CLng(dataRecord("CallReferralID")))
    End Function

    Public Overridable Function Fill(dataSet As CallReferralDataSet, dataRecord As System.Data.DataRow) As Integer
        Return Me.Fill(dataSet, CLng(dataRecord("CallReferralID")))
    End Function

    ''' <summary>
    ''' Turns FillByCallReferralID's False result into CallReferralNotFoundException. The message is
    ''' built from the resource string "inex" and the table name. It returns 0 when the row is
    ''' found.
    ''' </summary>
    Public Overridable Function Fill(dataSet As CallReferralDataSet, callReferralID As Int64) As Integer Implements ICallReferralDataAdapter.Fill
        If Not Me.FillByCallReferralID(dataSet, callReferralID) Then
            Throw New CallReferralNotFoundException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("inex"), resourceManagerTables.GetString("CallReferral")))
        End If
        return 0
    End Function

   ''' <summary>
   ''' When GetFillParameters has been called, the parameter's value, parsed as Int64, selects a
   ''' single row. Otherwise the whole table is loaded with startRow 0 and maxRows -1, which means
   ''' no TOP and no row-number paging.
   ''' </summary>
   Public Overridable Function Fill(dataSet As CallReferralDataSet) As Integer Implements ICallReferralDataAdapter.Fill
        If fillDataParameters IsNot Nothing Then
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                CallReferralSet = dataSet
                LoadChildCallreferral(0, - 1)
                ' AcceptChanges marks the loaded rows as Unchanged, so a later Update does not
                ' treat them as inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        return 0
    End Function

    ''' <summary>
    ''' Returns True when the key matched at least one row. The row created here is not added to the
    ''' table at this point: it carries the key into ScanByCallReferralID's parameter, then receives
    ''' the reader values and is added by the loader.
    ''' </summary>
    Public Overridable Function FillByCallReferralID(dataSet As CallReferralDataSet, callReferralID As Int64) As Boolean Implements ICallReferralDataAdapter.FillByCallReferralID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallReferralSet = dataSet
        rowCallReferral = CallReferralSet.CallReferral.NewCallReferralRow()
        rowCallReferral.CallReferralID = callReferralID
        Try
            LoadByCallReferralID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound31 is 1 only when LoadDataCallreferral loaded at least one row. After a loop
        ' that ran the reader out, it is otherwise left at 0.
        If RcdFound31 = 0 Then
            Return False
        End If
        return True
    End Function

    ''' <summary>
    ''' A plain DataSet is filled through a temporary typed set and then merged. A
    ''' CallReferralDataSet is filled directly, and the result of Fill(CallReferralDataSet) is
    ''' returned.
    ''' </summary>
    Public Overridable Function Fill(dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, ICallReferralDataAdapter.Fill
        CallReferralSet = TryCast(dataSet, CallReferralDataSet)
        If CallReferralSet IsNot Nothing Then
            Return Me.Fill(CallReferralSet)
        Else
            CallReferralSet = New CallReferralDataSet
            Me.Fill(CallReferralSet)
            dataSet.Merge(CallReferralSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Loads rows by CallReferralID order. With startRow 0 and maxRows 10 the query uses TOP 10.
    ''' With startRow 20 and maxRows 10 it keeps row numbers 21 through 30. A negative maxRows loads
    ''' every row from the first. It returns 0, not the row count.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As CallReferralDataSet, startRow As Integer, maxRows As Integer) As Integer Implements ICallReferralDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallReferralSet = dataSet
        Try
            LoadChildCallreferral(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        return 0
    End Function

    ''' <summary>
    ''' Runs its own Initialize/Cleanup pair, so it can be called at any time without a prior Fill.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements ICallReferralDataAdapter.GetRecordCount
        Dim result As Integer
        Try
            InitializeMembers()
            result = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        return result
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts with NOLOCK, so rows uncommitted in other transactions may be included. A NULL
        ' result is reported as 0.
        cmCallReferralSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [CallReferral] WITH (NOLOCK) ", False)
        CallReferralSelect1 = cmCallReferralSelect1.FetchData()
        If CallReferralSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = CallReferralSelect1.GetInt32(0)
        End If
        CallReferralSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Builds the parameter once and returns the same array afterwards. Setting its Value switches
    ''' Fill(CallReferralDataSet) to a single-row read by that key.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim CallReferralID As System.Data.Common.DbParameter = factory.CreateParameter()
            CallReferralID.ParameterName = "CallReferralID"
            CallReferralID.DbType = Core.DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {CallReferralID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every changed row inside one connection transaction. AcceptChanges runs before
    ''' Commit, so on success the set matches the database. Any exception rolls back the whole batch
    ''' and is rethrown, while Cleanup disposes the store either way. A data set that is not a
    ''' CallReferralDataSet raises ArgumentException after cleanup.
    ''' </summary>
    Public Overridable Function Update(dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, ICallReferralDataAdapter.Update
        InitializeMembers()
        CallReferralSet = TryCast(dataSet, CallReferralDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If CallReferralSet IsNot Nothing Then
            Try
                connDefault.BeginTransaction()
                For Each row As CallReferralDataSet.CallReferralRow In CallReferralSet.CallReferral
                    rowCallReferral = row
                    ' Unchanged rows are skipped, so no SQL runs for them.
                    If Deklarit.Data.Helpers.IsRowChanged(rowCallReferral) Then
                        Me.ReadRowCallreferral()
                        ' Added rows are inserted. Deleted rows, flagged by ReadRowCallreferral
                        ' through _Gxremove, are deleted. All other changed rows are updated.
                        If (rowCallReferral.RowState = DataRowState.Added) Then
                            Me.InsertCallreferral()
                        Else
                            If _Gxremove Then
                                Me.Delete()
                            Else
                                Me.UpdateCallreferral()
                            End If
                        End If
                    End If
                Next
                dataSet.AcceptChanges()
                connDefault.Commit()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        return 0
    End Function

    Private Sub LoadRowCallreferral()
        Me.AddRowCallreferral()
    End Sub

    Dim Gx_mode As Core.StatementType
    Private _Gxremove As Boolean
    Dim sMode31 As Core.StatementType
    ''' <summary>
    ''' Captures the values the concurrency check needs before any write. For rows already in the
    ''' database it reads the Original version of CallReferralSource, the value loaded from the
    ''' database, and for new rows it reads the current value.
    ''' </summary>
    Private Sub ReadRowCallreferral()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowCallReferral.RowState)
        If (rowCallReferral.RowState <> Core.DataRowState.Added) Then
            m__CallReferralSourceOriginal = rowCallReferral("CallReferralSource", DataRowVersion.Original)
        Else
            m__CallReferralSourceOriginal = rowCallReferral("CallReferralSource")
        End If
        ' A deleted DataRow cannot be read through its current version in ADO.NET. So for deletes
        ' rowCallReferral is replaced by a row built from the original values, which later steps
        ' read the key from.
        _Gxremove = (rowCallReferral.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowCallReferral = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowCallReferral), CallReferralDataSet.CallReferralRow)
        End If
    End Sub

    ''' <summary>
    ''' Reads one row by primary key into rowCallReferral and sets RcdFound31 to 1 on a hit or 0 on
    ''' a miss.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim CallReferralSelect4 As IDataReader
        Dim cmCallReferralSelect4 As ReadWriteCommand
        cmCallReferralSelect4 = connDefault.GetCommand("SELECT [CallReferralID], [CallReferralSource] FROM [CallReferral] WITH (NOLOCK) WHERE [CallReferralID] = @CallReferralID ", false)
        If (cmCallReferralSelect4.IDbCommand.Parameters.Count = 0) Then 
            cmCallReferralSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", Core.DbType.Int64))
        End If 
        cmCallReferralSelect4.SetParameter(0, rowCallReferral("CallReferralID"))
        CallReferralSelect4 = cmCallReferralSelect4.FetchData()
        If cmCallReferralSelect4.HasMoreRows Then
            RcdFound31 = 1
            rowCallReferral("CallReferralID") = dsDefault.Db.GetInt64(CallReferralSelect4, 0)
            rowCallReferral("CallReferralSource") = dsDefault.Db.GetString(CallReferralSelect4, 1)
            sMode31 = Gx_mode
            Gx_mode = Core.StatementType.Select
            Gx_mode = sMode31
        Else
            RcdFound31 = 0
        End If
        CallReferralSelect4.Close()
    End Sub

    ''' <summary>
    ''' Does nothing for inserts. For updates and deletes it re-reads the row with UPDLOCK inside
    ''' the Update transaction, which holds the row until commit or rollback.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyCallreferral()
        Dim CallReferralSelect3 As IDataReader
        Dim cmCallReferralSelect3 As ReadWriteCommand
        If (Gx_mode <> Core.StatementType.Insert) Then
            cmCallReferralSelect3 = connDefault.GetCommand("SELECT [CallReferralID], [CallReferralSource] FROM [CallReferral] WITH (UPDLOCK) WHERE [CallReferralID] = @CallReferralID ", false)
            If (cmCallReferralSelect3.IDbCommand.Parameters.Count = 0) Then 
                cmCallReferralSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", Core.DbType.Int64))
            End If 
            cmCallReferralSelect3.SetParameter(0, rowCallReferral("CallReferralID"))
            CallReferralSelect3 = cmCallReferralSelect3.FetchData()
            ' A row locked by another session raises CallReferralDataLockedException. The reader
            ' is closed first so the connection can be used again.
            If cmCallReferralSelect3.Locked Then
                CallReferralSelect3.Close()
                Throw New CallReferralDataLockedException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("lock"), resourceManagerTables.GetString("CallReferral")))
            End If
            ' The row counts as changed when it no longer exists or when its stored
            ' CallReferralSource differs from the original value captured in ReadRowCallreferral.
            ' CallReferralSource is the only non-key column, so it is the only value compared.
            If (Not cmCallReferralSelect3.HasMoreRows) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallReferralSourceOriginal, dsDefault.Db.GetString(CallReferralSelect3, 1))) Then
                CallReferralSelect3.Close()
                Throw New CallReferralDataChangedException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("waschg"), resourceManagerTables.GetString("CallReferral")))
            End If
            CallReferralSelect3.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs the concurrency check, which skips inserts, then raises Updating, inserts the row,
    ''' writes the new key back into it, raises Updated, and resets IsModified.
    ''' </summary>
    Private Sub InsertCallreferral()
        CheckOptimisticConcurrencyCallreferral()
        AfterConfirmCallreferral()
        Dim OnlyOneCallreferralRowSelect2 As IDataReader
        Dim cmOnlyOneCallreferralRowSelect2 As ReadWriteCommand
        ' The key is an identity column, so only CallReferralSource is inserted. The same batch
        ' returns the new key from SCOPE_IDENTITY.
        cmOnlyOneCallreferralRowSelect2 = connDefault.GetCommand("INSERT INTO [CallReferral] ([CallReferralSource]) VALUES (@CallReferralSource); SELECT SCOPE_IDENTITY()", False)
        If (cmOnlyOneCallreferralRowSelect2.IDbCommand.Parameters.Count = 0) Then
            ' A parameter is added only when the command has none yet, which keeps it from being
            ' added twice if GetCommand returns a command that already holds one. The source is
            ' sent as a non-Unicode string of size 100.
            cmOnlyOneCallreferralRowSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralSource", Core.DbType.AnsiString, 100))
        End If
        cmOnlyOneCallreferralRowSelect2.ErrorMask = cmOnlyOneCallreferralRowSelect2.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey
        cmOnlyOneCallreferralRowSelect2.SetParameter(0, rowCallReferral("CallReferralSource"))
        OnlyOneCallreferralRowSelect2 = cmOnlyOneCallreferralRowSelect2.FetchData()
        ' SCOPE_IDENTITY returns a numeric value, which is read as Decimal and then converted. A
        ' returned value of 42 becomes CallReferralID 42 on the row.
        rowCallReferral.CallReferralID = Convert.ToInt64(OnlyOneCallreferralRowSelect2.GetDecimal(0))
        OnlyOneCallreferralRowSelect2.Close()
        OnCallReferralUpdated(New CallReferralEventArgs(rowCallReferral, Core.StatementType.Insert))

        EndLevelCallreferral()
    End Sub

    ''' <summary>
    ''' The concurrency check runs before the UPDATE, so a value changed by another session since
    ''' the read raises CallReferralDataChangedException and the whole Update rolls back.
    ''' </summary>
    Private Sub UpdateCallreferral()
        CheckOptimisticConcurrencyCallreferral()
        AfterConfirmCallreferral()
        Dim cmUpdateCallreferral As ReadWriteCommand
        cmUpdateCallreferral = connDefault.GetCommand("UPDATE [CallReferral] SET [CallReferralSource]=@CallReferralSource  WHERE [CallReferralID] = @CallReferralID", false)
        If (cmUpdateCallreferral.IDbCommand.Parameters.Count = 0) Then 
            cmUpdateCallreferral.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralSource", Core.DbType.AnsiString, 100))
            cmUpdateCallreferral.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", Core.DbType.Int64))
        End If 
        ' Parameter ordinals follow the order of addition above: 0 is @CallReferralSource and 1 is
        ' @CallReferralID.
        cmUpdateCallreferral.SetParameter(0, rowCallReferral("CallReferralSource"))
        cmUpdateCallreferral.SetParameter(1, rowCallReferral("CallReferralID"))
        cmUpdateCallreferral.ExecuteStmt()
        OnCallReferralUpdated(New CallReferralEventArgs(rowCallReferral, Core.StatementType.Update))
        EndLevelCallreferral()
    End Sub

    Private Sub Delete()
        ' Setting Delete here makes the concurrency check run and makes Updating report a delete,
        ' whatever mode ReadRowCallreferral derived from the row state.
        Gx_mode = Core.StatementType.Delete
        CheckOptimisticConcurrencyCallreferral()
        AfterConfirmCallreferral()
        Dim cmdeleteCallreferral As ReadWriteCommand
        cmdeleteCallreferral = connDefault.GetCommand("DELETE FROM [CallReferral]  WHERE [CallReferralID] = @CallReferralID", false)
        If (cmdeleteCallreferral.IDbCommand.Parameters.Count = 0) Then 
            cmdeleteCallreferral.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", Core.DbType.Int64))
        End If 
        ' Adds ForeignKey to the command's error mask. After execution, ForeignKeyError is read to
        ' decide whether to look for referencing Call rows.
        cmdeleteCallreferral.ErrorMask = cmdeleteCallreferral.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
        cmdeleteCallreferral.SetParameter(0, rowCallReferral("CallReferralID"))
        cmdeleteCallreferral.ExecuteStmt()
        If cmdeleteCallreferral.ForeignKeyError Then
            Me.CheckDeleteErrorsCallreferral()
        End If
        OnCallReferralUpdated(New CallReferralEventArgs(rowCallReferral, Core.StatementType.Delete))
        ' Deletes rowCallReferral, which for deletes is the row built from original values in
        ' ReadRowCallreferral.
        rowCallReferral.Delete()
        ' Gx_mode is saved and restored around EndLevelCallreferral, so it holds the same value
        ' after the call as before it.
        sMode31 = Gx_mode
        Gx_mode = Core.StatementType.Delete
        EndLevelCallreferral()
        Gx_mode = sMode31
    End Sub

    ''' <summary>
    ''' Runs when the DELETE reported a foreign-key error. If any Call row still refers to this
    ''' CallReferralID, it raises CallInvalidDeleteException built from the resource string "del"
    ''' and the table name "Call".
    ''' </summary>
    Private Sub CheckDeleteErrorsCallreferral()
        Dim CallreferralDeleteRowSelect1 As IDataReader
        Dim cmCallreferralDeleteRowSelect1 As ReadWriteCommand
        cmCallreferralDeleteRowSelect1 = connDefault.GetCommand("SELECT TOP 1 [callID] FROM [Call] WITH (NOLOCK) WHERE [CallReferralID] = @CallReferralID ", false)
        If (cmCallreferralDeleteRowSelect1.IDbCommand.Parameters.Count = 0) Then 
            cmCallreferralDeleteRowSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", Core.DbType.Int64))
        End If 
        cmCallreferralDeleteRowSelect1.SetParameter(0, rowCallReferral("CallReferralID"))
        CallreferralDeleteRowSelect1 = cmCallreferralDeleteRowSelect1.FetchData()
        If cmCallreferralDeleteRowSelect1.HasMoreRows Then
            CallreferralDeleteRowSelect1.Close()
            Throw New CallInvalidDeleteException(String.Format(resourceManager.GetString("del"), "Call"))
        End If
        CallreferralDeleteRowSelect1.Close()
    End Sub

    ''' <summary>
    ''' Resets the modified flag after each insert, update or delete.
    ''' </summary>
    Private Sub EndLevelCallreferral()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' A serializable exception raised by Fill when no row has the requested key. The protected
    ''' constructor restores it from serialized data.
    ''' </summary>
    <Serializable()> _
    Public Class CallReferralNotFoundException
         Inherits Deklarit.DataNotFoundException
         Public Sub New()
             MyBase.New()
         End Sub
         Public Sub New(message As String)
             MyBase.New(message)
         End Sub
         Public Sub New(message As String, inner As System.Exception)
             MyBase.New(message, inner)
         End Sub
         Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
             MyBase.New(info, context)
         End Sub
    End Class

    ''' <summary>
    ''' Raised by the concurrency check when the row is locked by another session.
    ''' </summary>
    <Serializable()> _
    Public class CallReferralDataLockedException 
        Inherits Deklarit.DataLockedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Raised by the concurrency check when the row is gone or its CallReferralSource differs from
    ''' the value originally read.
    ''' </summary>
    <Serializable()> _
    Public class CallReferralDataChangedException 
        Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Raised when a delete is blocked because a Call row still refers to the referral.
    ''' </summary>
    <Serializable()> _
    Public class CallInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Set to 1 while the reader is on a row and to 0 when it is not. After LoadDataCallreferral it
    ''' is 1 only if at least one row was loaded.
    ''' </summary>
    Private RcdFound31 As Int16
    Private IsModified As Int16
    Private recordCount As Int32
    Private scmdbuf As String
    ''' <summary>
    ''' Builds the same three query shapes as ScanStartCallreferral, filtered by the key taken from
    ''' rowCallReferral. FillByCallReferralID passes maxRows -1, so the plain ordered SELECT is
    ''' used.
    ''' </summary>
    Private Sub ScanByCallReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[CallReferralID] = @CallReferralID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString31 & "  FROM [CallReferral] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallReferralID]"
            Else
                ' ROW_NUMBER numbers rows from 1, so startRow counts rows skipped. For startRow 5
                ' and maxRows 5, rows 6 through 10 are kept.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString31 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallReferralID] ) AS DK_PAGENUM   FROM [CallReferral] TM1 WITH (NOLOCK) " & m_WhereString &" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString31 & " FROM [CallReferral] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallReferralID] "
        End If
        cmCallReferralSelect4 = connDefault.GetCommand(scmdbuf, False)
        If (cmCallReferralSelect4.IDbCommand.Parameters.Count = 0) Then
            cmCallReferralSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", Core.DbType.Int64))
        End If
        cmCallReferralSelect4.SetParameter(0, rowCallReferral("CallReferralID"))
        ' FetchData leaves the reader on its first row when there is one and sets HasMoreRows,
        ' which ScanLoadCallreferral then checks.
        CallReferralSelect4 = cmCallReferralSelect4.FetchData()
        RcdFound31 = 0
        ScanLoadCallreferral()
        LoadDataCallreferral(maxRows)
    End Sub

    ''' <summary>
    ''' Chooses among three query shapes. When maxRows is negative it uses all rows. When startRow
    ''' is 0 it uses TOP maxRows. Otherwise it uses a ROW_NUMBER window that skips startRow rows.
    ''' The numbers are built into the SQL text because they are Integers.
    ''' </summary>
    Private Sub ScanStartCallreferral(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString31 & "  FROM [CallReferral] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallReferralID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString31 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallReferralID] ) AS DK_PAGENUM   FROM [CallReferral] TM1 WITH (NOLOCK) " & m_WhereString &" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString31 & " FROM [CallReferral] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallReferralID] "
        End If
        cmCallReferralSelect4 = connDefault.GetCommand(scmdbuf, False)
        CallReferralSelect4 = cmCallReferralSelect4.FetchData()
        RcdFound31 = 0
        ScanLoadCallreferral()
        LoadDataCallreferral(maxRows)
    End Sub
    ''' <summary>
    ''' Moves the shared reader forward and loads the next row into rowCallReferral, or leaves
    ''' RcdFound31 at 0 when the reader is exhausted.
    ''' </summary>
    Private Sub ScanNextCallreferral()
        cmCallReferralSelect4.HasMoreRows = CallReferralSelect4.Read()
        RcdFound31 = 0
        ScanLoadCallreferral()
    End Sub
    ''' <summary>
    ''' Copies the reader's current row into rowCallReferral only when the reader is on a row.
    ''' Otherwise rowCallReferral keeps its existing values.
    ''' </summary>
    Private Sub ScanLoadCallreferral()
        Gx_mode = Core.StatementType.Select
        If cmCallReferralSelect4.HasMoreRows Then
            RcdFound31 = 1
            rowCallReferral("CallReferralID") = dsDefault.Db.GetInt64(CallReferralSelect4, 0)
            rowCallReferral("CallReferralSource") = dsDefault.Db.GetString(CallReferralSelect4, 1)
        End If
    End Sub
    Private Sub ScanEndCallreferral()
        CallReferralSelect4.Close()
    End Sub
    ''' <summary>
    ''' Raises CallReferralUpdating with the current Gx_mode before each write. A handler that
    ''' throws stops the write, and Update then rolls back.
    ''' </summary>
    Private Sub AfterConfirmCallreferral()
         OnCallReferralUpdating(New CallReferralEventArgs(rowCallReferral, Gx_mode))
    End Sub

    ''' <summary>
    ''' Creates a detached blank row. The loader adds it to the table only after a reader row has
    ''' been copied into it.
    ''' </summary>
    Private Sub CreateNewRowCallreferral()
        rowCallReferral = CallReferralSet.CallReferral.NewCallReferralRow()
    End Sub

    ''' <summary>
    ''' A blank row must exist before the scan, because ScanLoadCallreferral writes into
    ''' rowCallReferral. BeginLoadData and EndLoadData bracket the bulk load, and EnforceConstraints
    ''' is put back to its earlier value afterwards.
    ''' </summary>
    Private Sub LoadChildCallreferral(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.CreateNewRowCallreferral()
        Dim enforceCons As Boolean = CallReferralSet.EnforceConstraints
        CallReferralSet.CallReferral.BeginLoadData()
        ScanStartCallreferral(startRow, maxRows)
        CallReferralSet.CallReferral.EndLoadData()
        CallReferralSet.EnforceConstraints = enforceCons
    End Sub

    ''' <summary>
    ''' Adds one table row per reader row until the reader ends or nRows reaches maxRows. A negative
    ''' maxRows is never reached, so every row is loaded. With maxRows 0 the loop does not run.
    ''' </summary>
    Private Sub LoadDataCallreferral(ByVal maxRows As Integer)
        Dim nRows As Integer = 0
        If (RcdFound31 <> 0) Then
            ' Reloads the reader's current row into rowCallReferral before the first row is added
            ' to the table.
            ScanLoadCallreferral()
            Do While (RcdFound31 <> 0) AndAlso (nRows <> maxRows)
                nRows = nRows + 1
                Me.LoadRowCallreferral()
                ' After each add, rowCallReferral is pointed at a new blank row, so the next
                ' reader row does not overwrite the row just added.
                Me.CreateNewRowCallreferral()
                ScanNextCallreferral()
            Loop
        End If
        If (nRows > 0) Then
            RcdFound31 = 1
        End If
        ScanEndCallreferral()
        ' When any rows exist, rowCallReferral is left pointing at the table's last row rather
        ' than at the unused blank row.
        If (CallReferralSet.CallReferral.Count > 0) Then
            rowCallReferral = CallReferralSet.CallReferral(CallReferralSet.CallReferral.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Unlike LoadChildCallreferral, it does not create a blank row first, because the caller has
    ''' already put the key into rowCallReferral for the query parameter.
    ''' </summary>
    Private Sub LoadByCallReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceCons As Boolean = CallReferralSet.EnforceConstraints
        CallReferralSet.CallReferral.BeginLoadData()
        ScanByCallReferralID(startRow, maxRows)
        CallReferralSet.CallReferral.EndLoadData()
        CallReferralSet.EnforceConstraints = enforceCons

        If CallReferralSet.CallReferral.Count > 0 Then
            rowCallReferral = CallReferralSet.CallReferral(CallReferralSet.CallReferral.Count - 1)
        End If
    End Sub

    Private Sub AddRowCallreferral()
        CallReferralSet.CallReferral.AddCallReferralRow(rowCallReferral)
    End Sub

    Public Event CallReferralUpdated As CallReferralUpdateEventHandler

    ''' <summary>
    ''' Raises CallReferralUpdated after a write has executed but before the transaction commits.
    ''' </summary>
    Private Sub OnCallReferralUpdated(ByVal e As CallReferralEventArgs)
        If Not CallReferralUpdatedEvent Is Nothing Then
            RaiseEvent CallReferralUpdated(Me, e)
        End If
    End Sub

    Public Event CallReferralUpdating As CallReferralUpdateEventHandler

    ''' <summary>
    ''' Raises the event only when a handler is attached.
    ''' </summary>
    Private Sub OnCallReferralUpdating(ByVal e As CallReferralEventArgs)
        If Not CallReferralUpdatingEvent Is Nothing Then
            RaiseEvent CallReferralUpdating(Me, e)
        End If
    End Sub

    Public Delegate Sub CallReferralUpdateEventHandler(sender As Object, e As CallReferralEventArgs)
    ''' <summary>
    ''' Initialize sets it to a new Object, a value that equals nothing read from the database until
    ''' ReadRowCallreferral fills it.
    ''' </summary>
    Private m__CallReferralSourceOriginal As Object
    Dim dsDefault As DataStore

    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers. Each public operation calls it once, in
    ''' Finally or before throwing.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Dim connDefault As ReadWriteConnection
    Dim cmCallReferralSelect1 As ReadWriteCommand
    Dim CallReferralSelect1 As IDataReader

    Dim cmCallReferralSelect4 As ReadWriteCommand
    Dim CallReferralSelect4 As IDataReader

    Private m_WhereString As String
    ''' <summary>
    ''' Resets the shared fields each operation uses. It takes a transaction from the thread's named
    ''' data slot when none was set, or when the current one came from that slot, so calls on the
    ''' same thread join the same transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound31 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__CallReferralSourceOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_SlotTransaction = True
        End If
    End Sub
End Class
End Namespace
