' Loads rows of the SQL Server CallMessage table into a typed CallMessageDataSet and writes the
' data set's pending changes back, behind both the standard IDataAdapter contract and a typed
' adapter interface. Each query or write path calls InitializeMembers to build a fresh DataStore
' and resolve a transaction, runs its SQL through connDefault, and calls Cleanup to dispose that
' store. The members set along the way (current row, open reader, found flag, value snapshots)
' therefore belong to whichever call is running. Reads build a SELECT with an optional WHERE and
' TOP or ROW_NUMBER paging, then copy reader rows one by one into rowCallMessage and append them
' to the table. Update walks the changed rows inside one database transaction, compares each with
' the stored row under an update lock, issues INSERT, UPDATE or DELETE with Updating and Updated
' events around the statement, and rolls the batch back on any exception.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Deklarit.Data
Imports Deklarit.Utils

Namespace PhoneMonitoringBF

''' <summary>
''' The fields below hold the state of the call in progress, so two calls running on one instance at
''' the same time would overwrite each other's row, reader and flags.
''' </summary>
Public Class CallMessageDataAdapter
    Implements IDataAdapter, ICallMessageDataAdapter

#Region "Structure"

    '    CallMessage level
    ' Table: CallMessage
    ' Primary Key: CallMessageID
    '     Attribute            | Type     | Key | Identity
    ' -------------------------------------------------------
    '     CallMessageID        | long     |  P  |    I     
    '     CallMessageDate      | DateTime |     |       
    '     CallMessage          | string   |     |       
    '     CallMessageTitle     | string   |     |       
    '     CallStatusID         | long     | FK  |       
    '     xUsersFromUserID     | long     | FK  |       
    '     xUsersToUserID       | long     | FK  |       

#End Region

#Region "Data Members"

    ''' <summary>
    ''' The typed data set that the current call reads into or writes from; each Fill, FillPage or
    ''' Update replaces it with its argument.
    ''' </summary>
    Private CallMessageSet As CallMessageDataSet
    ''' <summary>
    ''' The transaction passed to GetReadWriteConnection. A caller sets it through Transaction, or
    ''' Initialize copies it from the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize fetches it again on
    ''' every call. The Transaction setter clears it, so a transaction set by a caller stays in
    ''' place.
    ''' </summary>
    Private m_SlotTransaction As Boolean
    ''' <summary>
    ''' The row being loaded or written. Fill methods seed it with the filter key, scans overwrite
    ''' it with fetched values and append it, and Update points it at each changed row in turn.
    ''' </summary>
    Private rowCallMessage As CallMessageDataSet.CallMessageRow
    ''' <summary>
    ''' Built lazily by GetFillParameters. When it is present, the parameterless typed Fill loads
    ''' only the row whose CallMessageID equals its first element's Value.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

#End Region

#Region "Modal select constants"

    ''' <summary>
    ''' This is the column list for every scan. ScanLoadCallmessage reads ordinals 0 to 6 in exactly
    ''' this order, so any reordering here must be matched there.
    ''' </summary>
    Private ReadOnly m_SelectString35 As String = "TM1.[CallMessageID], TM1.[CallMessageDate], TM1.[CallMessage], TM1.[CallMessageTitle], TM1.[CallStatusID], TM1.[xUsersFromUserID] AS xUsersFromUserID, TM1.[xUsersToUserID] AS xUsersToUserID"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Does no setup; the data store, resources and transaction are created for each call by
    ''' InitializeMembers.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "IDataAdapterDefault Members"

    ''' <summary>
    ''' Runs at the start of each query or write. It resets the fields, then creates a new SQL
    ''' Server DataStore for the configured connection string and the transaction slot name. Cleanup
    ''' disposes this store, so the two calls must be paired.
    ''' </summary>
    Private Sub InitializeMembers()
        CallMessageSet = New CallMessageDataSet()
        ' Initialize runs before the store is created, so daCurrentTransaction is already resolved
        ' when callers next ask dsDefault for a connection.
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Assigning a transaction here pins it: m_SlotTransaction becomes False, so Initialize keeps
    ''' the value instead of replacing it from the thread slot. The exception is Nothing, which
    ''' makes Initialize read the slot again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_SlotTransaction = False
        End Set
    End Property

    ''' <summary>
    ''' Always reports Passthrough; the setter discards the value it is given.
    ''' </summary>
    Public Property [MissingMappingAction]() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards the value it is given.
    ''' </summary>
    Public Property [MissingSchemaAction]() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on every get, so mappings added to it are not kept by the
    ''' adapter.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim ItableMappingCollection As New System.Data.Common.DataTableMappingCollection()
            Return ItableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables and reads no schema from the database; schemaType is
    ''' not used. Example: a set with one table gives an array with upper bound 0 and length 1,
    ''' while an empty set gives upper bound -1, which is an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables

    End Function

    ''' <summary>
    ''' Takes the key from the record's CallMessageID column. A missing column, or a value that
    ''' cannot be converted to Long, throws before any query runs.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As CallMessageDataSet, ByVal dataRecord As IDataRecord) As Integer

        Return Fill(dataSet, CType(dataRecord("CallMessageID"), Long))

    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload, but the key is read from a DataRow column.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As CallMessageDataSet, ByVal dataRecord As DataRow) As Integer

        Return Fill(dataSet, CType(dataRecord("CallMessageID"), Long))

    End Function

    ''' <summary>
    ''' Loads one row by key. Unlike FillByCallMessageID, a missing row is an error here: it throws
    ''' CallMessageNotFoundException, built from the "inex" message and the table's display name.
    ''' Returns 0 on success.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As CallMessageDataSet, ByVal callMessageID As Long) As Integer Implements ICallMessageDataAdapter.Fill

        If (Not Me.FillByCallMessageID(dataSet, callMessageID)) Then
            Throw New CallMessageNotFoundException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("inex"), ResourceManagerTables.GetString("CallMessage")))
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Has two modes. After GetFillParameters has been called, it loads the single row whose key is
    ''' the parameter's value and throws if that row is absent; for example, Value 42 becomes "42"
    ''' and then 42L. Otherwise it loads every row of the table, in key order.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As CallMessageDataSet) As Integer Implements ICallMessageDataAdapter.Fill

        If (Not (Me.fillDataParameters) Is Nothing) Then

            Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))

        Else

            Try

                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.CallMessageSet = dataSet
                ' A startRow of 0 with maxRows -1 takes the unpaged branch of
                ' ScanStartCallmessage, so every row is loaded.
                LoadChildCallmessage(0, -1)

                ' Marks the loaded rows Unchanged, so a later Update doesn't send them back to the
                ' database as inserts.
                dataSet.AcceptChanges()

            Finally
                Cleanup()
            End Try

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Returns False instead of throwing when no row has the key. The seeded row carries the key
    ''' into ScanByCallMessageID, which reads that row's CallMessageID as the query parameter. The
    ''' same row object is then overwritten with the fetched values and appended to the table.
    ''' </summary>
    Public Overridable Function FillByCallMessageID(ByVal dataSet As CallMessageDataSet, ByVal callMessageID As Long) As Boolean Implements ICallMessageDataAdapter.FillByCallMessageID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet
        ' Select CallMessage by CallMessageID

        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow
        ' The row is not in the table yet; it only carries the parameter until LoadDataCallmessage
        ' adds it.
        Me.rowCallMessage.CallMessageID = callMessageID

        Try
            LoadByCallMessageID(0, -1)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        ' RcdFound35 is a field, so it keeps its value after Cleanup. LoadDataCallmessage leaves
        ' it at 1 when at least one row was appended and at 0 otherwise.
        If (Me.RcdFound35 = 0) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads every row with this status, ordered by CallMessageID, into the data set. The return
    ''' value is always 0, not the number of rows loaded.
    ''' </summary>
    Public Overridable Function FillByCallStatusID(ByVal dataSet As CallMessageDataSet, ByVal callStatusID As Long) As Integer Implements ICallMessageDataAdapter.FillByCallStatusID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet

        ' Select CallMessage by CallStatusID
        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow
        Me.rowCallMessage.CallStatusID = callStatusID

        Try
            LoadByCallStatusID(0, -1)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Paged form: skips startRow matching rows and loads at most maxRows, ordered by
    ''' CallMessageID. Example: startRow 20 with maxRows 10 requests row numbers 21 to 30. A
    ''' negative maxRows ignores startRow and loads every match.
    ''' </summary>
    Public Overridable Function FillPageByCallStatusID(ByVal dataSet As CallMessageDataSet, ByVal callStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ICallMessageDataAdapter.FillPageByCallStatusID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet

        ' Select CallMessage by CallStatusID
        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow
        Me.rowCallMessage.CallStatusID = callStatusID

        Try
            LoadByCallStatusID(startRow, maxRows)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Counts the matching rows without loading them, which suits sizing the pages for
    ''' FillPageByCallStatusID. The Finally block disposes the data store even when the query fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByCallStatusID(ByVal callStatusID As Long) As Integer Implements ICallMessageDataAdapter.GetRecordCountByCallStatusID

        Dim count As Integer

        Try
            InitializeMembers()
            count = GetInternalRecordCountByCallStatusID(callStatusID)
        Finally
            Cleanup()
        End Try

        Return count

    End Function

    ''' <summary>
    ''' Runs COUNT(*) with a bound Int64 parameter. Column 0 is read here without calling Read, so
    ''' this relies on FetchData having positioned the reader on the result. A NULL result counts as
    ''' 0, and the reader is closed before the count is returned.
    ''' </summary>
    Private Function GetInternalRecordCountByCallStatusID(ByVal callStatusID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' WITH (NOLOCK) reads without taking shared locks, so the count can include uncommitted
        ' changes made by other transactions.
        Me.cmCallMessageSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [CallMessage] WITH (NOLOCK) WHERE [CallStatusID] = @CallStatusID ", False)
        ' The parameter is added only when the command has none, which keeps a command that
        ' already carries it from getting a second one.
        If (Me.cmCallMessageSelect1.IDbCommand.Parameters.Count = 0) Then
            Me.cmCallMessageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        Me.cmCallMessageSelect1.SetParameter(0, callStatusID)
        Me.CallMessageSelect1 = Me.cmCallMessageSelect1.FetchData()
        If Me.CallMessageSelect1.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            ' GetInt32 matches COUNT(*), which SQL Server returns as int.
            Me.recordCount = Me.CallMessageSelect1.GetInt32(0)
        End If
        Me.CallMessageSelect1.Close()
        Return Me.recordCount

    End Function

    ''' <summary>
    ''' Same flow as FillByCallStatusID, filtered on xUsersFromUserID.
    ''' </summary>
    Public Overridable Function FillByxUsersFromUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersFromUserID As Long) As Integer Implements ICallMessageDataAdapter.FillByxUsersFromUserID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet

        ' Select CallMessage by xUsersFromUserID
        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow
        Me.rowCallMessage.xUsersFromUserID = xUsersFromUserID

        Try
            LoadByxUsersFromUserID(0, -1)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Same paging rules as FillPageByCallStatusID, filtered on xUsersFromUserID.
    ''' </summary>
    Public Overridable Function FillPageByxUsersFromUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersFromUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ICallMessageDataAdapter.FillPageByxUsersFromUserID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet

        ' Select CallMessage by xUsersFromUserID
        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow
        Me.rowCallMessage.xUsersFromUserID = xUsersFromUserID

        Try
            LoadByxUsersFromUserID(startRow, maxRows)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Counts rows with this xUsersFromUserID, with the same setup and Cleanup as the other count
    ''' methods.
    ''' </summary>
    Public Overridable Function GetRecordCountByxUsersFromUserID(ByVal xUsersFromUserID As Long) As Integer Implements ICallMessageDataAdapter.GetRecordCountByxUsersFromUserID

        Dim count As Integer

        Try
            InitializeMembers()
            count = GetInternalRecordCountByxUsersFromUserID(xUsersFromUserID)
        Finally
            Cleanup()
        End Try

        Return count

    End Function

    ''' <summary>
    ''' Same COUNT(*) pattern as the status count, using the second command and reader pair.
    ''' </summary>
    Private Function GetInternalRecordCountByxUsersFromUserID(ByVal xUsersFromUserID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.cmCallMessageSelect2 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [CallMessage] WITH (NOLOCK) WHERE [xUsersFromUserID] = @xUsersFromUserID ", False)
        If (Me.cmCallMessageSelect2.IDbCommand.Parameters.Count = 0) Then
            Me.cmCallMessageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersFromUserID", DbType.Int64))
        End If
        Me.cmCallMessageSelect2.SetParameter(0, xUsersFromUserID)
        Me.CallMessageSelect2 = Me.cmCallMessageSelect2.FetchData()
        If Me.CallMessageSelect2.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.CallMessageSelect2.GetInt32(0)
        End If
        Me.CallMessageSelect2.Close()
        Return Me.recordCount

    End Function

    ''' <summary>
    ''' Same flow as FillByCallStatusID, filtered on xUsersToUserID.
    ''' </summary>
    Public Overridable Function FillByxUsersToUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersToUserID As Long) As Integer Implements ICallMessageDataAdapter.FillByxUsersToUserID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet

        ' Select CallMessage by xUsersToUserID
        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow
        Me.rowCallMessage.xUsersToUserID = xUsersToUserID

        Try
            LoadByxUsersToUserID(0, -1)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Same paging rules as FillPageByCallStatusID, filtered on xUsersToUserID.
    ''' </summary>
    Public Overridable Function FillPageByxUsersToUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersToUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ICallMessageDataAdapter.FillPageByxUsersToUserID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet

        ' Select CallMessage by xUsersToUserID
        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow
        Me.rowCallMessage.xUsersToUserID = xUsersToUserID

        Try
            LoadByxUsersToUserID(startRow, maxRows)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Counts rows with this xUsersToUserID.
    ''' </summary>
    Public Overridable Function GetRecordCountByxUsersToUserID(ByVal xUsersToUserID As Long) As Integer Implements ICallMessageDataAdapter.GetRecordCountByxUsersToUserID

        Dim count As Integer

        Try
            InitializeMembers()
            count = GetInternalRecordCountByxUsersToUserID(xUsersToUserID)
        Finally
            Cleanup()
        End Try

        Return count

    End Function

    ''' <summary>
    ''' Same COUNT(*) pattern, using the third command and reader pair.
    ''' </summary>
    Private Function GetInternalRecordCountByxUsersToUserID(ByVal xUsersToUserID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.cmCallMessageSelect3 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [CallMessage] WITH (NOLOCK) WHERE [xUsersToUserID] = @xUsersToUserID ", False)
        If (Me.cmCallMessageSelect3.IDbCommand.Parameters.Count = 0) Then
            Me.cmCallMessageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersToUserID", DbType.Int64))
        End If
        Me.cmCallMessageSelect3.SetParameter(0, xUsersToUserID)
        Me.CallMessageSelect3 = Me.cmCallMessageSelect3.FetchData()
        If Me.CallMessageSelect3.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.CallMessageSelect3.GetInt32(0)
        End If
        Me.CallMessageSelect3.Close()
        Return Me.recordCount

    End Function

    ''' <summary>
    ''' Entry point of IDataAdapter. A typed set is filled in place with every row. Any other
    ''' DataSet gets a new typed set filled with all rows, which is then merged into it; Merge adds
    ''' the CallMessage table if it is absent. A Nothing argument reaches dataSet.Merge and fails
    ''' there.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, ICallMessageDataAdapter.Fill

        Me.CallMessageSet = TryCast(dataSet, CallMessageDataSet)
        If (Not (Me.CallMessageSet) Is Nothing) Then
            Return Me.Fill(Me.CallMessageSet)
        End If

        Me.CallMessageSet = New CallMessageDataSet()
        Me.Fill(Me.CallMessageSet)
        dataSet.Merge(Me.CallMessageSet)

        Return 0

    End Function

    ''' <summary>
    ''' Loads a page of the whole table in key order, using the same startRow and maxRows rules as
    ''' the filtered page methods.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As CallMessageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ICallMessageDataAdapter.FillPage

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.CallMessageSet = dataSet
        Try
            LoadChildCallmessage(startRow, maxRows)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Returns the total number of rows in the table, counted under NOLOCK.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements ICallMessageDataAdapter.GetRecordCount

        Dim count As Integer

        Try
            InitializeMembers()
            count = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

        Return count

    End Function

    ''' <summary>
    ''' The unfiltered count binds no parameter, and it uses the fourth command and reader pair.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.cmCallMessageSelect4 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [CallMessage] WITH (NOLOCK) ", False)
        Me.CallMessageSelect4 = Me.cmCallMessageSelect4.FetchData()
        If Me.CallMessageSelect4.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.CallMessageSelect4.GetInt32(0)
        End If
        Me.CallMessageSelect4.Close()
        Return Me.recordCount

    End Function

    ''' <summary>
    ''' Creates the single CallMessageID parameter on the first call, using the SqlClient provider
    ''' factory, and returns the same array on later calls. A caller can set its Value and then call
    ''' Fill to load that one row.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then

            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim paraCallMessageID As System.Data.Common.DbParameter
            paraCallMessageID = factory.CreateParameter
            paraCallMessageID.ParameterName = "CallMessageID"
            paraCallMessageID.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {paraCallMessageID}
        End If

        Return fillDataParameters

    End Function

    ''' <summary>
    ''' Writes every changed row of a typed set within one database transaction. The row's state
    ''' picks the statement: Added rows are inserted, Deleted rows are deleted, and any other change
    ''' is updated. If any step throws, AcceptChanges is not reached, the transaction is rolled
    ''' back, and the exception propagates.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, ICallMessageDataAdapter.Update

        InitializeMembers()
        Me.CallMessageSet = TryCast(dataSet, CallMessageDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Nothing and a DataSet of another type reach the ArgumentException below.
        If (Not (Me.CallMessageSet) Is Nothing) Then

            Try
                ' Begun before the first row, so every statement issued in the loop commits or
                ' rolls back together.
                connDefault.BeginTransaction()

                ' Rows without changes are skipped by Helpers.IsRowChanged. ReadRowCallmessage
                ' must run before the branch, because it sets Gx_mode, the value snapshot and
                ' _Gxremove, which the write methods depend on.
                For Each rowModified As CallMessageDataSet.CallMessageRow In Me.CallMessageSet.CallMessage

                    Me.rowCallMessage = rowModified

                    If Helpers.IsRowChanged(rowCallMessage) Then

                        ' Update CallMessage level
                        ReadRowCallmessage()
                        If (rowCallMessage.RowState = DataRowState.Added) Then
                            InsertCallmessage()
                        Else
                            If Me._Gxremove Then
                                Delete()
                            Else
                                UpdateCallmessage()
                            End If
                        End If
                    End If
                Next

                ' Row states are reset only after every changed row has been written without an
                ' exception.
                dataSet.AcceptChanges()
                connDefault.Commit()

            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try

        Else
            ' This branch is outside the Try, so Cleanup is called here explicitly to dispose the
            ' store from InitializeMembers before the ArgumentException.
            Cleanup()
            Throw New ArgumentException(ResourceManager.GetString("nulldset"))
        End If

        Return 0

    End Function

#End Region

#Region "CallMessage level Insert, Update, Delete operations"

    ''' <summary>
    ''' Appends rowCallMessage to the table. LoadDataCallmessage calls it once per fetched row,
    ''' before creating a fresh row for the next one.
    ''' </summary>
    Private Sub LoadRowCallmessage()

        Me.AddRowCallmessage()

    End Sub

    ''' <summary>
    ''' Prepares one changed row for writing: it sets the mode, normalizes the date, captures the
    ''' concurrency snapshot and, for deletes, swaps in a copy of the row.
    ''' </summary>
    Private Sub ReadRowCallmessage()

        ' CallMessage level
        Me.Gx_mode = Mode.FromRowState(Me.rowCallMessage.RowState)

        ' A deleted row's current values cannot be read, so CallMessageDate is passed through
        ' DateTimeUtil.ResetMillisecondsObject only for other rows, before the value is written.
        If (Not (Me.rowCallMessage.RowState = DataRowState.Deleted)) Then
            Me.rowCallMessage("CallMessageDate") = DateTimeUtil.ResetMillisecondsObject(Me.rowCallMessage("CallMessageDate"))
        End If

        ' Captures the values that the concurrency check compares with the database. Unchanged and
        ' modified rows have an Original version. An Added row has none, so its current values are
        ' used instead.
        If (Me.rowCallMessage.RowState <> DataRowState.Added) Then
            Me.m__CallMessageDateOriginal = Me.rowCallMessage("CallMessageDate", DataRowVersion.Original)
            Me.m__CallMessageOriginal = Me.rowCallMessage("CallMessage", DataRowVersion.Original)
            Me.m__CallMessageTitleOriginal = Me.rowCallMessage("CallMessageTitle", DataRowVersion.Original)
            Me.m__CallStatusIDOriginal = Me.rowCallMessage("CallStatusID", DataRowVersion.Original)
            Me.m__xUsersFromUserIDOriginal = Me.rowCallMessage("xUsersFromUserID", DataRowVersion.Original)
            Me.m__xUsersToUserIDOriginal = Me.rowCallMessage("xUsersToUserID", DataRowVersion.Original)
        Else
            Me.m__CallMessageDateOriginal = Me.rowCallMessage("CallMessageDate")
            Me.m__CallMessageOriginal = Me.rowCallMessage("CallMessage")
            Me.m__CallMessageTitleOriginal = Me.rowCallMessage("CallMessageTitle")
            Me.m__CallStatusIDOriginal = Me.rowCallMessage("CallStatusID")
            Me.m__xUsersFromUserIDOriginal = Me.rowCallMessage("xUsersFromUserID")
            Me.m__xUsersToUserIDOriginal = Me.rowCallMessage("xUsersToUserID")
        End If
        ' A deleted row is replaced by the row DataSetUtil.CloneOriginalDataRow builds from its
        ' original values. This lets Delete and the events read CallMessageID and the other
        ' columns from rowCallMessage.
        Me._Gxremove = (Me.rowCallMessage.RowState = DataRowState.Deleted)
        If Me._Gxremove Then
            Me.rowCallMessage = CType(DataSetUtil.CloneOriginalDataRow(Me.rowCallMessage), CallMessageDataSet.CallMessageRow)
        End If

    End Sub

    ''' <summary>
    ''' Called after an INSERT or UPDATE reports a foreign-key error, to identify which reference
    ''' failed. It looks up CallStatusID, xUsersFromUserID and xUsersToUserID in turn and throws the
    ''' specific exception for the first one that is missing. If all three exist, it throws the
    ''' general ForeignKeyNotFoundException, so it never returns normally.
    ''' </summary>
    Private Sub CheckIntegrityErrorsCallmessage()

        '    Check foreign keys
        Dim cmCallStatus = connDefault.GetCommand("SELECT [CallStatusID] FROM [CallStatus] WITH (NOLOCK) WHERE [CallStatusID] = @CallStatusID ", False)
        ' Each lookup runs on the same connection, and therefore inside Update's transaction.
        If (cmCallStatus.IDbCommand.Parameters.Count = 0) Then
            cmCallStatus.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", System.Data.DbType.Int64))
        End If
        cmCallStatus.SetParameter(0, rowCallMessage("CallStatusID"))

        Dim readerCallStatus As IDataReader = cmCallStatus.FetchData()
        ' HasMoreRows being False means no CallStatus row has this ID. The reader is closed before
        ' throwing so that no reader is left open on the connection.
        If Not cmCallStatus.HasMoreRows Then
            readerCallStatus.Close()

            Throw New CallStatusForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("inex"), ResourceManagerTables.GetString("CallStatus")))
        End If

        readerCallStatus.Close()

        ' UserID is aliased to the referencing column name. Both user references are checked
        ' against the same xUsers table and throw the same exception type.
        Dim cmCallMessagexUsers1 = connDefault.GetCommand("SELECT [UserID] AS xUsersFromUserID FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @xUsersFromUserID ", False)
        If (cmCallMessagexUsers1.IDbCommand.Parameters.Count = 0) Then
            cmCallMessagexUsers1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersFromUserID", System.Data.DbType.Int64))
        End If
        cmCallMessagexUsers1.SetParameter(0, rowCallMessage("xUsersFromUserID"))

        Dim readerCallMessagexUsers1 As IDataReader = cmCallMessagexUsers1.FetchData()
        If Not cmCallMessagexUsers1.HasMoreRows Then
            readerCallMessagexUsers1.Close()

            Throw New xUsersForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("inex"), ResourceManagerTables.GetString("xUsers")))
        End If

        readerCallMessagexUsers1.Close()

        Dim cmCallMessagexUsers2 = connDefault.GetCommand("SELECT [UserID] AS xUsersToUserID FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @xUsersToUserID ", False)
        If (cmCallMessagexUsers2.IDbCommand.Parameters.Count = 0) Then
            cmCallMessagexUsers2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersToUserID", System.Data.DbType.Int64))
        End If
        cmCallMessagexUsers2.SetParameter(0, rowCallMessage("xUsersToUserID"))

        Dim readerCallMessagexUsers2 As IDataReader = cmCallMessagexUsers2.FetchData()
        If Not cmCallMessagexUsers2.HasMoreRows Then
            readerCallMessagexUsers2.Close()

            Throw New xUsersForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("inex"), ResourceManagerTables.GetString("xUsers")))
        End If

        readerCallMessagexUsers2.Close()

        ' Reached only when all three referenced rows exist, even though the statement reported a
        ' foreign-key error.
        Throw New ForeignKeyNotFoundException(ResourceManager.GetString("refinterror"))

    End Sub

    ''' <summary>
    ''' Reads the row with rowCallMessage's CallMessageID into rowCallMessage, setting RcdFound35 to
    ''' 1, or sets RcdFound35 to 0 when no such row exists. Gx_mode is saved in sMode35 and
    ''' restored, so it ends with the value it started with.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        ' Using cursor CallMessagecursor660
        Dim CallMessagecursor660 = connDefault.GetCommand("SELECT [CallMessageID], [CallMessageDate], [CallMessage], [CallMessageTitle], [CallStatusID], [xUsersFromUserID] AS xUsersFromUserID, [xUsersToUserID] AS xUsersToUserID FROM [CallMessage] WITH (NOLOCK) WHERE [CallMessageID] = @CallMessageID ", False)
        If (CallMessagecursor660.IDbCommand.Parameters.Count = 0) Then
            CallMessagecursor660.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageID", System.Data.DbType.Int64))
        End If
        CallMessagecursor660.SetParameter(0, rowCallMessage("CallMessageID"))

        Dim readerCallMessagecursor660 As IDataReader = CallMessagecursor660.FetchData()
        If CallMessagecursor660.HasMoreRows Then
            RcdFound35 = 1
            rowCallMessage("CallMessageID") = dsDefault.Db.GetInt64(readerCallMessagecursor660, 0)
            rowCallMessage("CallMessageDate") = dsDefault.Db.GetDateTime(readerCallMessagecursor660, 1)
            rowCallMessage("CallMessage") = dsDefault.Db.GetString(readerCallMessagecursor660, 2)
            rowCallMessage("CallMessageTitle") = dsDefault.Db.GetString(readerCallMessagecursor660, 3)
            rowCallMessage("CallStatusID") = dsDefault.Db.GetInt64(readerCallMessagecursor660, 4)
            rowCallMessage("xUsersFromUserID") = dsDefault.Db.GetInt64(readerCallMessagecursor660, 5)
            rowCallMessage("xUsersToUserID") = dsDefault.Db.GetInt64(readerCallMessagecursor660, 6)

            ' CallMessage level
            Me.sMode35 = Me.Gx_mode
            Me.Gx_mode = StatementType.Select
            Me.Gx_mode = Me.sMode35

        Else
            RcdFound35 = 0

        End If

        readerCallMessagecursor660.Close()

    End Sub

    ''' <summary>
    ''' Protects UPDATE and DELETE from overwriting changes made since the row was loaded. The
    ''' stored row is read WITH (UPDLOCK), which holds an update lock until Update's transaction
    ''' commits or rolls back, and is then compared column by column with the snapshot.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyCallmessage()

        If (Not (Me.Gx_mode = StatementType.Insert)) Then

            Dim cmCallMessage = connDefault.GetCommand("SELECT [CallMessageID], [CallMessageDate], [CallMessage], [CallMessageTitle], [CallStatusID], [xUsersFromUserID] AS xUsersFromUserID, [xUsersToUserID] AS xUsersToUserID FROM [CallMessage] WITH (UPDLOCK) WHERE [CallMessageID] = @CallMessageID ", False)
            If (cmCallMessage.IDbCommand.Parameters.Count = 0) Then
                cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageID", System.Data.DbType.Int64))
            End If
            cmCallMessage.SetParameter(0, rowCallMessage("CallMessageID"))

            Dim readerCallMessage As IDataReader = cmCallMessage.FetchData()

            ' Locked is a flag on the command. When it is set, the write stops with
            ' CallMessageDataLockedException, and Update rolls back the whole batch.
            If (cmCallMessage.Locked) Then
                readerCallMessage.Close()
                Throw New CallMessageDataLockedException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("lock"), ResourceManagerTables.GetString("CallMessage")))
            End If

            ' Optimistic Concurrency Control
            ' CallMessage level
            Me._Condition = False
            ' _Condition records a missing row or a difference in the first five data columns.
            ' OrElse stops at the first true test, so no column is read when HasMoreRows is False.
            ' Example: the title snapshot is "A" and the stored title is now "B", so _Condition
            ' becomes True.
            If (Not cmCallMessage.HasMoreRows) OrElse ((Not DateTimeUtil.ObjectDateTimeEquals(Me.m__CallMessageDateOriginal, dsDefault.Db.GetDateTime(readerCallMessage, 1))) OrElse ((Not StringUtil.ObjectStringEquals(Me.m__CallMessageOriginal, dsDefault.Db.GetString(readerCallMessage, 2))) OrElse ((Not StringUtil.ObjectStringEquals(Me.m__CallMessageTitleOriginal, dsDefault.Db.GetString(readerCallMessage, 3))) OrElse ((Not Me.m__CallStatusIDOriginal.Equals(dsDefault.Db.GetInt64(readerCallMessage, 4))) OrElse (Not Me.m__xUsersFromUserIDOriginal.Equals(dsDefault.Db.GetInt64(readerCallMessage, 5))))))) Then
                Me._Condition = True
            End If
            ' xUsersToUserID is tested separately. Because _Condition is tested first, column 6 is
            ' read only when a row exists, and any difference throws
            ' CallMessageDataChangedException.
            If ((Me._Condition = True) OrElse (Not (Me.m__xUsersToUserIDOriginal.Equals(dsDefault.Db.GetInt64(readerCallMessage, 6))))) Then
                readerCallMessage.Close()
                Throw New CallMessageDataChangedException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("waschg"), ResourceManagerTables.GetString("CallMessage")))
            End If
            readerCallMessage.Close()
        End If

    End Sub

    ''' <summary>
    ''' Inserts rowCallMessage and writes the identity SQL Server generated back into its
    ''' CallMessageID. The order is: concurrency check, Updating event, INSERT, error checks,
    ''' Updated event, EndLevelCallmessage.
    ''' </summary>
    Private Sub InsertCallmessage()
        CheckOptimisticConcurrencyCallmessage()
        Me.AfterConfirmCallmessage()

        ' Insert Table CallMessage
        Dim cmCallMessage = connDefault.GetCommand("INSERT INTO [CallMessage] ([CallMessageDate], [CallMessage], [CallMessageTitle], [CallStatusID], [xUsersFromUserID], [xUsersToUserID]) VALUES (@CallMessageDate, @CallMessage, @CallMessageTitle, @CallStatusID, @xUsersFromUserID, @xUsersToUserID); SELECT SCOPE_IDENTITY()", False)
        If (cmCallMessage.IDbCommand.Parameters.Count = 0) Then
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageDate", System.Data.DbType.DateTime))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessage", System.Data.DbType.AnsiString))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageTitle", System.Data.DbType.AnsiString))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", System.Data.DbType.Int64))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersFromUserID", System.Data.DbType.Int64))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersToUserID", System.Data.DbType.Int64))
        End If
        ' These bits go with reading the command's DupKey and ForeignKeyError flags below, rather
        ' than catching a database exception.
        cmCallMessage.ErrorMask = cmCallMessage.ErrorMask Or ErrorMask.DuplicateKey
        cmCallMessage.ErrorMask = cmCallMessage.ErrorMask Or ErrorMask.ForeignKey

        ' Parameter indexes follow the order in which the parameters were added: 0 date, 1
        ' message, 2 title, 3 status, 4 and 5 the two user IDs.
        cmCallMessage.SetParameterDateTimeObject(0, rowCallMessage("CallMessageDate"))
        cmCallMessage.SetParameter(1, rowCallMessage("CallMessage"))
        cmCallMessage.SetParameter(2, rowCallMessage("CallMessageTitle"))
        cmCallMessage.SetParameter(3, rowCallMessage("CallStatusID"))
        cmCallMessage.SetParameter(4, rowCallMessage("xUsersFromUserID"))
        cmCallMessage.SetParameter(5, rowCallMessage("xUsersToUserID"))
        Dim readerCallMessage As IDataReader = cmCallMessage.FetchData()
        ' The new key is read only on success. After either error the row keeps its old key, and
        ' one of the checks below throws.
        If (Not cmCallMessage.ForeignKeyError AndAlso Not cmCallMessage.DupKey) Then
            ' SCOPE_IDENTITY() returns the identity created by this INSERT, as a numeric value
            ' that SqlClient reads as Decimal; hence GetDecimal followed by Convert.ToInt64.
            rowCallMessage.CallMessageID = Convert.ToInt64(readerCallMessage.GetDecimal(0))
            readerCallMessage.Close()
        End If

        If cmCallMessage.ForeignKeyError Then
            CheckIntegrityErrorsCallmessage()
        End If
        If cmCallMessage.DupKey Then
            Throw New ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "A row with the same key already exists in {0}.", resourceManagerTables.GetString("CallMessage")))
        End If
        Me.OnCallMessageUpdated(New CallMessageEventArgs(Me.rowCallMessage, StatementType.Insert))

        Me.EndLevelCallmessage()
    End Sub

    ''' <summary>
    ''' Overwrites every data column of the row matching CallMessageID once the concurrency check
    ''' has passed. Only foreign-key failures are masked, and they end in
    ''' CheckIntegrityErrorsCallmessage's exception.
    ''' </summary>
    Private Sub UpdateCallmessage()

        Me.CheckOptimisticConcurrencyCallmessage()
        Me.AfterConfirmCallmessage()
        ' Update Table CallMessage   
        Dim cmCallMessage = connDefault.GetCommand("UPDATE [CallMessage] SET [CallMessageDate]=@CallMessageDate, [CallMessage]=@CallMessage, [CallMessageTitle]=@CallMessageTitle, [CallStatusID]=@CallStatusID, [xUsersFromUserID]=@xUsersFromUserID, [xUsersToUserID]=@xUsersToUserID  WHERE [CallMessageID] = @CallMessageID", False)
        If (cmCallMessage.IDbCommand.Parameters.Count = 0) Then
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageDate", System.Data.DbType.DateTime))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessage", System.Data.DbType.AnsiString))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageTitle", System.Data.DbType.AnsiString))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", System.Data.DbType.Int64))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersFromUserID", System.Data.DbType.Int64))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersToUserID", System.Data.DbType.Int64))
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageID", System.Data.DbType.Int64))
        End If
        cmCallMessage.ErrorMask = cmCallMessage.ErrorMask Or ErrorMask.ForeignKey

        cmCallMessage.SetParameterDateTimeObject(0, rowCallMessage("CallMessageDate"))
        cmCallMessage.SetParameter(1, rowCallMessage("CallMessage"))
        cmCallMessage.SetParameter(2, rowCallMessage("CallMessageTitle"))
        cmCallMessage.SetParameter(3, rowCallMessage("CallStatusID"))
        cmCallMessage.SetParameter(4, rowCallMessage("xUsersFromUserID"))
        cmCallMessage.SetParameter(5, rowCallMessage("xUsersToUserID"))
        ' Index 6 is the WHERE key; it was added last to match @CallMessageID's position in the
        ' statement.
        cmCallMessage.SetParameter(6, rowCallMessage("CallMessageID"))
        cmCallMessage.ExecuteStmt()
        If cmCallMessage.ForeignKeyError Then
            CheckIntegrityErrorsCallmessage()
        End If
        Me.OnCallMessageUpdated(New CallMessageEventArgs(Me.rowCallMessage, StatementType.Update))

        Me.EndLevelCallmessage()
    End Sub

    ''' <summary>
    ''' Deletes by key. Gx_mode is set to Delete first, so the concurrency check runs and the
    ''' Updating event reports a delete.
    ''' </summary>
    Private Sub Delete()
        Me.Gx_mode = StatementType.Delete
        Me.CheckOptimisticConcurrencyCallmessage()
        Me.AfterConfirmCallmessage()
        ' Delete Table CallMessage   
        Dim cmCallMessage = connDefault.GetCommand("DELETE FROM [CallMessage]  WHERE [CallMessageID] = @CallMessageID", False)
        If (cmCallMessage.IDbCommand.Parameters.Count = 0) Then
            cmCallMessage.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageID", System.Data.DbType.Int64))
        End If
        cmCallMessage.ErrorMask = cmCallMessage.ErrorMask Or ErrorMask.DuplicateKey
        cmCallMessage.SetParameter(0, rowCallMessage("CallMessageID"))
        cmCallMessage.ExecuteStmt()
        Me.OnCallMessageUpdated(New CallMessageEventArgs(Me.rowCallMessage, StatementType.Delete))

        Me.rowCallMessage.Delete()
        ' Update CallMessage Level
        Me.sMode35 = Me.Gx_mode
        Me.Gx_mode = StatementType.Delete
        Me.EndLevelCallmessage()
        Me.Gx_mode = Me.sMode35
    End Sub

    ''' <summary>
    ''' Resets IsModified after each write.
    ''' </summary>
    Private Sub EndLevelCallmessage()

        Me.IsModified = 0

    End Sub

    ''' <summary>
    ''' Builds one of three query shapes from maxRows and startRow, binds rowCallMessage's
    ''' CallMessageID, opens the reader on cmCallMessageSelect7 and hands over to
    ''' LoadDataCallmessage. Example: maxRows 10 with startRow 0 gives TOP 10, startRow 20 gives row
    ''' numbers 21 to 30, and maxRows -1 gives the plain ordered query.
    ''' </summary>
    Private Sub ScanByCallMessageID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[CallMessageID] = @CallMessageID"

        ' A maxRows of 0 produces TOP 0, which returns no rows.
        If (maxRows >= 0) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString35 + "  FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID]"
            Else
                ' ROW_NUMBER starts at 1, so the page covers startRow + 1 through startRow +
                ' maxRows. The extra DK_PAGENUM column comes after ordinal 6 and is never read.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallMessageID] ) AS DK_PAGENUM   FROM [CallMessage] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString35 + " FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID] "
        End If

        Me.cmCallMessageSelect7 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmCallMessageSelect7.IDbCommand.Parameters.Count = 0) Then
            Me.cmCallMessageSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageID", System.Data.DbType.Int64))
        End If

        Me.cmCallMessageSelect7.SetParameter(0, rowCallMessage("CallMessageID"))
        Me.CallMessageSelect7 = Me.cmCallMessageSelect7.FetchData()
        ' Cleared here so that ScanLoadCallmessage alone decides it from the first fetched row.
        Me.RcdFound35 = 0

        ' Copies the first fetched row, if there is one, into rowCallMessage and sets RcdFound35
        ' to 1; LoadDataCallmessage then appends the rows.
        ScanLoadCallmessage()
        LoadDataCallmessage(maxRows)

    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByCallMessageID, filtered on xUsersToUserID.
    ''' </summary>
    Private Sub ScanByxUsersToUserID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[xUsersToUserID] = @xUsersToUserID"

        If (maxRows >= 0) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString35 + "  FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallMessageID] ) AS DK_PAGENUM   FROM [CallMessage] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString35 + " FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID] "
        End If

        Me.cmCallMessageSelect7 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmCallMessageSelect7.IDbCommand.Parameters.Count = 0) Then
            Me.cmCallMessageSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersToUserID", System.Data.DbType.Int64))
        End If

        Me.cmCallMessageSelect7.SetParameter(0, rowCallMessage("xUsersToUserID"))
        Me.CallMessageSelect7 = Me.cmCallMessageSelect7.FetchData()
        Me.RcdFound35 = 0

        ScanLoadCallmessage()
        LoadDataCallmessage(maxRows)

    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByCallMessageID, filtered on xUsersFromUserID.
    ''' </summary>
    Private Sub ScanByxUsersFromUserID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[xUsersFromUserID] = @xUsersFromUserID"

        If (maxRows >= 0) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString35 + "  FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallMessageID] ) AS DK_PAGENUM   FROM [CallMessage] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString35 + " FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID] "
        End If

        Me.cmCallMessageSelect7 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmCallMessageSelect7.IDbCommand.Parameters.Count = 0) Then
            Me.cmCallMessageSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersFromUserID", System.Data.DbType.Int64))
        End If

        Me.cmCallMessageSelect7.SetParameter(0, rowCallMessage("xUsersFromUserID"))
        Me.CallMessageSelect7 = Me.cmCallMessageSelect7.FetchData()
        Me.RcdFound35 = 0

        ScanLoadCallmessage()
        LoadDataCallmessage(maxRows)

    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByCallMessageID, filtered on CallStatusID.
    ''' </summary>
    Private Sub ScanByCallStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[CallStatusID] = @CallStatusID"

        If (maxRows >= 0) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString35 + "  FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallMessageID] ) AS DK_PAGENUM   FROM [CallMessage] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString35 + " FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID] "
        End If

        Me.cmCallMessageSelect7 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmCallMessageSelect7.IDbCommand.Parameters.Count = 0) Then
            Me.cmCallMessageSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", System.Data.DbType.Int64))
        End If

        Me.cmCallMessageSelect7.SetParameter(0, rowCallMessage("CallStatusID"))
        Me.CallMessageSelect7 = Me.cmCallMessageSelect7.FetchData()
        Me.RcdFound35 = 0

        ScanLoadCallmessage()
        LoadDataCallmessage(maxRows)

    End Sub

    ''' <summary>
    ''' Unfiltered form: m_WhereString is empty, so the query has no WHERE clause and no parameter
    ''' is bound.
    ''' </summary>
    Private Sub ScanStartCallmessage(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = ""

        If (maxRows >= 0) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString35 + "  FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallMessageID] ) AS DK_PAGENUM   FROM [CallMessage] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString35 + " FROM [CallMessage] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[CallMessageID] "
        End If

        Me.cmCallMessageSelect7 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        Me.CallMessageSelect7 = Me.cmCallMessageSelect7.FetchData()
        Me.RcdFound35 = 0
        ScanLoadCallmessage()
        LoadDataCallmessage(maxRows)
    End Sub

    Private Sub ScanNextCallmessage()

        ' HasMoreRows is set from Read so that ScanLoadCallmessage sees the new reader position.
        ' RcdFound35 stays 0 once the reader is exhausted.
        Me.cmCallMessageSelect7.HasMoreRows = Me.CallMessageSelect7.Read
        Me.RcdFound35 = 0
        ScanLoadCallmessage()

    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowCallMessage by ordinal and sets Gx_mode to Select.
    ''' When there is no row, RcdFound35 keeps the value its caller set, which is 0 in every caller
    ''' except LoadDataCallmessage; that caller only gets here after a row was found.
    ''' </summary>
    Private Sub ScanLoadCallmessage()
        Me.Gx_mode = StatementType.Select
        If (Me.cmCallMessageSelect7.HasMoreRows) Then
            Me.RcdFound35 = 1
            rowCallMessage("CallMessageID") = dsDefault.Db.GetInt64(Me.CallMessageSelect7, 0)
            rowCallMessage("CallMessageDate") = dsDefault.Db.GetDateTime(Me.CallMessageSelect7, 1)
            rowCallMessage("CallMessage") = dsDefault.Db.GetString(Me.CallMessageSelect7, 2)
            rowCallMessage("CallMessageTitle") = dsDefault.Db.GetString(Me.CallMessageSelect7, 3)
            rowCallMessage("CallStatusID") = dsDefault.Db.GetInt64(Me.CallMessageSelect7, 4)
            rowCallMessage("xUsersFromUserID") = dsDefault.Db.GetInt64(Me.CallMessageSelect7, 5)
            rowCallMessage("xUsersToUserID") = dsDefault.Db.GetInt64(Me.CallMessageSelect7, 6)
        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader once LoadDataCallmessage has finished, whether or not any rows were
    ''' found.
    ''' </summary>
    Private Sub ScanEndCallmessage()

        Me.CallMessageSelect7.Close()

    End Sub

    ''' <summary>
    ''' Raises CallMessageUpdating with the row and Gx_mode just before the write statement, so
    ''' handlers see the row before the database changes.
    ''' </summary>
    Private Sub AfterConfirmCallmessage()

        Me.OnCallMessageUpdating(New CallMessageEventArgs(Me.rowCallMessage, Me.Gx_mode))

    End Sub

    ''' <summary>
    ''' Makes a new detached row; it becomes part of the table only when AddRowCallmessage adds it.
    ''' </summary>
    Private Sub CreateNewRowCallmessage()

        Me.rowCallMessage = Me.CallMessageSet.CallMessage.NewCallMessageRow

    End Sub

    ''' <summary>
    ''' Loads all of the table or one page of it. BeginLoadData suspends notifications, index
    ''' maintenance and constraints during the bulk add, EndLoadData resumes them, and
    ''' EnforceConstraints is put back to its earlier value.
    ''' </summary>
    Private Sub LoadChildCallmessage(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.CreateNewRowCallmessage()
        Dim tempConstraints As Boolean = Me.CallMessageSet.EnforceConstraints
        Me.CallMessageSet.CallMessage.BeginLoadData()
        ScanStartCallmessage(startRow, maxRows)
        Me.CallMessageSet.CallMessage.EndLoadData()
        Me.CallMessageSet.EnforceConstraints = tempConstraints

    End Sub

    ''' <summary>
    ''' The shared loop behind every scan. Each pass appends the current row, makes a fresh row and
    ''' reads the next one, stopping when the reader runs out or cont reaches maxRows. With maxRows
    ''' -1, cont never matches. Example: three fetched rows with maxRows -1 append three rows; after
    ''' the third, Read returns False, RcdFound35 drops to 0, and the loop ends with cont at 3.
    ''' </summary>
    Private Sub LoadDataCallmessage(ByVal maxRows As Integer)

        Dim cont As Integer = 0

        If Me.RcdFound35 <> 0 Then
            ' Copies the reader's current row into rowCallMessage again before the loop appends
            ' it.
            ScanLoadCallmessage()
            While ((Me.RcdFound35 <> 0) AndAlso (cont <> maxRows))
                cont += 1
                Me.LoadRowCallmessage()
                CreateNewRowCallmessage()
                ScanNextCallmessage()
            End While
        End If

        ' After the loop, RcdFound35 is 0 because the reader ran out. Setting it back to 1 when
        ' anything was appended is what lets FillByCallMessageID report success.
        If cont > 0 Then
            Me.RcdFound35 = 1
        End If

        ScanEndCallmessage()

        ' Points rowCallMessage at the table's last row, rather than at the detached row made by
        ' the final pass, which was never added.
        If Me.CallMessageSet.CallMessage.Count > 0 Then
            Me.rowCallMessage = Me.CallMessageSet.CallMessage.Item(Me.CallMessageSet.CallMessage.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Wraps the key scan in the same load-data bracket as LoadChildCallmessage. Afterwards
    ''' rowCallMessage refers to the table's last row, if the table has any rows.
    ''' </summary>
    Private Sub LoadByCallMessageID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim tempConstaints As Boolean = Me.CallMessageSet.EnforceConstraints
        Me.CallMessageSet.CallMessage.BeginLoadData()
        ScanByCallMessageID(startRow, maxRows)
        Me.CallMessageSet.CallMessage.EndLoadData()
        Me.CallMessageSet.EnforceConstraints = tempConstaints

        If Me.CallMessageSet.CallMessage.Count > 0 Then
            Me.rowCallMessage = Me.CallMessageSet.CallMessage.Item(Me.CallMessageSet.CallMessage.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps the status scan in the same load-data bracket and leaves rowCallMessage on the last
    ''' row.
    ''' </summary>
    Private Sub LoadByCallStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim tempConstaints As Boolean = Me.CallMessageSet.EnforceConstraints
        Me.CallMessageSet.CallMessage.BeginLoadData()
        ScanByCallStatusID(startRow, maxRows)
        Me.CallMessageSet.CallMessage.EndLoadData()
        Me.CallMessageSet.EnforceConstraints = tempConstaints

        If Me.CallMessageSet.CallMessage.Count > 0 Then
            Me.rowCallMessage = Me.CallMessageSet.CallMessage.Item(Me.CallMessageSet.CallMessage.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps the xUsersFromUserID scan in the same load-data bracket and leaves rowCallMessage on
    ''' the last row.
    ''' </summary>
    Private Sub LoadByxUsersFromUserID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim tempConstaints As Boolean = Me.CallMessageSet.EnforceConstraints
        Me.CallMessageSet.CallMessage.BeginLoadData()
        ScanByxUsersFromUserID(startRow, maxRows)
        Me.CallMessageSet.CallMessage.EndLoadData()
        Me.CallMessageSet.EnforceConstraints = tempConstaints

        If Me.CallMessageSet.CallMessage.Count > 0 Then
            Me.rowCallMessage = Me.CallMessageSet.CallMessage.Item(Me.CallMessageSet.CallMessage.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps the xUsersToUserID scan in the same load-data bracket and leaves rowCallMessage on the
    ''' last row.
    ''' </summary>
    Private Sub LoadByxUsersToUserID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim tempConstaints As Boolean = Me.CallMessageSet.EnforceConstraints
        Me.CallMessageSet.CallMessage.BeginLoadData()
        ScanByxUsersToUserID(startRow, maxRows)
        Me.CallMessageSet.CallMessage.EndLoadData()
        Me.CallMessageSet.EnforceConstraints = tempConstaints

        If Me.CallMessageSet.CallMessage.Count > 0 Then
            Me.rowCallMessage = Me.CallMessageSet.CallMessage.Item(Me.CallMessageSet.CallMessage.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Puts the detached row built by the scan into the typed table.
    ''' </summary>
    Private Sub AddRowCallmessage()

        CallMessageSet.CallMessage.AddCallMessageRow(rowCallMessage)

    End Sub

#End Region

#Region "CallMessage Events"

    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE statement has run, while Update's transaction is
    ''' still open.
    ''' </summary>
    Public Event CallMessageUpdated As CallMessageUpdateEventHandler

    Private Sub OnCallMessageUpdated(ByVal e As CallMessageEventArgs)

        ' CallMessageUpdatedEvent is the backing field VB generates for the event; it is Nothing
        ' when no handler is attached.
        If Not (CallMessageUpdatedEvent Is Nothing) Then
            RaiseEvent CallMessageUpdated(Me, e)
        End If

    End Sub

    ''' <summary>
    ''' Raised before each write statement, carrying the statement type held in Gx_mode.
    ''' </summary>
    Public Event CallMessageUpdating As CallMessageUpdateEventHandler

    Private Sub OnCallMessageUpdating(ByVal e As CallMessageEventArgs)

        If Not (CallMessageUpdatingEvent Is Nothing) Then
            RaiseEvent CallMessageUpdating(Me, e)
        End If

    End Sub

    ''' <summary>
    ''' Carries the affected row and the kind of statement to handlers. Row can be replaced, while
    ''' StatementType is fixed at construction.
    ''' </summary>
    Public Class CallMessageEventArgs
        Inherits System.EventArgs

        Public Sub New(ByVal row As CallMessageDataSet.CallMessageRow, ByVal statementType As StatementType)
            MyBase.New()
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property

        Public Property Row() As CallMessageDataSet.CallMessageRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As CallMessageDataSet.CallMessageRow)
                Me.m_dataRow = Value
            End Set
        End Property

        Private m_dataRow As CallMessageDataSet.CallMessageRow

        Private m_statementType As StatementType
    End Class

    ''' <summary>
    ''' The signature shared by CallMessageUpdated and CallMessageUpdating.
    ''' </summary>
    Public Delegate Sub CallMessageUpdateEventHandler(ByVal sender As Object, ByVal e As CallMessageEventArgs)

#End Region

#Region "CallMessage Exceptions"

    ''' <summary>
    ''' Thrown by the keyed Fill when no row has the key. Like every exception class here, it offers
    ''' the three usual constructors plus a protected one used when the exception is deserialized.
    ''' </summary>
    <Serializable()> _
    Public Class CallMessageNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a written row's CallStatusID has no matching CallStatus row.
    ''' </summary>
    <Serializable()> _
    Public Class CallStatusForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when xUsers has no row for either xUsersFromUserID or xUsersToUserID.
    ''' </summary>
    <Serializable()> _
    Public Class xUsersForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' The general foreign-key error, thrown when CheckIntegrityErrorsCallmessage finds all three
    ''' referenced rows present. Its base class is the library class of the same name, qualified
    ''' from the global namespace.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Global.Deklarit.ForeignKeyNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the command reports the row as locked during the concurrency check.
    ''' </summary>
    <Serializable()> _
    Public Class CallMessageDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored row is gone or differs from the snapshot taken from the data set.
    ''' </summary>
    <Serializable()> _
    Public Class CallMessageDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

#End Region

#Region "Clean up CallMessage functions"

    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers. Query and write paths call it in a Finally
    ''' block, and Update also calls it before throwing its ArgumentException.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

#End Region

#Region "CallMessage data fields"

    ''' <summary>
    ''' Column values as they were when the row was loaded. ReadRowCallmessage sets them and
    ''' CheckOptimisticConcurrencyCallmessage compares them; Initialize resets them to plain
    ''' objects.
    ''' </summary>
    Private m__CallMessageDateOriginal As Object
    Private m__CallMessageOriginal As Object
    Private m__CallMessageTitleOriginal As Object
    Private m__CallStatusIDOriginal As Object
    Private m__xUsersFromUserIDOriginal As Object
    Private m__xUsersToUserIDOriginal As Object

#End Region

#Region "CallMessage aditional data fields"

    ''' <summary>
    ''' 1 when the last scan or key read found a row, 0 otherwise; FillByCallMessageID turns it into
    ''' its result.
    ''' </summary>
    Private RcdFound35 As Short
    ''' <summary>
    ''' Set to 0 by Initialize and again after each write.
    ''' </summary>
    Private IsModified As Short
    ''' <summary>
    ''' Holds the most recent COUNT(*) result.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' The SQL text the scan methods build before passing it to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being written was deleted in the data set; Update uses it to choose
    ''' Delete over UpdateCallmessage.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Created for each call by InitializeMembers and disposed by Cleanup; it supplies the
    ''' connection, the parameters and the typed column reads.
    ''' </summary>
    Private dsDefault As DataStore


    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' The connection obtained from dsDefault for the call's transaction.
    ''' </summary>
    Private connDefault As ReadWriteConnection

#End Region

#Region "CallMessage Modal select client-server statements"

    ''' <summary>
    ''' Command and reader pairs: 1 to 3 serve the filtered counts, 4 the total count, and 7 every
    ''' scan.
    ''' </summary>
    Private cmCallMessageSelect1 As ReadWriteCommand
    Private CallMessageSelect1 As IDataReader

    Private cmCallMessageSelect2 As ReadWriteCommand
    Private CallMessageSelect2 As IDataReader

    Private cmCallMessageSelect3 As ReadWriteCommand
    Private CallMessageSelect3 As IDataReader

    Private cmCallMessageSelect4 As ReadWriteCommand
    Private CallMessageSelect4 As IDataReader

    Private cmCallMessageSelect7 As ReadWriteCommand
    Private CallMessageSelect7 As IDataReader

#End Region

#Region "CallMessage Modal select auxiliary variables"

    ''' <summary>
    ''' The statement type for the current row. ReadRowCallmessage sets it from RowState, scans set
    ''' it to Select, and Delete sets it to Delete. It is passed to the Updating event and tested by
    ''' the concurrency check.
    ''' </summary>
    Private Gx_mode As StatementType
    ''' <summary>
    ''' Holds Gx_mode while it is temporarily replaced.
    ''' </summary>
    Private sMode35 As StatementType
    ''' <summary>
    ''' The intermediate result of the concurrency comparison.
    ''' </summary>
    Private _Condition As Boolean

#End Region

#Region "CallMessage Aditional Data Fields Initialization and Dis-initialization"

    ''' <summary>
    ''' Resets the per-call fields and resolves the transaction before any connection is requested.
    ''' </summary>
    Private Sub Initialize()
        ' CallMessage level
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names used in exception messages come from the "Tables" resource in this
        ' assembly.
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        RcdFound35 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__CallMessageDateOriginal = New Object
        m__CallMessageOriginal = New Object
        m__CallMessageTitleOriginal = New Object
        m__CallStatusIDOriginal = New Object
        m__xUsersFromUserIDOriginal = New Object
        m__xUsersToUserIDOriginal = New Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""

        ' The thread's named data slot holds an ambient transaction, which is read when no
        ' transaction was set or the last one came from the slot. m_SlotTransaction must be set
        ' after the assignment, because the Transaction setter clears it.
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If

    End Sub

#End Region

End Class

End Namespace
