' Loads rows of the CallStatus table into a typed CallStatusDataSet and writes row changes back to
' SQL Server through a read-write connection. The Fill overloads, FillPage, GetRecordCount and
' Update each call InitializeMembers to reset per-call state and build a fresh data store, do
' their work, and then call Cleanup to dispose that store. Reads build one SELECT, copy each
' record into the shared rowCallStatus buffer and append it to the set. Update walks the changed
' rows inside one connection transaction and picks insert, delete or update from the row state,
' checking concurrency first and raising Updating and Updated events around each statement. All
' working state lives in instance fields, so calls on one instance share it and cannot overlap.
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Namespace PhoneMonitoringBF
''' <summary>
''' Data adapter for the CallStatus table, usable through the standard IDataAdapter interface or
''' through the typed overloads of ICallStatusDataAdapter.
''' </summary>
Public Class CallStatusDataAdapter : Implements IDataAdapter, ICallStatusDataAdapter
                                ''' <summary>
                                ''' Thrown by Fill(dataSet, callStatusID) when no CallStatus row has
                                ''' the requested key.
                                ''' </summary>
                                <Serializable()> Public Class CallStatusNotFoundException
                                    Inherits Deklarit.DataNotFoundException

                                    Public Sub New()
                                        MyBase.New()
                                    End Sub

                                    Public Sub New(ByVal message As String)
                                        MyBase.New(message)
                                    End Sub

                                    Public Sub New(ByVal message As String, ByVal inner As Exception)
                                        MyBase.New(message, inner)
                                    End Sub

                                    ''' <summary>
                                    ''' Serialization constructor, so the exception can be rebuilt
                                    ''' when it is deserialized.
                                    ''' </summary>
                                    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                                        MyBase.New(info, context)
                                    End Sub

                                End Class
                                ''' <summary>
                                ''' Thrown by the concurrency check when the row is reported as
                                ''' locked during the UPDLOCK read.
                                ''' </summary>
                                <Serializable()> Public Class CallStatusDataLockedException
                                    Inherits Deklarit.DataLockedException

                                    Public Sub New()
                                        MyBase.New()
                                    End Sub

                                    Public Sub New(ByVal message As String)
                                        MyBase.New(message)
                                    End Sub

                                    Public Sub New(ByVal message As String, ByVal inner As Exception)
                                        MyBase.New(message, inner)
                                    End Sub

                                    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                                        MyBase.New(info, context)
                                    End Sub

                                End Class
                                ''' <summary>
                                ''' Thrown by the concurrency check when the stored row is gone or
                                ''' its CallStatus no longer matches the value originally loaded.
                                ''' </summary>
                                <Serializable()> Public Class CallStatusDataChangedException
                                    Inherits Deklarit.DataChangedException

                                    Public Sub New()
                                        MyBase.New()
                                    End Sub

                                    Public Sub New(ByVal message As String)
                                        MyBase.New(message)
                                    End Sub

                                    Public Sub New(ByVal message As String, ByVal inner As Exception)
                                        MyBase.New(message, inner)
                                    End Sub

                                    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                                        MyBase.New(info, context)
                                    End Sub

                                End Class
                                ''' <summary>
                                ''' Thrown when a delete fails on a foreign key and at least one
                                ''' CallMessage row still references the status.
                                ''' </summary>
                                <Serializable()> Public Class CallMessageInvalidDeleteException
                                    Inherits Deklarit.InvalidDeleteException

                                    Public Sub New()
                                        MyBase.New()
                                    End Sub

                                    Public Sub New(ByVal message As String)
                                        MyBase.New(message)
                                    End Sub

                                    Public Sub New(ByVal message As String, ByVal inner As Exception)
                                        MyBase.New(message, inner)
                                    End Sub

                                    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                                        MyBase.New(info, context)
                                    End Sub

                                End Class
                                ''' <summary>
                                ''' Thrown when a delete fails on a foreign key and at least one
                                ''' Call row still references the status.
                                ''' </summary>
                                <Serializable()> Public Class CallInvalidDeleteException
                                    Inherits Deklarit.InvalidDeleteException

                                    Public Sub New()
                                        MyBase.New()
                                    End Sub

                                    Public Sub New(ByVal message As String)
                                        MyBase.New(message)
                                    End Sub

                                    Public Sub New(ByVal message As String, ByVal inner As Exception)
                                        MyBase.New(message, inner)
                                    End Sub

                                    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                                        MyBase.New(info, context)
                                    End Sub

                                End Class

    ''' <summary>
    ''' The data set being filled or updated. InitializeMembers replaces it with a new empty set, so
    ''' each public method assigns the caller's set only after that call.
    ''' </summary>
    Private CallStatusSet As CallStatusDataSet

    ''' <summary>
    ''' Passed to the CallStatusUpdating and CallStatusUpdated handlers, carrying the row being
    ''' written and the kind of statement.
    ''' </summary>
    Public Class CallStatusEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As CallStatusDataSet.CallStatusRow

        Public Sub New(ByVal row As CallStatusDataSet.CallStatusRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub


        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Writable, so a handler can put a different row object into the event arguments.
        ''' </summary>
        Public Property Row() As CallStatusDataSet.CallStatusRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As CallStatusDataSet.CallStatusRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The transaction used when the connection is obtained. The caller sets it, or Initialize
    ''' reads it from the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot, so Initialize reads the slot again on
    ''' every call. Setting Transaction directly clears it and pins the caller's transaction.
    ''' </summary>
    Private m_SlotTransaction As Boolean
    ''' <summary>
    ''' Working row shared by scanning, loading and writing. Scans copy record values into it, and
    ''' Update points it at each changed row in turn.
    ''' </summary>
    Private rowCallStatus As CallStatusDataSet.CallStatusRow
    ''' <summary>
    ''' Built lazily by GetFillParameters. Once it exists, Fill(dataSet) loads only the row whose
    ''' key is in parameter 0 instead of the whole table.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' Column list for the scan queries, written against the TM1 alias that those queries give the
    ''' table.
    ''' </summary>
    Readonly m_SelectString30 As String = "TM1.[CallStatusID], TM1.[CallStatus]"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Assigning a transaction explicitly stops Initialize from replacing it with the
            ' thread-slot transaction.
            m_SlotTransaction = False
        End Set
    End Property


    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter is empty, so the reported value stays Passthrough whatever a caller
            ' assigns.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' The setter is empty, so the reported value stays Ignore whatever a caller assigns.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' Returns a new empty collection on every access, so mappings a caller adds to it are
            ' not kept or used.
            Return New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' The upper bound is Count - 1, so a data set with no tables gives a zero-length array. No
        ' schema is read from the database, and schemaType is not used.
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

#Region "Fill Methods"


#Region " FillBy... "

    ''' <summary>
    ''' Reads the key from the record's CallStatusID column. A DBNull value there makes the Int64
    ''' conversion throw before any query runs.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As CallStatusDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("CallStatusID"), Int64))
    End Function

    Public Overloads Overridable Function Fill(ByVal dataSet As CallStatusDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("CallStatusID"), Int64))
    End Function


    ''' <summary>
    ''' Loads the single row with the given key. Returns 0 on success and throws
    ''' CallStatusNotFoundException when no row is found.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As CallStatusDataSet, ByVal callStatusID As System.Int64) As Integer Implements ICallStatusDataAdapter.Fill
        If Not FillByCallStatusID(dataSet, callStatusID) Then
            ' The message comes from the "inex" resource string, formatted with the localized
            ' table name.
            Throw New CallStatusNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CallStatus")))
        End If
        Return 0
    End Function


#End Region

    ''' <summary>
    ''' With no fill parameters this loads the whole table. Once GetFillParameters has been called,
    ''' it delegates to the by-key Fill using parameter 0.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As CallStatusDataSet) As Integer Implements ICallStatusDataAdapter.Fill

        If Not fillDataParameters Is Nothing Then
            ' Parameter 0 must hold a value whose text parses as an Int64, otherwise Long.Parse
            ' throws.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else


            Try
                ' Must run before CallStatusSet is assigned, because it resets that field to a new
                ' set.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                CallStatusSet = dataSet


                ' startRow 0 with maxRows -1 selects the unpaged query with no TOP clause, so
                ' every row is read.
                LoadChildCallstatus(0, -1)

                ' Marks the loaded rows Unchanged, so a later Update on the same set writes
                ' nothing for them.
                dataSet.AcceptChanges()

            Finally
                ' Disposes the data store even when the query throws.
                Cleanup()
            End Try

        End If
        Return 0
    End Function


    ''' <summary>
    ''' Loads the row with the given key and returns whether it was found. Unlike Fill, it does not
    ''' throw when the row is missing.
    ''' </summary>
    Public Overridable Function FillByCallStatusID(ByVal dataSet As CallStatusDataSet, ByVal callStatusID As System.Int64) As Boolean Implements ICallStatusDataAdapter.FillByCallStatusID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        CallStatusSet = dataSet

        ' A detached row holding only the key. ScanByCallStatusID reads the query parameter from
        ' it, and LoadDataCallstatus adds it to the table once a record fills it.
        Me.rowCallStatus = CallStatusSet.CallStatus.NewCallStatusRow()
        rowCallStatus.CallStatusID = callStatusID

        Try
            LoadByCallStatusID(0, -1)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        ' LoadDataCallstatus leaves RcdFound30 at 1 when at least one row was loaded and at 0 when
        ' none was.
        If RcdFound30 = 0 Then
            Return False
        End If
        Return True

    End Function

#End Region

    ' Table level

    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, ICallStatusDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet gets a temporary typed set that is
        ' filled and then merged in, and that path returns 0.
        CallStatusSet = TryCast(dataSet, CallStatusDataSet)
        If Not CallStatusSet Is Nothing Then
            Return Fill(CallStatusSet)
        Else
            CallStatusSet = New CallStatusDataSet()
            Fill(CallStatusSet)

            dataSet.Merge(CallStatusSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Loads one page of rows ordered by CallStatusID, with startRow as a zero-based offset. For
    ''' example, startRow 0 with maxRows 10 uses TOP 10, while startRow 20 with maxRows 10 keeps
    ''' ROW_NUMBER 21 to 30. A negative maxRows loads every row and ignores startRow. Always returns
    ''' 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As CallStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ICallStatusDataAdapter.FillPage

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        CallStatusSet = dataSet

        Try

            LoadChildCallstatus(startRow, maxRows)

            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Last value read by GetInternalRecordCount. Initialize resets it to 0.
    ''' </summary>
    Private recordCount As Integer

    Public Overridable Function GetRecordCount() As Integer Implements ICallStatusDataAdapter.GetRecordCount

        Dim iResult As Integer = 0


        Try

            InitializeMembers()
            ' InitializeMembers sits inside the Try here, so Cleanup runs even if setting up the
            ' store fails.
            iResult = GetInternalRecordCount()
        Finally
            Cleanup()

        End Try

        Return iResult

    End Function

    Private Function GetInternalRecordCount() As Integer

        ' Takes a connection from the store that InitializeMembers created, bound to the current
        ' transaction.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmCallStatusSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [CallStatus] WITH (NOLOCK) ", False)

        CallStatusSelect1 = cmCallStatusSelect1.FetchData

        ' A NULL result is treated as zero rows.
        If CallStatusSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = CallStatusSelect1.GetInt32(0)
        End If

        ' Only the reader is closed here. The command stays in its field until the next call
        ' replaces it.
        CallStatusSelect1.Close()

        Return recordCount

    End Function


    ''' <summary>
    ''' Builds, on the first call, one Int64 parameter named CallStatusID through the SqlClient
    ''' provider factory, and caches it. Each later call returns that same array, so a caller can
    ''' set its Value and then call Fill(dataSet) to load just that key.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameters As System.Data.Common.DbParameter() = New System.Data.Common.DbParameter(0) {}
            ' Parameter 0
            Dim fillParameter0 As System.Data.Common.DbParameter = factory.CreateParameter()
            fillParameter0.ParameterName = "CallStatusID"
            fillParameter0.DbType = System.Data.DbType.Int64
            parameters(0) = fillParameter0
            fillDataParameters = parameters
        End If

        Return fillDataParameters

    End Function

#Region " Update Methods"

    ''' <summary>
    ''' Writes every changed row of a typed set in a single connection transaction. Any failure
    ''' rolls back all statements of this call and rethrows. Always returns 0.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, ICallStatusDataAdapter.Update

        InitializeMembers()
        CallStatusSet = TryCast(dataSet, CallStatusDataSet)
        ' The connection is bound to the current transaction before BeginTransaction is called on
        ' it.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not CallStatusSet Is Nothing Then

            Try
                connDefault.BeginTransaction()

                For Each myRowCallStatus As CallStatusDataSet.CallStatusRow In CallStatusSet.CallStatus
                    rowCallStatus = myRowCallStatus
                    ' Rows that IsRowChanged rejects are skipped without any database call.
                    If Helpers.IsRowChanged(rowCallStatus) Then

                        ' Must run before the branch below. It sets Gx_mode, the original
                        ' CallStatus value and _Gxremove, and it swaps a deleted row for a copy of
                        ' its original values.
                        ReadRowCallstatus()

                        If rowCallStatus.RowState = DataRowState.Added Then
                            InsertCallstatus()
                        ElseIf Me._Gxremove Then
                            Delete()
                        Else
                            UpdateCallstatus()
                        End If

                    End If
                Next

                ' Clears the row states only after every statement has succeeded, just before the
                ' commit.
                dataSet.AcceptChanges()
                connDefault.Commit()
            Catch exception As Exception
                ' An exception from any row, including one raised by an event handler, rolls back
                ' all statements sent during this call.
                connDefault.Rollback()
                Throw exception
            Finally
                Cleanup()
            End Try

        Else
            ' A set that is not a CallStatusDataSet is rejected with the "nulldset" message, and
            ' nothing is written.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0

    End Function

#Region " Error Handling"
    ''' <summary>
    ''' True while the row being processed is a deleted row, which sends Update to Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' CallStatus as it was when loaded. The concurrency check compares it with the stored value.
    ''' </summary>
    Private m__CallStatusOriginal As Object
#End Region
#End Region

#Region " Record operations"
#Region " Update Statements"

    ''' <summary>
    ''' Appends the filled buffer row to the table.
    ''' </summary>
    Private Sub LoadRowCallstatus()
        AddRowCallstatus()
    End Sub

    ''' <summary>
    ''' Kind of statement under way. It is passed to the Updating event, and it disables the
    ''' concurrency check when it equals Insert.
    ''' </summary>
    Private Gx_mode As StatementType

    Private Sub ReadRowCallstatus()

        ' Load current data (before commit) to compare on update
        Gx_mode = Utils.Mode.FromRowState(rowCallStatus.RowState)
        If rowCallStatus.RowState <> DataRowState.Added Then
            ' Changed and deleted rows compare against the Original version. A deleted row's
            ' current values cannot be read, and the comparison needs the value first loaded.
            Me.m__CallStatusOriginal = rowCallStatus("CallStatus", DataRowVersion.Original)
        Else
            Me.m__CallStatusOriginal = rowCallStatus("CallStatus")
        End If

        ' Set from the row state before the row is swapped out below, while the state is still
        ' Deleted.
        Me._Gxremove = rowCallStatus.RowState = DataRowState.Deleted

        ' Get original values on deleting record
        If Me._Gxremove Then
            ' The copy holds the original values, so the key can still be read as a statement
            ' parameter after the delete.
            rowCallStatus = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowCallStatus), CallStatusDataSet.CallStatusRow)
        End If

    End Sub

    ''' <summary>
    ''' Holds Gx_mode while it is changed temporarily, so the caller's mode can be restored.
    ''' </summary>
    Private sMode30 As StatementType
    Private RcdFound30 As Short
    ''' <summary>
    ''' Reads the row whose key is in rowCallStatus back into that row, and sets RcdFound30 to 1
    ''' when the row exists and to 0 when it does not.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim CallStatusSelect30 As IDataReader
        Dim cmCallStatusSelect30 As Deklarit.Data.ReadWriteCommand

        cmCallStatusSelect30 = connDefault.GetCommand("SELECT [CallStatusID], [CallStatus] FROM [CallStatus] WITH (NOLOCK) WHERE [CallStatusID] = @CallStatusID ", False)

        ' Parameters are added only when the command has none. If it already has them, only the
        ' value is set.
        If cmCallStatusSelect30.IDbCommand.Parameters.Count = 0 Then
            cmCallStatusSelect30.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        cmCallStatusSelect30.SetParameter(0, rowCallStatus("CallStatusID"))

        CallStatusSelect30 = cmCallStatusSelect30.FetchData()
        If cmCallStatusSelect30.HasMoreRows Then

            RcdFound30 = 1
            rowCallStatus("CallStatusID") = dsDefault.Db.GetInt64(CallStatusSelect30, 0)
            rowCallStatus("CallStatus") = dsDefault.Db.GetString(CallStatusSelect30, 1)

            ' The mode is switched and then restored, so Gx_mode comes out unchanged.
            sMode30 = Gx_mode
            Gx_mode = StatementType.Select

            Gx_mode = sMode30

        Else
            RcdFound30 = 0

        End If

        CallStatusSelect30.Close()
    End Sub

    ''' <summary>
    ''' Runs only for updates and deletes. It rereads the row with UPDLOCK inside the open
    ''' transaction, so the row stays locked until commit. It throws DataLocked when the lock is
    ''' reported, and DataChanged when the row is missing or its CallStatus differs from the
    ''' original. For example, loaded "A", stored value now "B", local edit "C": "A" is compared
    ''' with "B", and the update fails.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyCallstatus()
        If Gx_mode <> StatementType.Insert Then

            Dim CallStatusSelect29 As IDataReader
            Dim cmCallStatusSelect29 As Deklarit.Data.ReadWriteCommand
            cmCallStatusSelect29 = connDefault.GetCommand("SELECT [CallStatusID], [CallStatus] FROM [CallStatus] WITH (UPDLOCK) WHERE [CallStatusID] = @CallStatusID ", False)
            If cmCallStatusSelect29.IDbCommand.Parameters.Count = 0 Then
                cmCallStatusSelect29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
            End If
            cmCallStatusSelect29.SetParameter(0, rowCallStatus("CallStatusID"))

            CallStatusSelect29 = cmCallStatusSelect29.FetchData()

            If cmCallStatusSelect29.Locked Then
                CallStatusSelect29.Close()
                Throw New CallStatusDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("CallStatus")))
            End If
            ' The empty Then branch means a match passes. Both failure cases close the reader
            ' before throwing.
            If ((cmCallStatusSelect29.HasMoreRows AndAlso StringUtil.ObjectStringEquals(Me.m__CallStatusOriginal, dsDefault.Db.GetString(CallStatusSelect29, 1))))
            Else
                CallStatusSelect29.Close()
                Throw New CallStatusDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("CallStatus")))

            End If
            CallStatusSelect29.Close()
        End If

    End Sub

    ''' <summary>
    ''' Raises Updating, inserts the row and writes the identity that the database generated into
    ''' the row's key, so the set shows the real CallStatusID.
    ''' </summary>
    Private Sub InsertCallstatus()
        CheckOptimisticConcurrencyCallstatus()

        AfterConfirmCallstatus()

        Dim CallStatusSelect28 As IDataReader
        Dim cmCallStatusSelect28 As ReadWriteCommand
        cmCallStatusSelect28 = connDefault.GetCommand("INSERT INTO [CallStatus] ([CallStatus]) VALUES (@CallStatus); SELECT SCOPE_IDENTITY()", False)
        If cmCallStatusSelect28.IDbCommand.Parameters.Count = 0 Then
            ' CallStatus is sent as a non-Unicode string with a size of 50.
            cmCallStatusSelect28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatus", DbType.AnsiString, 50))
        End If
        cmCallStatusSelect28.ErrorMask = cmCallStatusSelect28.ErrorMask Or ErrorMask.DuplicateKey
        cmCallStatusSelect28.SetParameter(0, rowCallStatus("CallStatus"))
        CallStatusSelect28 = cmCallStatusSelect28.FetchData()
        ' SCOPE_IDENTITY returns a numeric value, read here as Decimal and converted to Int64.
        rowCallStatus.CallStatusID = Convert.ToInt64(CallStatusSelect28.GetDecimal(0))
        CallStatusSelect28.Close()

        ' Raised only after the statement has succeeded, with the key already filled in.
        OnCallStatusUpdated(New CallStatusEventArgs(Me.rowCallStatus, StatementType.Insert))

        EndLevelCallstatus()

    End Sub

    ''' <summary>
    ''' Checks concurrency, raises Updating, and then writes the new CallStatus value for the row's
    ''' key.
    ''' </summary>
    Private Sub UpdateCallstatus()
        CheckOptimisticConcurrencyCallstatus()

        AfterConfirmCallstatus()

        Dim cmCallStatusUpdate28 As Deklarit.Data.ReadWriteCommand
        cmCallStatusUpdate28 = connDefault.GetCommand("UPDATE [CallStatus] SET [CallStatus]=@CallStatus  WHERE [CallStatusID] = @CallStatusID", False)
        If cmCallStatusUpdate28.IDbCommand.Parameters.Count = 0 Then
            cmCallStatusUpdate28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatus", DbType.AnsiString, 50))
            cmCallStatusUpdate28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        ' Parameter values are set by index, so their order must match the order in which the
        ' parameters were added above.
        cmCallStatusUpdate28.SetParameter(0, rowCallStatus("CallStatus"))
        cmCallStatusUpdate28.SetParameter(1, rowCallStatus("CallStatusID"))
        cmCallStatusUpdate28.ExecuteStmt()

        OnCallStatusUpdated(New CallStatusEventArgs(Me.rowCallStatus, StatementType.Update))

        EndLevelCallstatus()

    End Sub


    ''' <summary>
    ''' Gx_mode is forced to Delete first, so the concurrency check runs and the Updating event
    ''' reports a delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyCallstatus()
        AfterConfirmCallstatus()

        Dim cmCallStatusDelete28 As ReadWriteCommand
        cmCallStatusDelete28 = connDefault.GetCommand("DELETE FROM [CallStatus]  WHERE [CallStatusID] = @CallStatusID", False)
        If cmCallStatusDelete28.IDbCommand.Parameters.Count = 0 Then
            cmCallStatusDelete28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If

        ' Foreign-key failures are raised through the error mask. ForeignKeyError is then checked,
        ' so the referencing table can be named in a specific exception.
        cmCallStatusDelete28.ErrorMask = cmCallStatusDelete28.ErrorMask Or ErrorMask.ForeignKey
        cmCallStatusDelete28.SetParameter(0, rowCallStatus("CallStatusID"))
        cmCallStatusDelete28.ExecuteStmt()
        If cmCallStatusDelete28.ForeignKeyError Then
            ' When neither referencing table has a matching row, no exception is thrown here and
            ' the delete continues to the Updated event.
            CheckDeleteErrorsCallstatus()

        End If
        OnCallStatusUpdated(New CallStatusEventArgs(Me.rowCallStatus, StatementType.Delete))

        ' Marks the working row deleted after the database delete and the Updated event.
        rowCallStatus.Delete()

        ' The mode is saved and forced to Delete for EndLevelCallstatus, then restored.
        sMode30 = Gx_mode
        Gx_mode = StatementType.Delete


        EndLevelCallstatus()

        Gx_mode = sMode30

    End Sub

    ''' <summary>
    ''' Looks for a referencing row first in CallMessage and then in Call, and throws the matching
    ''' InvalidDelete exception on the first hit. The message comes from the "del" resource string.
    ''' </summary>
    Private Sub CheckDeleteErrorsCallstatus()

        Dim CallStatusSelect31 As IDataReader
        Dim cmCallStatusSelect31 As Deklarit.Data.ReadWriteCommand
        cmCallStatusSelect31 = connDefault.GetCommand("SELECT TOP 1 [CallMessageID] FROM [CallMessage] WITH (NOLOCK) WHERE [CallStatusID] = @CallStatusID ", False)
        If cmCallStatusSelect31.IDbCommand.Parameters.Count = 0 Then
            cmCallStatusSelect31.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        cmCallStatusSelect31.SetParameter(0, rowCallStatus("CallStatusID"))
        CallStatusSelect31 = cmCallStatusSelect31.FetchData()
        If cmCallStatusSelect31.HasMoreRows Then
            CallStatusSelect31.Close()
            Throw New CallStatusDataAdapter.CallMessageInvalidDeleteException(String.Format(resourceManager.GetString("del"), "CallMessage"))
        Else
            CallStatusSelect31.Close()
        End If

        Dim CallStatusSelect32 As IDataReader
        Dim cmCallStatusSelect32 As Deklarit.Data.ReadWriteCommand
        cmCallStatusSelect32 = connDefault.GetCommand("SELECT TOP 1 [callID] FROM [Call] WITH (NOLOCK) WHERE [CallStatusID] = @CallStatusID ", False)
        If cmCallStatusSelect32.IDbCommand.Parameters.Count = 0 Then
            cmCallStatusSelect32.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        cmCallStatusSelect32.SetParameter(0, rowCallStatus("CallStatusID"))
        CallStatusSelect32 = cmCallStatusSelect32.FetchData()
        If cmCallStatusSelect32.HasMoreRows Then
            CallStatusSelect32.Close()
            Throw New CallStatusDataAdapter.CallInvalidDeleteException(String.Format(resourceManager.GetString("del"), "Call"))
        Else
            CallStatusSelect32.Close()
        End If

    End Sub


    ''' <summary>
    ''' Resets IsModified at the end of each insert, update or delete.
    ''' </summary>
    Private Sub EndLevelCallstatus()
        IsModified = 0


    End Sub

#Region " Scan Methods "

    ''' <summary>
    ''' Text of the last SELECT built by a scan method.
    ''' </summary>
    Private scmdbuf As String

    ''' <summary>
    ''' Scan reader and command shared by the scan methods. ScanStartCallstatus or
    ''' ScanByCallStatusID opens them, ScanNextCallstatus advances them and ScanEndCallstatus closes
    ''' the reader.
    ''' </summary>
    Private CallStatusSelect4 As IDataReader
    Private cmCallStatusSelect4 As Deklarit.Data.ReadWriteCommand
#Region " Scan By... "
    Private m_WhereString As String
    ''' <summary>
    ''' Same paging forms as ScanStartCallstatus, plus a filter on the key taken from the
    ''' rowCallStatus buffer.
    ''' </summary>
    Private Sub ScanByCallStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[CallStatusID] = @CallStatusID"

        ' maxRows -1 gives the unpaged form. startRow 5 with maxRows 5 gives ROW_NUMBER BETWEEN 6
        ' AND 10.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString30 + "  FROM [CallStatus] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallStatusID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString30 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallStatusID] ) AS DK_PAGENUM   FROM [CallStatus] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString30 + " FROM [CallStatus] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallStatusID] "
        End If
        'Initialize your Command instance here setting its selectstring 
        cmCallStatusSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmCallStatusSelect4.IDbCommand.Parameters.Count = 0 Then
            'Add parameters to your Command instance
            cmCallStatusSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If

        'Set parameter values to your Command instance
        cmCallStatusSelect4.SetParameter(0, rowCallStatus("CallStatusID"))
        ' The key value must already be in rowCallStatus, which FillByCallStatusID sets before
        ' calling.
        CallStatusSelect4 = cmCallStatusSelect4.FetchData()

        ' Reset so that ScanLoadCallstatus alone decides whether a first record exists.
        RcdFound30 = 0


        ScanLoadCallstatus()
        LoadDataCallstatus(maxRows)
    End Sub

#End Region

    ''' <summary>
    ''' Builds the table-wide SELECT, TOP or ROW_NUMBER page, or plain, opens the reader and hands
    ''' over to LoadDataCallstatus.
    ''' </summary>
    Private Sub ScanStartCallstatus(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString30 + "  FROM [CallStatus] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallStatusID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString30 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CallStatusID] ) AS DK_PAGENUM   FROM [CallStatus] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString30 + " FROM [CallStatus] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[CallStatusID] "
        End If

        ' No parameters are needed because the table-wide query has no WHERE clause.
        cmCallStatusSelect4 = connDefault.GetCommand(scmdbuf, False)
        CallStatusSelect4 = cmCallStatusSelect4.FetchData()

        RcdFound30 = 0


        ScanLoadCallstatus()
        LoadDataCallstatus(maxRows)
    End Sub

    ''' <summary>
    ''' Stores the result of Read in HasMoreRows, so ScanLoadCallstatus sees the end of the results
    ''' and leaves RcdFound30 at 0.
    ''' </summary>
    Private Sub ScanNextCallstatus()

        cmCallStatusSelect4.HasMoreRows = CallStatusSelect4.Read()

        RcdFound30 = 0
        ScanLoadCallstatus()
    End Sub

    ''' <summary>
    ''' Copies the current record into the buffer row and sets RcdFound30 to 1 when a record is
    ''' present. It does not add the row to the table.
    ''' </summary>
    Private Sub ScanLoadCallstatus()

        Gx_mode = StatementType.Select


        If cmCallStatusSelect4.HasMoreRows Then

            RcdFound30 = 1

            rowCallStatus("CallStatusID") = dsDefault.Db.GetInt64(CallStatusSelect4, 0)
            rowCallStatus("CallStatus") = dsDefault.Db.GetString(CallStatusSelect4, 1)

        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader. LoadDataCallstatus calls it once, after its loop.
    ''' </summary>
    Private Sub ScanEndCallstatus()

        CallStatusSelect4.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Raises Updating before the statement runs. An exception from a handler stops the write and,
    ''' through Update, rolls back the transaction.
    ''' </summary>
    Private Sub AfterConfirmCallstatus()
        OnCallStatusUpdating(New CallStatusEventArgs(Me.rowCallStatus, Me.Gx_mode))
    End Sub

    ''' <summary>
    ''' Creates a new detached row from the table to serve as the next buffer.
    ''' </summary>
    Private Sub CreateNewRowCallstatus()
        rowCallStatus = CallStatusSet.CallStatus.NewCallStatusRow()
    End Sub
#End Region

    ''' <summary>
    ''' Bulk-loads rows with BeginLoadData, which suspends notifications, index maintenance and
    ''' constraints until EndLoadData. EnforceConstraints is saved first and put back afterwards.
    ''' </summary>
    Private Sub LoadChildCallstatus(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowCallstatus()

        Dim tempEnforceConstraints As Boolean = CallStatusSet.EnforceConstraints
        CallStatusSet.CallStatus.BeginLoadData()

        ScanStartCallstatus(startRow, maxRows)

        CallStatusSet.CallStatus.EndLoadData()
        CallStatusSet.EnforceConstraints = tempEnforceConstraints

    End Sub


    ''' <summary>
    ''' Appends up to maxRows records, where a negative value means no limit. Each pass adds the
    ''' buffer row, makes a fresh buffer and reads the next record. The loop stops when RcdFound30
    ''' drops to 0 or nRows reaches maxRows; with maxRows -1, nRows never equals it.
    ''' </summary>
    Private Sub LoadDataCallstatus(ByVal maxRows As Integer)
        Dim nRows As Integer = 0

        If RcdFound30 <> 0 Then
            ' Copies the first record again into the current buffer before the loop starts.
            ScanLoadCallstatus()
            Do While (RcdFound30 <> 0 And nRows <> maxRows)


                nRows += 1
                LoadRowCallstatus()
                CreateNewRowCallstatus()
                ScanNextCallstatus()

            Loop
        End If

        ' Records whether anything was loaded, because ScanNextCallstatus has already reset
        ' RcdFound30 to 0 when the results ran out.
        If nRows > 0 Then
            RcdFound30 = 1
        End If
        ScanEndCallstatus()

        If CallStatusSet.CallStatus.Count > 0 Then
            ' Points the buffer back at the last row actually added, in place of the spare
            ' detached row the loop left behind.
            rowCallStatus = CallStatusSet.CallStatus(CallStatusSet.CallStatus.Count - 1)
        End If

    End Sub


    ''' <summary>
    ''' Bulk-loads the rows matching the key in rowCallStatus, under the same load-data and
    ''' EnforceConstraints handling as LoadChildCallstatus.
    ''' </summary>
    Private Sub LoadByCallStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim tempEnforceConstraints As Boolean = CallStatusSet.EnforceConstraints
        CallStatusSet.CallStatus.BeginLoadData()


        ScanByCallStatusID(startRow, maxRows)

        CallStatusSet.CallStatus.EndLoadData()
        CallStatusSet.EnforceConstraints = tempEnforceConstraints

        If CallStatusSet.CallStatus.Count > 0 Then
            rowCallStatus = CallStatusSet.CallStatus(CallStatusSet.CallStatus.Count - 1)
        End If

    End Sub


    ''' <summary>
    ''' Adds the buffer row to the CallStatus table.
    ''' </summary>
    Private Sub AddRowCallstatus()
        ' Add the row to the collection

        CallStatusSet.CallStatus.AddCallStatusRow(rowCallStatus)
    End Sub


    ''' <summary>
    ''' Raised after each insert, update or delete statement succeeds, with the row and statement
    ''' type.
    ''' </summary>
    Public Event CallStatusUpdated As CallStatusUpdateEventHandler

    Private Sub OnCallStatusUpdated(ByVal e As CallStatusEventArgs)
        If Not CallStatusUpdatedEvent Is Nothing Then
            RaiseEvent CallStatusUpdated(Me, e)
        End If
    End Sub


    ''' <summary>
    ''' Raised before each insert, update or delete statement, with the row and the current Gx_mode.
    ''' </summary>
    Public Event CallStatusUpdating As CallStatusUpdateEventHandler

    Private Sub OnCallStatusUpdating(ByVal e As CallStatusEventArgs)
        If Not CallStatusUpdatingEvent Is Nothing Then
            RaiseEvent CallStatusUpdating(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Signature shared by the CallStatusUpdating and CallStatusUpdated events.
    ''' </summary>
    Public Delegate Sub CallStatusUpdateEventHandler(ByVal sender As Object, ByVal e As CallStatusEventArgs)
#End Region

    ' Table level

    Protected Sub Cleanup()
        ' Disposes the data store that InitializeMembers created, which a new call then recreates.
        dsDefault.Dispose()
    End Sub

#Region "Data Members"
    ''' <summary>
    ''' resourceManager supplies the message formats ("inex", "lock", "waschg", "del", "nulldset").
    ''' resourceManagerTables supplies localized table names. Both are set again on each Initialize.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
#End Region

#Region "Required Variables"

    ''' <summary>
    ''' Command and reader used only by GetInternalRecordCount.
    ''' </summary>
    Private cmCallStatusSelect1 As Deklarit.Data.ReadWriteCommand
    Private CallStatusSelect1 As IDataReader

#End Region

#Region "Initialization"
    Private IsModified As Short


    ''' <summary>
    ''' Resets per-call state and, when no transaction was set explicitly, takes the one from the
    ''' thread's named data slot.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound30 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        Me.m__CallStatusOriginal = New Object()
        IsModified = 0

        m_WhereString = ""

        If (Transaction Is Nothing OrElse m_SlotTransaction) Then
            ' Assigning through the property clears m_SlotTransaction, so the flag must be set to
            ' True after this line for the slot to be read again on the next call.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If

    End Sub

#End Region

#Region " Constructors "
    'The default constructor
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

    Private dsDefault As Deklarit.Data.DataStore


    ''' <summary>
    ''' Gives each call a new empty CallStatusSet, reset state and a new data store using the SQL
    ''' Server handler, the SqlClient provider, the configured connection string and the transaction
    ''' slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        CallStatusSet = New CallStatusDataSet()
        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", PhoneMonitoringBF.Configuration.ConnectionString, PhoneMonitoringBF.DeklaritTransaction.TransactionSlotName)

    End Sub

    ''' <summary>
    ''' Connection taken from the current data store and bound to the current transaction.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection

End Class
End Namespace
