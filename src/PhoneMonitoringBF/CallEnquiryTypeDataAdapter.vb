Imports PhoneMonitoringBF
Imports System.Globalization
Imports Deklarit.Utils.SqlExpression
Imports Deklarit.Utils
Imports Deklarit.Utils.StringUtil
Imports Deklarit.Data
Imports Deklarit.Data.Helpers

Namespace PhoneMonitoringBF

    ''' <summary>
    ''' Data adapter for the CallEnquiryType table. It reads all rows, one by key, or a page, counts
    ''' rows, and saves inserts, updates and deletes in one transaction with an optimistic
    ''' concurrency check.
    ''' </summary>
    Public Class CallEnquiryTypeDataAdapter
        Implements Data.IDataAdapter, ICallEnquiryTypeDataAdapter

#Region "Type Declarations"

        ''' <summary>
        ''' Handler shape shared by the Updating and Updated events.
        ''' </summary>
        Public Delegate Sub CallEnquiryTypeUpdateEventHandler(ByVal sender As Object, ByVal e As CallEnquiryTypeEventArgs)

        ''' <summary>
        ''' Raised after each insert, update or delete statement succeeds.
        ''' </summary>
        Public Event CallEnquiryTypeUpdated As CallEnquiryTypeUpdateEventHandler
        ''' <summary>
        ''' Raised before each save statement. Handlers may still change the row.
        ''' </summary>
        Public Event CallEnquiryTypeUpdating As CallEnquiryTypeUpdateEventHandler

        ''' <summary>
        ''' Carries the row being saved and the kind of statement. Row is settable.
        ''' </summary>
        Public Class CallEnquiryTypeEventArgs
            Inherits EventArgs

            Private m_statementType As System.Data.StatementType
            Private m_dataRow As CallEnquiryTypeDataSet.CallEnquiryTypeRow

            Public Sub New(ByVal row As CallEnquiryTypeDataSet.CallEnquiryTypeRow, ByVal statementType As System.Data.StatementType)
                m_dataRow = row
                m_statementType = statementType
            End Sub

            Public ReadOnly Property StatementType() As System.Data.StatementType
                Get
                    Return m_statementType
                End Get
            End Property

            Public Property Row() As CallEnquiryTypeDataSet.CallEnquiryTypeRow
                Get
                    Return m_dataRow
                End Get
                Set(ByVal Value As CallEnquiryTypeDataSet.CallEnquiryTypeRow)
                    m_dataRow = Value
                End Set
            End Property
        End Class

    ''' <summary>
    ''' Thrown by Fill with a key when no row has that key.
    ''' </summary>
    <Serializable()> _
    Public Class CallEnquiryTypeNotFoundException
        Inherits Deklarit.DataNotFoundException

        ' Default constructor
        Public Sub New()
            MyBase.New()
        End Sub

        ' Constructor with user error message
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        ' Constructor with user error message and the inner exception object that caused this exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ' Serialization Constructors
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the row is locked by another transaction during the concurrency check.
    ''' </summary>
    <Serializable()> _
    Public Class CallEnquiryTypeDataLockedException
        Inherits Deklarit.DataLockedException

        ' Default constructor
        Public Sub New()
            MyBase.New()
        End Sub

        ' Constructor with user error message
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        ' Constructor with user error message and the inner exception object that caused this exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ' Serialization Constructors
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored row was removed or its text differs from the value originally read.
    ''' </summary>
    <Serializable()> _
    Public Class CallEnquiryTypeDataChangedException
        Inherits Deklarit.DataChangedException

        ' Default constructor
        Public Sub New()
            MyBase.New()
        End Sub

        ' Constructor with user error message
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        ' Constructor with user error message and the inner exception object that caused this exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ' Serialization Constructors
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a delete is refused because Call rows still refer to the enquiry type.
    ''' </summary>
    <Serializable()> _
    Public Class CallInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        ' Default constructor
        Public Sub New()
            MyBase.New()
        End Sub

        ' Constructor with user error message
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        ' Constructor with user error message and the inner exception object that caused this exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ' Serialization Constructors
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

#End Region

        ''' <summary>
        ''' Initializes a new instance of the CallEnquiryTypeDataAdapter class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

#Region "Private Initialize and Cleanup methods"

        ''' <summary>
        ''' Sets up internal structures and gets ready to other operations 
        ''' </summary>
        Private Sub InitializeMembers()
            CallEnquiryTypeSet = New CallEnquiryTypeDataSet
            Initialize()
            ' Each public operation builds a new DataStore here, and Cleanup disposes it. Every
            ' entry point must pair the two calls.
            dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, PhoneMonitoringBF.DeklaritTransaction.TransactionSlotName)
        End Sub

        ''' <summary>
        ''' Releases resources
        ''' </summary>
        Protected Sub Cleanup()
            dsDefault.Dispose()
        End Sub

        ''' <summary>
        ''' Resets the internal state and picks up the current transaction
        ''' </summary>
        Private Sub Initialize()
            resourceManager = Deklarit.Utils.ResourceManager.Instance
            ' Table display names used in error messages come from the "Tables" resources of this
            ' assembly.
            resourceManagerTables = New Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly())
            RcdFound41 = 0
            scmdbuf = ""
            recordCount = 0
            _Gxremove = False
            m__CallEnquiryTypeOriginal = New Object
            IsModified = 0
            m_WhereString = ""
            If Transaction Is Nothing OrElse m_SlotTransaction Then
                ' A transaction set explicitly on this adapter is kept. Otherwise the one stored
                ' in the thread's named data slot is used, so calls on the same thread can share
                ' it.
                Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
                m_SlotTransaction = True
            End If
        End Sub

#End Region

#Region "IDataAdapter and ICallEnquiryTypeDataAdapter Interfaces Implementation"

        Public Property Transaction() As System.Data.IDbTransaction
            Get
                Return daCurrentTransaction
            End Get
            Set(ByVal Value As System.Data.IDbTransaction)
                daCurrentTransaction = Value
                m_SlotTransaction = False
            End Set
        End Property

        Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements Data.IDataAdapter.MissingMappingAction
            Get
                ' Fixed value. The setter ignores what it is given.
                Return Data.MissingMappingAction.Passthrough
            End Get
            Set(ByVal Value As System.Data.MissingMappingAction)
                ' Do nothing
            End Set
        End Property

        Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements Data.IDataAdapter.MissingSchemaAction
            Get
                ' Fixed value. The setter ignores what it is given.
                Return Data.MissingSchemaAction.Ignore
            End Get
            Set(ByVal Value As System.Data.MissingSchemaAction)
                ' Do nothing
            End Set
        End Property

        Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements Data.IDataAdapter.TableMappings
            Get
                ' A new empty collection on every call, so mappings added to it are not kept.
                Return New Data.Common.DataTableMappingCollection
            End Get
        End Property

        Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements Data.IDataAdapter.FillSchema

            ' Create the array to return
            Dim tables(dataSet.Tables.Count - 1) As DataTable
            dataSet.Tables.CopyTo(tables, 0)
            Return tables

        End Function

#End Region

#Region "Fill Method Overloads and ICallEnquiryTypeDataAdapter.Fill implementation"

        ''' <summary>
        ''' Fills a DataSet with values from a data source using the provided IDataRecord. 
        ''' If the DataSet contains rows, the incoming data will be merged with the existing rows.
        ''' </summary>
        ''' <param name="dataSet">The DataSet to fill with values from the database</param>
        ''' <param name="dataRecord">The IDataRecord used to fill both the CallEnquiryType table.</param>
        Public Overridable Function Fill(ByVal dataSet As CallEnquiryTypeDataSet, ByVal dataRecord As IDataRecord) As Integer
            Return Fill(dataSet, CLng(dataRecord("CallEnquiryTypeID")))
        End Function

        ''' <summary>
        ''' Fills a DataSet with values from a data source using the provided DataRow. 
        ''' If the DataSet contains rows, the incoming data will be merged with the existing rows.
        ''' </summary>
        ''' <param name="dataSet">The DataSet to fill with values from the database</param>
        ''' <param name="dataRecord">The DataRow used to fill both the CallEnquiryType table.</param>
        Public Overridable Function Fill(ByVal dataSet As CallEnquiryTypeDataSet, ByVal dataRecord As DataRow) As Integer
            Return Fill(dataSet, CLng(dataRecord("CallEnquiryTypeID")))
        End Function

        ''' <summary>
        ''' Fills a DataSet with values from a data source using the provided CallEnquiryTypePK fields values. 
        ''' If the DataSet contains rows, the incoming data will be merged with the existing rows.
        ''' </summary>
        ''' <param name="dataSet">The DataSet to fill with values from the database</param>
        ''' <param name="callEnquiryTypeID">Key value used to fill both the CallEnquiryType table.</param>
        Public Overridable Function Fill(ByVal dataSet As CallEnquiryTypeDataSet, ByVal callEnquiryTypeID As Long) As Integer Implements ICallEnquiryTypeDataAdapter.Fill
            ' Unlike FillByCallEnquiryTypeID, a missing key here is an exception, not a False
            ' result.
            If Not FillByCallEnquiryTypeID(dataSet, callEnquiryTypeID) Then
                Throw New CallEnquiryTypeNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CallEnquiryType")))
            End If

            ' Always returns 0, not the number of rows loaded.
            Return 0
        End Function

        ''' <summary>
        ''' Fills a DataSet with values from a data source using the stored CallEnquiryTypePK fields values from the last call to 'GetFillParameters'. 
        ''' If the DataSet contains rows, the incoming data will be merged with the existing rows.
        ''' </summary>
        ''' <param name="dataSet">The DataSet to fill with values from the database</param>
        Public Overridable Function Fill(ByVal dataSet As CallEnquiryTypeDataSet) As Integer Implements ICallEnquiryTypeDataAdapter.Fill
            ' Fill the child collection, so it makes possible to read every CallEnquiryType
            If Not fillDataParameters Is Nothing Then
                ' Once GetFillParameters has been called, this overload loads only the row whose
                ' key is in parameter 0. That parameter's Value must be set first, or the parse
                ' fails.
                Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))
            Else

                Try
                    ' Sets up default DataStore and ReadWriteConnection instances.
                    InitializeMembers()

                    ' Select the appropiate connection for the primary table
                    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                    ' Set dsDefault.CallEnquiryType to allow to read from it from other adapters / page views
                    CallEnquiryTypeSet = dataSet

                    ' Load the appropriate entity collections
                    LoadChildCallenquirytype(0, -1)

                    ' Accept changes, so it makes possible to read every CallEnquiryType
                    dataSet.AcceptChanges()

                Finally

                    ' Releases the resources
                    Cleanup()

                End Try
            End If

            ' Always returns 0, not the number of rows loaded.
            Return 0
        End Function

        ''' <summary>
        ''' Fills a DataSet with values from a data source using the provided CallEnquiryTypePK fields values. 
        ''' If the DataSet contains rows, the incoming data will be merged with the existing rows.
        ''' </summary>
        ''' <param name="dataSet">The DataSet to fill with values from the database</param>
        ''' <param name="callEnquiryTypeID">Key value used to fill both the CallEnquiryType table.</param>
        Public Overridable Function FillByCallEnquiryTypeID(ByVal dataSet As CallEnquiryTypeDataSet, ByVal callEnquiryTypeID As Long) As Boolean Implements ICallEnquiryTypeDataAdapter.FillByCallEnquiryTypeID
            ' Sets up default DataStore and ReadWriteConnection instances.
            InitializeMembers()

            ' Select the appropiate connection for the primary table
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' Set dsDefault.CallEnquiryType to allow to read from it from other adapters / page views
            CallEnquiryTypeSet = dataSet

            'Activate and instantiate the entity row
            rowCallEnquiryType = CallEnquiryTypeSet.CallEnquiryType.NewCallEnquiryTypeRow

            ' Set key values to the entity row
            rowCallEnquiryType.CallEnquiryTypeID = callEnquiryTypeID

            Try
                ' Fill every table
                LoadByCallEnquiryTypeID(0, -1)

                ' Accept changes, so it makes possible to read every CallEnquiryType
                dataSet.AcceptChanges()

            Finally
                ' Releases the resources
                Cleanup()
            End Try

            ' True only when at least one row for the key was loaded.
            If RcdFound41 = 0 Then
                ' Return false if the instance was not found
                Return False
            Else
                ' Return true if the instance was actually found
                Return True
            End If

        End Function

        ''' <summary>
        ''' Fills a DataSet with values from a data source. 
        ''' If the DataSet contains rows, the incoming data will be merged with the existing rows.
        ''' </summary>
        ''' <param name="dataSet">The DataSet to fill with values from the database</param>
        Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements Data.IDataAdapter.Fill, ICallEnquiryTypeDataAdapter.Fill

            ' A DataSet that is not a CallEnquiryTypeDataSet is filled through a new typed set
            ' that is then merged into it.
            Me.CallEnquiryTypeSet = TryCast(dataSet, CallEnquiryTypeDataSet)

            If Not CallEnquiryTypeSet Is Nothing Then
                ' Try always first with the typed dataset version, which is the one that works
                Return Me.Fill(Me.CallEnquiryTypeSet)
            End If

            Me.CallEnquiryTypeSet = New CallEnquiryTypeDataSet
            Me.Fill(Me.CallEnquiryTypeSet)
            dataSet.Merge(Me.CallEnquiryTypeSet)

            Return 0

        End Function

        ''' <summary>
        ''' Fills a DataSet with values from a data source, starting in the specified row 
        ''' and bringing the specified number of rows
        ''' </summary>
        ''' <param name="dataSet">The DataSet to fill with values from the database</param>
        ''' <param name="maxRows">Maximum number of rows to bring</param>
        ''' <param name="startRow">Number of the first row to bring</param>
        Public Overridable Function FillPage(ByVal dataSet As CallEnquiryTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ICallEnquiryTypeDataAdapter.FillPage

            ' Sets up default DataStore and ReadWriteConnection instances.
            InitializeMembers()

            ' Select the appropiate connection for the primary table
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' Set dsDefault.CallEnquiryType to allow to read from it from other adapters / page views
            CallEnquiryTypeSet = dataSet

            Try
                ' Load the appropriate entity collections
                LoadChildCallenquirytype(startRow, maxRows)

                ' Accept changes, so it makes possible to read every CallEnquiryType
                dataSet.AcceptChanges()

            Finally

                ' Releases the resources
                Cleanup()

            End Try

            ' Always returns 0, not the number of rows loaded.
            Return 0

        End Function

#End Region

#Region "GetRecordCount Method"

        ''' <summary>
        ''' Counts every row in the table, using its own DataStore that is disposed afterwards.
        ''' </summary>
        Public Overridable Function GetRecordCount() As Integer Implements ICallEnquiryTypeDataAdapter.GetRecordCount
            Try
                ' Sets up default DataStore and ReadWriteConnection instances.
                InitializeMembers()

                Return GetInternalRecordCount()

            Finally

                ' Releases the resources
                Cleanup()

            End Try
        End Function

        Private Function GetInternalRecordCount() As Integer

            ' Select the appropiate connection for the primary table
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' NOLOCK reads without shared locks, so the count can include rows from transactions
            ' that are not yet committed.
            cmCallEnquiryTypeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [CallEnquiryType] WITH (NOLOCK) ", False)
            CallEnquiryTypeSelect1 = cmCallEnquiryTypeSelect1.FetchData

            ' A NULL result is counted as 0.
            If CallEnquiryTypeSelect1.IsDBNull(0) Then
                recordCount = 0
            Else
                recordCount = CallEnquiryTypeSelect1.GetInt32(0)
            End If
            CallEnquiryTypeSelect1.Close()

            Return recordCount
        End Function

#End Region

#Region "GetFillParameters method"

        Public Overridable Function GetFillParameters() As IDataParameter() Implements Data.IDataAdapter.GetFillParameters

            If Me.fillDataParameters Is Nothing Then

                ' The parameter array is created once and cached. Later calls return the same
                ' array, so a value set on it stays in effect for Fill.
                Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

                Dim fillDataParameter0 As Common.DbParameter = factory.CreateParameter

                fillDataParameter0.ParameterName = "CallEnquiryTypeID"
                fillDataParameter0.DbType = System.Data.DbType.Int64
                Me.fillDataParameters = New Common.DbParameter() {fillDataParameter0}

            End If

            Return Me.fillDataParameters

        End Function

#End Region

#Region "Update Method and ICallEnquiryTypeDataAdapter.Update implementation"

        ''' <summary>
        ''' Updates the data model with inserts, updates and deletes from the DataSet.
        ''' </summary>
        ''' <param name="dataSet">The DataSet to use to update the data model.</param>
        Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements Data.IDataAdapter.Update, ICallEnquiryTypeDataAdapter.Update

            ' Adapter type
            Dim typedSet As CallEnquiryTypeDataSet = CType(dataSet, CallEnquiryTypeDataSet)

            ' Sets up default DataStore and ReadWriteConnection instances.
            InitializeMembers()

            CallEnquiryTypeSet = typedSet

            ' Select the appropiate connection for the primary table
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            If Not CallEnquiryTypeSet Is Nothing Then

                Try
                    ' All rows are saved in one transaction. The first failing row rolls back
                    ' every row already written in this call.
                    connDefault.BeginTransaction()

                    ' Read the entities
                    For Each rowCallEnquiryType In CallEnquiryTypeSet.CallEnquiryType
                        ' Only rows that IsRowChanged reports are saved. The rest are left as they
                        ' are.
                        If IsRowChanged(rowCallEnquiryType) Then
                            ReadRowCallenquirytype()
                            ' Added is tested first. _Gxremove, set by ReadRowCallenquirytype just
                            ' above, decides between delete and update for the remaining rows.
                            If rowCallEnquiryType.RowState = DataRowState.Added Then
                                InsertCallenquirytype()
                            ElseIf _Gxremove Then
                                Delete()
                            Else
                                UpdateCallenquirytype()
                            End If
                        End If
                    Next

                    ' If everything were correct, then accept changes
                    dataSet.AcceptChanges()

                    connDefault.Commit()

                Catch ex As Exception
                    ' Something wrong happened, so rollback the transaction and re-throw the exception, to let the user the chance to handle it
                    connDefault.Rollback()
                    Throw ex

                Finally

                    ' Release the resources
                    Cleanup()

                End Try
            Else

                ' Only Nothing reaches this branch. A DataSet of another type fails the CType cast
                ' above with an InvalidCastException.
                Cleanup()
                Throw New ArgumentException(resourceManager.GetString("nulldset"))

            End If

            Return 0
        End Function

#End Region

#Region "Model Add, Read and Load Methods"

        Private Sub LoadRowCallenquirytype()

            AddRowCallenquirytype()

        End Sub

        ''' <summary>
        ''' Captures the mode, the original text for the concurrency check, and whether the row is
        ''' being deleted.
        ''' </summary>
        Private Sub ReadRowCallenquirytype()

            ' Gx_mode follows the row state. The concurrency check and the Updating event both
            ' read it.
            Gx_mode = Deklarit.Utils.Mode.FromRowState(rowCallEnquiryType.RowState)

            If Not rowCallEnquiryType.RowState = DataRowState.Added Then
                ' For modified and deleted rows the Original version holds what the database had
                ' when the row was loaded, which is what the concurrency check compares against.
                ' Added rows have no Original version, so the current value is taken instead.
                m__CallEnquiryTypeOriginal = rowCallEnquiryType("CallEnquiryType", DataRowVersion.Original)
            Else
                m__CallEnquiryTypeOriginal = rowCallEnquiryType("CallEnquiryType")
            End If

            ' Deleted rows take the delete path in Update.
            _Gxremove = rowCallEnquiryType.RowState = DataRowState.Deleted
            If _Gxremove Then
                ' ADO.NET does not allow reading the current values of a Deleted row. A copy built
                ' from the Original version is used instead, so that the key can still be read for
                ' the DELETE and the reference check.
                rowCallEnquiryType = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowCallEnquiryType), CallEnquiryTypeDataSet.CallEnquiryTypeRow)
            End If

        End Sub

        Private Sub GetByPrimaryKey()

            Dim dataReader As IDataReader
            Dim cmCallEnquiryTypeSelect1 As ReadWriteCommand

            ' Get the command
            cmCallEnquiryTypeSelect1 = connDefault.GetCommand("SELECT [CallEnquiryTypeID], [CallEnquiryType] FROM [CallEnquiryType] WITH (NOLOCK) WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID ", False)

            ' Set the parameters for this select statement
            If cmCallEnquiryTypeSelect1.IDbCommand.Parameters.Count = 0 Then
                cmCallEnquiryTypeSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
            End If

            ' The key is read from the current row. For a deleted row that is the copy made in
            ' ReadRowCallenquirytype.
            cmCallEnquiryTypeSelect1.SetParameter(0, rowCallEnquiryType("CallEnquiryTypeID"))

            ' Read the entity CallEnquiryType if possible
            dataReader = cmCallEnquiryTypeSelect1.FetchData

            If cmCallEnquiryTypeSelect1.HasMoreRows Then
                ' Set the RcdFound flag to 1, to notify that the record for this primary key was found
                RcdFound41 = 1

                ' Read values from the datareader
                rowCallEnquiryType("CallEnquiryTypeID") = dsDefault.Db.GetInt64(dataReader, 0)
                rowCallEnquiryType("CallEnquiryType") = dsDefault.Db.GetString(dataReader, 1)

                ' Avoid modification in attributes and variables
                sMode41 = Gx_mode
                Gx_mode = StatementType.Select
                Gx_mode = sMode41
            Else
                ' Set the RcdFound flag to 0, to notify that the record was not found
                ' according to its primary key
                RcdFound41 = 0
            End If

            ' Close the datareader (and releasing the lock over the selected row)
            dataReader.Close()

        End Sub

        Private Sub CheckOptimisticConcurrencyCallenquirytype()

            Dim dataReader As IDataReader
            Dim cmCallEnquiryTypeSelect2 As ReadWriteCommand

            ' Inserts skip the check because no stored row exists yet to compare with.
            If Not Gx_mode = StatementType.Insert Then
                ' Get the command
                cmCallEnquiryTypeSelect2 = connDefault.GetCommand("SELECT [CallEnquiryTypeID], [CallEnquiryType] FROM [CallEnquiryType] WITH (UPDLOCK) WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID ", False)

                ' Set the parameters for this select statement
                If cmCallEnquiryTypeSelect2.IDbCommand.Parameters.Count = 0 Then
                    cmCallEnquiryTypeSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
                End If

                cmCallEnquiryTypeSelect2.SetParameter(0, rowCallEnquiryType("CallEnquiryTypeID"))

                ' Read the entity CallEnquiryType if possible
                dataReader = cmCallEnquiryTypeSelect2.FetchData

                ' UPDLOCK makes another transaction that holds the row surface as Locked here. The
                ' reader is closed before throwing so the connection can still be rolled back.
                If cmCallEnquiryTypeSelect2.Locked Then
                    dataReader.Close()
                    Throw New CallEnquiryTypeDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("CallEnquiryType")))
                End If

                ' The save goes ahead only if the row still exists and its stored CallEnquiryType
                ' text equals the value captured in m__CallEnquiryTypeOriginal when the row was
                ' read. A missing row counts as changed. No other column is compared.
                If Not ((cmCallEnquiryTypeSelect2.HasMoreRows AndAlso ObjectStringEquals(Me.m__CallEnquiryTypeOriginal, dsDefault.Db.GetString(dataReader, 1))) OrElse False) Then
                    dataReader.Close()
                    Throw New CallEnquiryTypeDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("CallEnquiryType")))
                End If

                ' Close the datareader
                dataReader.Close()
            End If
        End Sub

        ''' <summary>
        ''' Checks concurrency (skipped for inserts), raises Updating, runs the INSERT and stores
        ''' the generated key.
        ''' </summary>
        Private Sub InsertCallenquirytype()

            CheckOptimisticConcurrencyCallenquirytype()
            ' The Updating event fires before the parameters are taken from the row. Changes a
            ' handler makes to the row are therefore saved, but at this point an inserted row has
            ' no generated key yet.
            AfterConfirmCallenquirytype()

            Dim dataReader As IDataReader
            Dim cmCallEnquiryTypeInsert1 As ReadWriteCommand

            ' Get the command for inserting the entity
            cmCallEnquiryTypeInsert1 = connDefault.GetCommand("INSERT INTO [CallEnquiryType] ([CallEnquiryType]) VALUES (@CallEnquiryType); SELECT SCOPE_IDENTITY()", False)

            If cmCallEnquiryTypeInsert1.IDbCommand.Parameters.Count = 0 Then
                cmCallEnquiryTypeInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryType", DbType.AnsiString, 256))
            End If

            ' Set defaults
            cmCallEnquiryTypeInsert1.ErrorMask = cmCallEnquiryTypeInsert1.ErrorMask Or ErrorMask.DuplicateKey

            ' Set the parameters for this insert statement
            cmCallEnquiryTypeInsert1.SetParameter(0, rowCallEnquiryType("CallEnquiryType"))

            ' Insert the entity, and read its identity in case of autoincrement and/or default values
            dataReader = cmCallEnquiryTypeInsert1.FetchData

            ' SCOPE_IDENTITY() returns a decimal, so it is read with GetDecimal and narrowed to
            ' Int64. Writing the generated key back into the row keeps it after AcceptChanges.
            rowCallEnquiryType.CallEnquiryTypeID = Convert.ToInt64(dataReader.GetDecimal(0))
            ' Close the datareader
            dataReader.Close()
            ' Updated is raised with the generated key already in the row.
            OnCallEnquiryTypeUpdated(New CallEnquiryTypeEventArgs(rowCallEnquiryType, StatementType.Insert))

            ' Update CallEnquiryType level
            EndLevelCallenquirytype()
        End Sub

        ''' <summary>
        ''' Checks that the stored row is unchanged, raises Updating, then writes the new text by
        ''' key.
        ''' </summary>
        Private Sub UpdateCallenquirytype()

            ' Check optimist concurrency
            CheckOptimisticConcurrencyCallenquirytype()

            ' Check the errors
            AfterConfirmCallenquirytype()

            Dim cmCallEnquiryTypeUpdate1 As ReadWriteCommand

            ' Get the command for updating the entity
            cmCallEnquiryTypeUpdate1 = connDefault.GetCommand("UPDATE [CallEnquiryType] SET [CallEnquiryType]=@CallEnquiryType " & _
                " WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID", False)

            ' Set the parameters for this update statement
            If cmCallEnquiryTypeUpdate1.IDbCommand.Parameters.Count = 0 Then
                cmCallEnquiryTypeUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryType", DbType.AnsiString, 256))
                cmCallEnquiryTypeUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
            End If

            ' Parameters are read after the Updating event, so handler changes to the text are
            ' written.
            cmCallEnquiryTypeUpdate1.SetParameter(0, rowCallEnquiryType("CallEnquiryType"))
            cmCallEnquiryTypeUpdate1.SetParameter(1, rowCallEnquiryType("CallEnquiryTypeID"))

            ' Execute the update statement (for this entity)
            cmCallEnquiryTypeUpdate1.ExecuteStmt()
            OnCallEnquiryTypeUpdated(New CallEnquiryTypeEventArgs(rowCallEnquiryType, StatementType.Update))

            ' Update CallEnquiryType level
            EndLevelCallenquirytype()
        End Sub

        ''' <summary>
        ''' Checks that the stored row is unchanged, raises Updating, deletes by key, and refuses if
        ''' Call rows still refer to it.
        ''' </summary>
        Private Sub Delete()

            ' Forces Delete mode so the concurrency check runs and the Updating event reports
            ' Delete.
            Gx_mode = StatementType.Delete

            ' Check optimist concurrency
            Me.CheckOptimisticConcurrencyCallenquirytype()

            ' Check the errors
            AfterConfirmCallenquirytype()

            Dim cmCallEnquiryTypeDelete1 As ReadWriteCommand

            ' Get the command for deleting the entity
            cmCallEnquiryTypeDelete1 = connDefault.GetCommand("DELETE FROM [CallEnquiryType] " & _
                " WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID", False)

            ' Set the parameters for this delete statement
            If cmCallEnquiryTypeDelete1.IDbCommand.Parameters.Count = 0 Then
                cmCallEnquiryTypeDelete1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
            End If

            ' Set defaults
            cmCallEnquiryTypeDelete1.ErrorMask = cmCallEnquiryTypeDelete1.ErrorMask Or ErrorMask.ForeignKey

            cmCallEnquiryTypeDelete1.SetParameter(0, rowCallEnquiryType("CallEnquiryTypeID"))

            ' Execute the delete statement (for this entity)
            cmCallEnquiryTypeDelete1.ExecuteStmt()

            ' Verify if are entity with FK references on delete default values
            If cmCallEnquiryTypeDelete1.ForeignKeyError Then
                ' The Call table is queried so the error names Call. If no Call row refers to this
                ' type, this returns without throwing and the delete carries on.
                CheckDeleteErrorsCallenquirytype()
            End If

            ' The Updated event fires after the DELETE succeeded and before the row is marked
            ' deleted.
            OnCallEnquiryTypeUpdated(New CallEnquiryTypeEventArgs(rowCallEnquiryType, StatementType.Delete))

            ' Mark the row as deleted
            rowCallEnquiryType.Delete()

            ' Avoid modification in attributes and variables
            sMode41 = Gx_mode
            Gx_mode = StatementType.Delete

            ' Update CallEnquiryType level
            EndLevelCallenquirytype()

            ' Restores the mode saved before EndLevelCallenquirytype.
            Gx_mode = sMode41

        End Sub


        Private Sub CheckDeleteErrorsCallenquirytype()

            Dim dataReader As IDataReader
            Dim cmCallEnquiryTypeCheckDelete3 As ReadWriteCommand

            ' Get the command
            ' Check dependent Call
            cmCallEnquiryTypeCheckDelete3 = connDefault.GetCommand("SELECT TOP 1 [callID] FROM [Call] WITH (NOLOCK) WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID ", False)

            ' Set the parameters for this select statement for checking references
            If cmCallEnquiryTypeCheckDelete3.IDbCommand.Parameters.Count = 0 Then
                cmCallEnquiryTypeCheckDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
            End If

            cmCallEnquiryTypeCheckDelete3.SetParameter(0, rowCallEnquiryType("CallEnquiryTypeID"))

            ' Read the entity if possible
            dataReader = cmCallEnquiryTypeCheckDelete3.FetchData

            If cmCallEnquiryTypeCheckDelete3.HasMoreRows Then
                ' Close the data reader
                dataReader.Close()

                ' Any Call still using this enquiry type blocks the delete.
                Throw New CallInvalidDeleteException(String.Format(resourceManager.GetString("del"), "Call"))
            End If

            ' Close the data reader
            dataReader.Close()

        End Sub

        Private Sub EndLevelCallenquirytype()

            ' Set the modification flag for this entity
            IsModified = 0
        End Sub

#End Region

#Region "LoadBy Methods"

        Private Sub ScanByCallEnquiryTypeID(ByVal startRow As Int32, ByVal maxRows As Int32)

            ' Set the Where clause for this statement
            m_WhereString = " WHERE TM1.[CallEnquiryTypeID] = @CallEnquiryTypeID"

            ' If MaxRows is positive (or zero) then read just specified amount of records
            If Not maxRows < 0 Then

                ' If is the first page, then get the first maxRows records
                If startRow = 0 Then
                    ' Same paging rules as ScanStartCallenquirytype, limited to one key. Fill by
                    ' key passes 0 and -1, so this plain branch is not the one taken.
                    scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " & _
                        m_SelectString41 & _
                        "  FROM [CallEnquiryType] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CallEnquiryTypeID]"

                Else

                    ' Else use the complex paging query
                    scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString41 & _
                           ", ROW_NUMBER() OVER  " & _
                           "(  ORDER BY TM1.[CallEnquiryTypeID] ) AS DK_PAGENUM " & _
                           "  FROM [CallEnquiryType] TM1 WITH (NOLOCK) " + m_WhereString & _
                           " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()

                End If

            Else
                ' MaxRows negative means return ALL records (do not use paging)
                scmdbuf = "SELECT " + m_SelectString41 & _
                " FROM [CallEnquiryType] TM1 WITH (NOLOCK)" + m_WhereString & " ORDER BY TM1.[CallEnquiryTypeID] "
            End If

            ' Create the cursor definition
            cmCallEnquiryTypeSelect4 = connDefault.GetCommand(scmdbuf, False)

            ' Add parameters for this select
            If cmCallEnquiryTypeSelect4.IDbCommand.Parameters.Count = 0 Then
                ' The Count check keeps the parameter from being added twice if the same command
                ' object is returned again.
                cmCallEnquiryTypeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
            End If

            ' The key comes from the row that FillByCallEnquiryTypeID set before loading.
            cmCallEnquiryTypeSelect4.SetParameter(0, rowCallEnquiryType("CallEnquiryTypeID"))

            ' Open the cursor and set CallEnquiryTypeSelect4
            CallEnquiryTypeSelect4 = cmCallEnquiryTypeSelect4.FetchData
            ' Set RecordFound to false
            RcdFound41 = 0
            ScanLoadCallenquirytype()

            LoadDataCallenquirytype(maxRows)
        End Sub

#End Region

#Region "Scan Methods"

        ''' <summary>
        ''' Opens the cursor over all rows, or over one page of rows, and loads them into the set.
        ''' </summary>
        Private Sub ScanStartCallenquirytype(ByVal startRow As Int32, ByVal maxRows As Int32)

            ' Set the Where clause for this statement
            m_WhereString = ""

            ' If MaxRows is positive (or zero) then read just specified amount of records
            If Not maxRows < 0 Then

                ' If is the first page, then get the first maxRows records
                If startRow = 0 Then
                    ' For the first page, TOP is enough. A maxRows of 0 here returns no rows.
                    scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " & _
                        m_SelectString41 & _
                        "  FROM [CallEnquiryType] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CallEnquiryTypeID]"

                Else

                    ' Else use the complex paging query
                    scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString41 & _
                           ", ROW_NUMBER() OVER  " & _
                           "(  ORDER BY TM1.[CallEnquiryTypeID] ) AS DK_PAGENUM " & _
                           "  FROM [CallEnquiryType] TM1 WITH (NOLOCK) " + m_WhereString & _
                           " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()

                End If

            Else
                ' MaxRows negative means return ALL records (do not use paging)
                scmdbuf = "SELECT " + m_SelectString41 & _
                " FROM [CallEnquiryType] TM1 WITH (NOLOCK)" + m_WhereString & " ORDER BY TM1.[CallEnquiryTypeID] "
            End If

            ' Create the cursor definition
            cmCallEnquiryTypeSelect4 = connDefault.GetCommand(scmdbuf, False)
            ' Open the cursor and set CallEnquiryTypeSelect4
            CallEnquiryTypeSelect4 = cmCallEnquiryTypeSelect4.FetchData

            ' Set RecordFound to false
            RcdFound41 = 0

            ScanLoadCallenquirytype()

            LoadDataCallenquirytype(maxRows)

        End Sub

        Private Sub ScanNextCallenquirytype()

            Dim result As Boolean

            ' Move the cursor to the next available row and set the RecordFound flag accordingly
            result = CallEnquiryTypeSelect4.Read()
            ' HasMoreRows follows Read, so ScanLoadCallenquirytype stops filling rows once the
            ' cursor is exhausted.
            cmCallEnquiryTypeSelect4.HasMoreRows = result

            RcdFound41 = 0

            ScanLoadCallenquirytype()

        End Sub

        ''' <summary>
        ''' Copies the cursor's current row into rowCallEnquiryType and sets RcdFound41 to 1 only
        ''' when a row was available.
        ''' </summary>
        Private Sub ScanLoadCallenquirytype()

            ' Look for the next available CallEnquiryType
            Gx_mode = StatementType.Select

            ' If there are more rows, read the next row
            If cmCallEnquiryTypeSelect4.HasMoreRows Then

                ' Set the RecordFound flag, so we know the record CallEnquiryType was found
                RcdFound41 = 1

                ' Read current row from cursor
                rowCallEnquiryType("CallEnquiryTypeID") = dsDefault.Db.GetInt64(CallEnquiryTypeSelect4, 0)
                rowCallEnquiryType("CallEnquiryType") = dsDefault.Db.GetString(CallEnquiryTypeSelect4, 1)

            End If
        End Sub

        Private Sub ScanEndCallenquirytype()

            ' Close the cursor
            CallEnquiryTypeSelect4.Close()
        End Sub

#End Region

#Region "AfterConfirm Methods"

        Private Sub AfterConfirmCallenquirytype()

            ' Fire the event that notifies that the row is going to be saved.
            OnCallEnquiryTypeUpdating(New CallEnquiryTypeEventArgs(rowCallEnquiryType, Gx_mode))

        End Sub

#End Region

#Region "Event Raising Methods"

        Private Sub OnCallEnquiryTypeUpdated(ByVal e As CallEnquiryTypeEventArgs)
            RaiseEvent CallEnquiryTypeUpdated(Me, e)
        End Sub

        Private Sub OnCallEnquiryTypeUpdating(ByVal e As CallEnquiryTypeEventArgs)
            RaiseEvent CallEnquiryTypeUpdating(Me, e)
        End Sub

#End Region

#Region "Load Record Methods"

        Private Sub CreateNewRowCallenquirytype()
            rowCallEnquiryType = CallEnquiryTypeSet.CallEnquiryType.NewCallEnquiryTypeRow()
        End Sub

        ''' <summary>
        ''' Loads all rows, or one page, into CallEnquiryTypeSet starting from a fresh row.
        ''' </summary>
        Private Sub LoadChildCallenquirytype(ByVal startRow As Int32, ByVal maxRows As Int32)

            CreateNewRowCallenquirytype()
            ' EnforceConstraints is saved and restored around BeginLoadData/EndLoadData so that
            ' the caller's setting survives the load.
            Dim e As Boolean = CallEnquiryTypeSet.EnforceConstraints


            CallEnquiryTypeSet.CallEnquiryType.BeginLoadData()
            ScanStartCallenquirytype(startRow, maxRows)
            CallEnquiryTypeSet.CallEnquiryType.EndLoadData()
            CallEnquiryTypeSet.EnforceConstraints = e

        End Sub

        ''' <summary>
        ''' Load the proper amount of rows from the recordset into the DataSet
        ''' </summary>
        Private Sub LoadDataCallenquirytype(ByVal maxRows As Int32)

            Dim i As Int32 = 0

            If RcdFound41 <> 0 Then
                ' This re-reads the cursor's current row into the fresh row just created, so the
                ' first loop pass adds a filled row. The row created after the last read is never
                ' added.
                ScanLoadCallenquirytype()
                ' The loop ends when the cursor runs out or when i reaches maxRows. For a negative
                ' maxRows, such as -1, i never equals it, so every row is loaded. For example,
                ' maxRows = 10 stops after 10 rows.
                Do While Not (RcdFound41 = 0 OrElse i = maxRows)
                    i += 1
                    LoadRowCallenquirytype()
                    CreateNewRowCallenquirytype()
                    ScanNextCallenquirytype()
                Loop
            End If

            ' The loop always ends with RcdFound41 at 0, either because the cursor is exhausted or
            ' because the limit was reached. It is set back to 1 when anything was loaded, since
            ' FillByCallEnquiryTypeID returns its found result from this flag.
            If i > 0 Then
                RcdFound41 = 1
            End If
            ScanEndCallenquirytype()

            ' Leaves rowCallEnquiryType on the last loaded row instead of the unused fresh row.
            If CallEnquiryTypeSet.CallEnquiryType.Count > 0 Then
                rowCallEnquiryType = CallEnquiryTypeSet.CallEnquiryType(CallEnquiryTypeSet.CallEnquiryType.Count - 1)
            End If

        End Sub

        ''' <summary>
        ''' Load the rows from the recordset resulting from the by primary key methods
        ''' </summary>
        Private Sub LoadByCallEnquiryTypeID(ByVal startRow As Int32, ByVal maxRows As Int32)

            ' Same save and restore of EnforceConstraints as in LoadChildCallenquirytype.
            Dim e As Boolean = CallEnquiryTypeSet.EnforceConstraints

            CallEnquiryTypeSet.CallEnquiryType.BeginLoadData()
            ScanByCallEnquiryTypeID(startRow, maxRows)
            CallEnquiryTypeSet.CallEnquiryType.EndLoadData()
            CallEnquiryTypeSet.EnforceConstraints = e

            ' Update the rowCallEnquiryType variable to point to the last object added to the collection
            ' to make sure that the last object referenced by the rowCallEnquiryType variable is not
            ' deleted when "Confirm" is called immediately following the select statement.
            If CallEnquiryTypeSet.CallEnquiryType.Count > 0 Then
                rowCallEnquiryType = CallEnquiryTypeSet.CallEnquiryType(CallEnquiryTypeSet.CallEnquiryType.Count - 1)
            End If

        End Sub

        Private Sub AddRowCallenquirytype()
            CallEnquiryTypeSet.CallEnquiryType.AddCallEnquiryTypeRow(rowCallEnquiryType)
        End Sub

#End Region

#Region "Non-overridable Members"

        ' The CallEnquiryTypeSet contains the information for all ADO.Net adapters
        ' (tho you normally do not need to access it directly because of the proper
        ' property functions))
        Private CallEnquiryTypeSet As CallEnquiryTypeDataSet
        Private daCurrentTransaction As IDbTransaction
        Private m_SlotTransaction As Boolean
        Private rowCallEnquiryType As CallEnquiryTypeDataSet.CallEnquiryTypeRow
        Private fillDataParameters() As Common.DbParameter

        ' SELECT strings
        Private ReadOnly m_SelectString41 As String = "TM1.[CallEnquiryTypeID], TM1.[CallEnquiryType]"

#End Region

#Region "Vars & Initialize"

        ''' <summary>
        ''' 1 when the last scan or lookup produced a row, otherwise 0.
        ''' </summary>
        Private RcdFound41 As Int16
        Private IsModified As Int16
        Private recordCount As Int32
        Private scmdbuf As String
        Private m_WhereString As String

        Private _Gxremove As Boolean
        Private dsDefault As DataStore
        Private resourceManager As Resources.ResourceManager
        Private resourceManagerTables As Resources.ResourceManager

        'ADO Vars
        Private connDefault As ReadWriteConnection
        Private cmCallEnquiryTypeSelect1 As ReadWriteCommand
        Private CallEnquiryTypeSelect1 As IDataReader
        Private cmCallEnquiryTypeSelect4 As ReadWriteCommand
        Private CallEnquiryTypeSelect4 As IDataReader
        ''' <summary>
        ''' Statement kind for the row being processed. It is passed to the Updating event.
        ''' </summary>
        Private Gx_mode As StatementType
        Private sMode41 As StatementType

        ' Original value holder variables

        Private m__CallEnquiryTypeOriginal As Object

#End Region

    End Class


End Namespace
