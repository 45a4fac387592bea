' Loads call records from the SearchCall stored procedure into the vwCall table of a typed
' vwCallDataSet, filtered by ten arguments (a date range, a date-filter flag and eight long IDs),
' and can also count the rows that procedure yields. The Fill and FillPage overloads that take
' those arguments follow one path: Initialize resets state and picks the transaction, a connection
' is taken from the DataStore, the arguments are stored both in fillDataParameters and in the AV
' fields, then executePrivate runs the procedure and copies rows into the set, and Cleanup
' disposes the DataStore. The overloads without filter arguments replay the values an earlier call
' left in fillDataParameters. GetRecordCount runs the same procedure and only counts rows, and
' Update always throws.
Option Strict Off
Option Explicit On

Imports System.Resources
Imports Deklarit.Data
Imports System.Threading
Imports Microsoft.VisualBasic

Namespace PhoneMonitoringBF
' generated code
Public Class vwCallDataAdapter
	Implements IDataAdapter, PhoneMonitoringBF.IvwCallDataAdapter
    ''' <summary>
    ''' Passed to GetReadWriteConnection on every fill and count; Initialize replaces it from the
    ''' thread's named data slot when it is Nothing or when it came from that slot.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction ' Set by business object; used on transactional calls
    ''' <summary>
    ''' True only while daCurrentTransaction came from the thread data slot; the Transaction setter
    ''' clears it, so an explicitly assigned transaction survives later Initialize calls while a
    ''' slot transaction is re-read each time.
    ''' </summary>
    Private m_SlotTransaction As Boolean

	''' <summary>
	''' The typed set currently being filled; executePrivate and AddRowVwcall add rows to its vwCall
	''' table, so it must be assigned before either runs.
	''' </summary>
	Private vwCallSet As vwCallDataSet
	''' <summary>
	''' Built lazily by GetFillParameters, and its index order (0 dateStart through 9
	''' lngEnquiryTypeID) is relied on by SetFillParameters and by the parameterless Fill and
	''' FillPage.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter = Nothing 'an array of parameters used for the fetch method.
	''' <summary>
	''' The pending detached row that the next fetched record is copied into; a new one is created
	''' before executePrivate and after each add.
	''' </summary>
	Private rowvwCall As vwCallDataSet.vwCallRow
	''' <summary>
	''' Tally produced by GetInternalRecordCount and reset to 0 by Initialize.
	''' </summary>
	Private m_RecordCount As Int32

    ''' <summary>
    ''' The AV fields hold the filter values that executePrivate binds to the procedure; Initialize
    ''' clears them, so Fill and FillPage must assign them after calling Initialize.
    ''' </summary>
    Private AV8dateSta As DateTime
    Private AV9dateEnd As DateTime
    Private AV10blnEna As Boolean
    Private AV11lngCom As Long
    Private AV12lngTra As Long
    Private AV13lngSta As Long
    Private AV14lngPri As Long
    Private AV15lngRef As Long
    Private AV16lngCus As Long
    Private AV17lngEnq As Long
    Private scmdbuf As String
    ' DataStore Instance - defined by model
    Private dsDefault As DataStore
    ' Resource manager instances on a per-page instance basis
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ' Dynamic Connection References -
    '    The following fields are created and read from 
    '    within the DataStore's dynamic connection logic.
    '    There is one connection instance field for each
    '    Connection Object defined within the model.
    Private connDefault As ReadWriteConnection

    ' Class Variable Command Instance -
    '     The following fields are used to hold the
    '     Pooled Command objects that are used for 
    '     Update, Delete and singleton Select statements.
    Private cmvwCallSelect1 As ReadWriteCommand
	''' <summary>
	''' cmvwCallSelect1 serves the record count and cmvwCallSelect2 serves the row fill; both run
	''' the same SearchCall procedure.
	''' </summary>
	Private cmvwCallSelect2 As ReadWriteCommand

    ' Class Variable IDataReader Instances
    Private vwCallSelect1 As System.Data.IDataReader
    Private vwCallSelect2 As System.Data.IDataReader

	''' <summary>
	''' Creates the single DataStore this adapter uses, built with the SQL Server 2005 handler, the
	''' SqlClient provider, the configured connection string and the transaction slot name.
	''' </summary>
	Public Sub New()
		' create the datastore 
        dsDefault = New DataStore(New SqlServer2005Handler, _
                    "System.Data.SqlClient", _
                    Configuration.ConnectionString, _
                    DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Assigning through this setter marks the transaction as explicit by clearing
	''' m_SlotTransaction, which stops Initialize from overwriting a non-Nothing value.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
        	Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
        	daCurrentTransaction = Value
        	m_SlotTransaction = False
		End Set
	End Property

	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' Always reports Passthrough; the setter discards whatever a caller assigns.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' Ignore - never use this property
        End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' Always reports Ignore, whatever was assigned.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' Ignore - never use this property
        End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on every read, so mappings added to it are not
			' kept.
			Dim tableMappingColl As New System.Data.Common.DataTableMappingCollection
			Return tableMappingColl
		End Get
	End Property

	''' <summary>
	''' Ignores schemaType and returns the tables already present in dataSet, in their existing
	''' order; for a set with no tables, Count - 1 is -1 and the array has zero length.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
		Dim tableArray() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(tableArray, 0)
		Return tableArray
	End Function
	
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
		' This adapter is read-only; any attempt to write changes back raises
		' InvalidOperationException.
		Throw New InvalidOperationException()
	End Function

    ''' <summary>
    ''' The ten parameters are created once through the SqlClient provider factory, with names that
    ''' lack the @ prefix and with types but no values; later calls return the same array, so values
    ''' set on it are what the parameterless Fill and FillPage replay.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing
            Dim dbProviderFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dbParamdateStart As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamdateStart.ParameterName = "dateStart"
            dbParamdateStart.DbType = DbType.DateTime
            Dim dbParamdateEnd As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamdateEnd.ParameterName = "dateEnd"
            dbParamdateEnd.DbType = DbType.DateTime
            Dim dbParamblnEnableDate As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamblnEnableDate.ParameterName = "blnEnableDate"
            dbParamblnEnableDate.DbType = DbType.Boolean
            Dim dbParamlngCompanyID As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamlngCompanyID.ParameterName = "lngCompanyID"
            dbParamlngCompanyID.DbType = DbType.Int64
            Dim dbParamlngTradeAsID As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamlngTradeAsID.ParameterName = "lngTradeAsID"
            dbParamlngTradeAsID.DbType = DbType.Int64
            Dim dbParamlngStatusID As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamlngStatusID.ParameterName = "lngStatusID"
            dbParamlngStatusID.DbType = DbType.Int64
            Dim dbParamlngPriorityID As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamlngPriorityID.ParameterName = "lngPriorityID"
            dbParamlngPriorityID.DbType = DbType.Int64
            Dim dbParamlngReferToID As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamlngReferToID.ParameterName = "lngReferToID"
            dbParamlngReferToID.DbType = DbType.Int64
            Dim dbParamlngCustomerID As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamlngCustomerID.ParameterName = "lngCustomerID"
            dbParamlngCustomerID.DbType = DbType.Int64
            Dim dbParamlngEnquiryTypeID As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParamlngEnquiryTypeID.ParameterName = "lngEnquiryTypeID"
            dbParamlngEnquiryTypeID.DbType = DbType.Int64
            ' The order in this array is the contract for every index-based read and write
            ' elsewhere in the class.
            fillDataParameters = New System.Data.Common.DbParameter() {dbParamdateStart, dbParamdateEnd, dbParamblnEnableDate, dbParamlngCompanyID, dbParamlngTradeAsID, dbParamlngStatusID, dbParamlngPriorityID, dbParamlngReferToID, dbParamlngCustomerID, dbParamlngEnquiryTypeID}
		End If
		Return fillDataParameters
    End Function

	' Set fillDataParameters - This method is intended for use by the TE Method class to configure parameter data types and values.
	' these are the parameters to the command used for the select
    Private Sub SetFillParameters( _
		ByVal dateStart As DateTime, _
		ByVal dateEnd As DateTime, _
		ByVal blnEnableDate As Boolean, _
		ByVal lngCompanyID As Long, _
		ByVal lngTradeAsID As Long, _
		ByVal lngStatusID As Long, _
		ByVal lngPriorityID As Long, _
		ByVal lngReferToID As Long, _
		ByVal lngCustomerID As Long, _
		ByVal lngEnquiryTypeID As Long _
    )
		
		' The array is created on the first call; the values are written on every call.
		If fillDataParameters Is Nothing Then
			' Guarantees the array exists before the indexed writes below, which would otherwise
			' fail on the first call.
			GetFillParameters()
		End If

		' The raw arguments are stored here, before any millisecond reset, so a later
		' parameterless Fill replays exactly what the caller passed.
		fillDataParameters(0).Value = dateStart
		fillDataParameters(1).Value = dateEnd
		fillDataParameters(2).Value = blnEnableDate
		fillDataParameters(3).Value = lngCompanyID
		fillDataParameters(4).Value = lngTradeAsID
		fillDataParameters(5).Value = lngStatusID
		fillDataParameters(6).Value = lngPriorityID
		fillDataParameters(7).Value = lngReferToID
		fillDataParameters(8).Value = lngCustomerID
		fillDataParameters(9).Value = lngEnquiryTypeID


	End Sub

    ''' <summary>
    ''' Returns 0 whatever the number of rows loaded; the rows themselves are appended to dataSet's
    ''' vwCall table.
    ''' </summary>
    Public Overridable Function Fill( _
        ByVal dataSet As vwCallDataSet, _
        ByVal dateStart As DateTime, _
        ByVal dateEnd As DateTime, _
        ByVal blnEnableDate As Boolean, _
		ByVal lngCompanyID As Long, _
		ByVal lngTradeAsID As Long, _
		ByVal lngStatusID As Long, _
		ByVal lngPriorityID As Long, _
		ByVal lngReferToID As Long, _
		ByVal lngCustomerID As Long, _
		ByVal lngEnquiryTypeID As Long _
    ) As Integer Implements IvwCallDataAdapter.Fill

		'Attempt to use the appropriate [specific] generated resource managers
		Initialize()

        ' Must follow Initialize, because Initialize may replace daCurrentTransaction with the one
        ' from the thread slot and the connection is tied to that transaction.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwCallSet = dataSet
		' The first target row has to exist before executePrivate copies the first record into it.
		rowvwCall = vwCallSet.vwCall.NewvwCallRow()

		' Set Fill Parameters
		SetFillParameters(dateStart, dateEnd, blnEnableDate, lngCompanyID, lngTradeAsID, lngStatusID, lngPriorityID, lngReferToID, lngCustomerID, lngEnquiryTypeID)

        ' The dates sent to the procedure pass through ResetMilliseconds, while fillDataParameters
        ' keeps the unmodified values.
        AV8dateSta = Deklarit.Utils.DateTimeUtil.ResetMilliseconds(dateStart)
        AV9dateEnd = Deklarit.Utils.DateTimeUtil.ResetMilliseconds(dateEnd)
        AV10blnEna = blnEnableDate
        AV11lngCom = lngCompanyID
        AV12lngTra = lngTradeAsID
        AV13lngSta = lngStatusID
        AV14lngPri = lngPriorityID
        AV15lngRef = lngReferToID
        AV16lngCus = lngCustomerID
        AV17lngEnq = lngEnquiryTypeID
		' The Try/Finally makes Cleanup run even when the procedure or the row copy throws.
		Try
			' Start row 0 skips nothing, and maxRows -1 means no limit: intCount starts at 0 and
			' only grows, so it never equals -1 and every row is copied.
			executePrivate(0, -1)
		Finally
			' Clean up and return control to calling TE method
			Cleanup()
		End Try
        ' Callers needing the row count should use GetRecordCount or the table's row count.
        Return 0
	End Function

    ''' <summary>
    ''' Same flow as Fill, except it skips startRow rows and then copies at most maxRows; for
    ''' example startRow 20 and maxRows 10 load the 21st through 30th rows, and maxRows 0 loads
    ''' none.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCallDataSet, _
				ByVal dateStart As DateTime,  _
				ByVal dateEnd As DateTime,  _
				ByVal blnEnableDate As Boolean,  _
				ByVal lngCompanyID As Long,  _
				ByVal lngTradeAsID As Long,  _
				ByVal lngStatusID As Long,  _
				ByVal lngPriorityID As Long,  _
				ByVal lngReferToID As Long,  _
				ByVal lngCustomerID As Long,  _
				ByVal lngEnquiryTypeID As Long,  _
		ByVal startRow As Integer, ByVal maxRows As Integer ) As Integer Implements IvwCallDataAdapter.FillPage

		'Attempt to use the appropriate [specific] generated resource managers
		Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwCallSet = dataSet
		rowvwCall = vwCallSet.vwCall.NewvwCallRow()

		' Set Fill Parameters
		SetFillParameters(dateStart, dateEnd, blnEnableDate, lngCompanyID, lngTradeAsID, lngStatusID, lngPriorityID, lngReferToID, lngCustomerID, lngEnquiryTypeID)

        AV8dateSta = Deklarit.Utils.DateTimeUtil.ResetMilliseconds(dateStart)
        AV9dateEnd = Deklarit.Utils.DateTimeUtil.ResetMilliseconds(dateEnd)
        AV10blnEna = blnEnableDate
        AV11lngCom = lngCompanyID
        AV12lngTra = lngTradeAsID
        AV13lngSta = lngStatusID
        AV14lngPri = lngPriorityID
        AV15lngRef = lngReferToID
        AV16lngCus = lngCustomerID
        AV17lngEnq = lngEnquiryTypeID
		Try
			executePrivate(startRow, maxRows)
		Finally
			' Clean up and return control to calling TE method
			Cleanup()
		End Try
		return 0
	End Function


    ''' <summary>
    ''' Stores the arguments in fillDataParameters, so a later parameterless Fill uses the same
    ''' filter, then counts rows without calling Initialize or touching the dataset.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
		ByVal dateStart As DateTime,  _
		ByVal dateEnd As DateTime,  _
		ByVal blnEnableDate As Boolean,  _
		ByVal lngCompanyID As Long,  _
		ByVal lngTradeAsID As Long,  _
		ByVal lngStatusID As Long,  _
		ByVal lngPriorityID As Long,  _
		ByVal lngReferToID As Long,  _
		ByVal lngCustomerID As Long,  _
		ByVal lngEnquiryTypeID As Long _
	) As Int32 Implements IvwCallDataAdapter.GetRecordCount

		' Cleanup in the Finally runs whether the count succeeds or throws.
		Try
			' Set Fill Parameters
			SetFillParameters(dateStart, dateEnd, blnEnableDate, lngCompanyID, lngTradeAsID, lngStatusID, lngPriorityID, lngReferToID, lngCustomerID, lngEnquiryTypeID)

			' The call to GetInternalrowCount() does not set the fill parameters
			If m_SlotTransaction Then Transaction = Nothing
			' Unlike Fill, the dates reach the procedure here without ResetMilliseconds.
			Return GetInternalRecordCount(dateStart, dateEnd, blnEnableDate, lngCompanyID, lngTradeAsID, lngStatusID, lngPriorityID, lngReferToID, lngCustomerID, lngEnquiryTypeID)
		Finally
			Cleanup()
		End Try

	End Function

    ''' <summary>
    ''' Runs the full SearchCall query and counts the rows by reading each one, so its cost grows
    ''' with the size of the result rather than using a separate count query.
    ''' </summary>
    Private Function GetInternalRecordCount( _
		ByVal dateStart As DateTime,  _
		ByVal dateEnd As DateTime,  _
		ByVal blnEnableDate As Boolean,  _
		ByVal lngCompanyID As Long,  _
		ByVal lngTradeAsID As Long,  _
		ByVal lngStatusID As Long,  _
		ByVal lngPriorityID As Long,  _
		ByVal lngReferToID As Long,  _
		ByVal lngCustomerID As Long,  _
		ByVal lngEnquiryTypeID As Long _
	) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Runs against the same connection and transaction rules as the fill path, since
        ' daCurrentTransaction decides the connection.
        cmvwCallSelect1 = connDefault.GetCommand("SearchCall", True)
		
		'WriteMode.Standalone
        cmvwCallSelect1.IDbCommand.CommandType = System.Data.CommandType.StoredProcedure
        ' Clearing first keeps a command handed back with parameters from an earlier execution
        ' from accumulating duplicate parameters.
        cmvwCallSelect1.IDbCommand.Parameters.Clear()
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateStart", dateStart))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateEnd", dateEnd))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnEnableDate", blnEnableDate))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCompanyID", lngCompanyID))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTradeAsID", lngTradeAsID))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", lngStatusID))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngPriorityID", lngPriorityID))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngReferToID", lngReferToID))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCustomerID", lngCustomerID))
        cmvwCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngEnquiryTypeID", lngEnquiryTypeID))
        ' The IgnoreNoRows flag is OR-ed in, so any flags already in the mask are kept.
        cmvwCallSelect1.ErrorMask = cmvwCallSelect1.ErrorMask Or ErrorMask.IgnoreNoRows
        ' The count is the number of calls the procedure yields.
        vwCallSelect1 = cmvwCallSelect1.FetchData()
        ' retrieve record count.
        m_RecordCount = 0
        ' The reader is already on a row while HasMoreRows is True; with three result rows the
        ' body runs three times and the fourth Read returns False, giving 3.
        While cmvwCallSelect1.HasMoreRows
            m_RecordCount = m_RecordCount + 1
            cmvwCallSelect1.HasMoreRows = vwCallSelect1.Read()
        End While

        ' Closed before returning so the connection is free for the next command.
        vwCallSelect1.Close()

        Return m_RecordCount

    End Function

	''' <summary>
	''' A vwCallDataSet is passed straight to the typed overload; both paths depend on filter values
	''' stored by an earlier call.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCallDataAdapter.Fill
        ' A DataSet that is not a vwCallDataSet is filled through a new typed set merged into it.
        vwCallSet = TryCast(dataSet, vwCallDataSet)
        If (Not (vwCallSet) Is Nothing) Then
            ' if the dataset is not empty, fill the dataset as above
            Return Fill(vwCallSet)
        Else

            ' otherwise fill a new typed set and merge it in
            vwCallSet = New vwCallDataSet
            ' If no parameters were stored, this call throws ArgumentException before anything is
            ' merged into the caller's set.
            Fill(vwCallSet)
            ' Merge copies the typed set's vwCall rows into the caller's DataSet, adding the table
            ' to it when absent.
            dataSet.Merge(vwCallSet)
            Return 0
        End If
	End Function

	''' <summary>
	''' Same split as Fill(DataSet): typed sets are filled directly, others are filled through a
	''' temporary typed set and merged.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCallDataAdapter.FillPage
        vwCallSet = TryCast(dataSet, vwCallDataSet)
        If (Not (vwCallSet) Is Nothing) Then
            ' if the dataset is not empty, fill the dataset as above
            Return FillPage(vwCallSet, startRow, maxRows)
        Else

			' otherwise fill a new typed set and merge it in
			vwCallSet = New vwCallDataSet
			' Throws ArgumentException when no filter values were stored, leaving the caller's set
			' untouched.
			FillPage(vwCallSet, startRow, maxRows)
			dataSet.Merge(vwCallSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Replays the stored filter by turning each parameter value into a string and parsing it back
	''' to its type, so index order and set values are required; the explicit-argument Fill then
	''' writes the same values back into the array.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwCallDataSet) As Integer Implements IvwCallDataAdapter.Fill
        If (Not (fillDataParameters) Is Nothing) Then
            Fill(dataSet,  _
                    DateTime.Parse(fillDataParameters(0).Value.ToString),  _
                    DateTime.Parse(fillDataParameters(1).Value.ToString),  _
                    Boolean.Parse(fillDataParameters(2).Value.ToString),  _
                    Long.Parse(fillDataParameters(3).Value.ToString),  _
                    Long.Parse(fillDataParameters(4).Value.ToString),  _
                    Long.Parse(fillDataParameters(5).Value.ToString),  _
                    Long.Parse(fillDataParameters(6).Value.ToString),  _
                    Long.Parse(fillDataParameters(7).Value.ToString),  _
                    Long.Parse(fillDataParameters(8).Value.ToString),  _
                    Long.Parse(fillDataParameters(9).Value.ToString))
        Else
            ' throw exception if TE method has no parameters to fill on
            Throw New ArgumentException()
        End If
		' Returns 0 like every fill path.
		Return 0
	End Function

    ''' <summary>
    ''' Paging counterpart of the replay overload, passing startRow and maxRows straight through.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCallDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCallDataAdapter.FillPage
        If (Not (fillDataParameters) Is Nothing) Then
            FillPage( _
                    dataSet,  _
                    DateTime.Parse(fillDataParameters(0).Value.ToString),  _
                    DateTime.Parse(fillDataParameters(1).Value.ToString),  _
                    Boolean.Parse(fillDataParameters(2).Value.ToString),  _
                    Long.Parse(fillDataParameters(3).Value.ToString),  _
                    Long.Parse(fillDataParameters(4).Value.ToString),  _
                    Long.Parse(fillDataParameters(5).Value.ToString),  _
                    Long.Parse(fillDataParameters(6).Value.ToString),  _
                    Long.Parse(fillDataParameters(7).Value.ToString),  _
                    Long.Parse(fillDataParameters(8).Value.ToString),  _
                    Long.Parse(fillDataParameters(9).Value.ToString),  _
                    startRow, maxRows)
		Else
			' throw exception if TE method has no parameters to fill on
			Throw New ArgumentException()
		End If
		' Returns 0 whatever the page size.
		Return 0
	End Function

    ''' <summary>
    ''' Expects connDefault, vwCallSet, rowvwCall and the AV fields to have been set by Fill or
    ''' FillPage before it runs.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        cmvwCallSelect2 = connDefault.GetCommand("SearchCall", True)
		
		'WriteMode.Standalone
        cmvwCallSelect2.IDbCommand.CommandType = System.Data.CommandType.StoredProcedure
        ' Cleared for the same reason as in GetInternalRecordCount: a reused command must not
        ' carry parameters from an earlier run.
        cmvwCallSelect2.IDbCommand.Parameters.Clear()
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateStart", AV8dateSta))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateEnd", AV9dateEnd))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnEnableDate", AV10blnEna))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCompanyID", AV11lngCom))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTradeAsID", AV12lngTra))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", AV13lngSta))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngPriorityID", AV14lngPri))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngReferToID", AV15lngRef))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCustomerID", AV16lngCus))
        cmvwCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngEnquiryTypeID", AV17lngEnq))
        ' An empty result is masked rather than treated as an error, so the loops below simply do
        ' nothing.
        cmvwCallSelect2.ErrorMask = cmvwCallSelect2.ErrorMask Or ErrorMask.IgnoreNoRows
        vwCallSelect2 = cmvwCallSelect2.FetchData()

		' Each pass drops one row by advancing the reader; a startRow of 0 or less skips nothing,
		' and a result shorter than startRow leaves nothing to copy.
		While (cmvwCallSelect2.HasMoreRows AndAlso startRow > 0)
			startRow = startRow - 1
            cmvwCallSelect2.HasMoreRows = vwCallSelect2.Read()
		End While

		Dim intCount As Integer = 0
		' Stops when the reader runs out or when exactly maxRows rows have been copied; because
		' the test is inequality, a negative maxRows never stops it.
		While cmvwCallSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Column names must match both the procedure's result set and the vwCall table, or the
            ' indexer throws.
            rowvwCall("ID") = vwCallSelect2("ID")
            rowvwCall("CallDate") = vwCallSelect2("CallDate")
            rowvwCall("Customer") = vwCallSelect2("Customer")
            rowvwCall("EnquiryType") = vwCallSelect2("EnquiryType")
            rowvwCall("ReferTo") = vwCallSelect2("ReferTo")
            rowvwCall("Priority") = vwCallSelect2("Priority")
            rowvwCall("Status") = vwCallSelect2("Status")
            rowvwCall("Phone") = vwCallSelect2("Phone")
            rowvwCall("Enquiry") = vwCallSelect2("Enquiry")
            rowvwCall("LoggedByUserName") = vwCallSelect2("LoggedByUserName")
			' The row is added and accepted, so it enters the table in the Unchanged state rather
			' than Added.
			AddRowVwcall()
            intCount = intCount + 1

			' A fresh row is needed for the next record because an added row cannot be reused; the
			' row made after the last record is never added.
			rowvwCall = vwCallSet.vwCall.NewvwCallRow()
            cmvwCallSelect2.HasMoreRows = vwCallSelect2.Read()
		End While
        vwCallSelect2.Close()
        ' Cleanup runs here and again in the Finally of Fill or FillPage.
        Cleanup()

	End Sub

	''' <summary>
	''' Disposes the DataStore that the constructor created; the fill, page and count paths all end
	''' here.
	''' </summary>
	Protected Sub Cleanup()
        dsDefault.Dispose()
	End Sub

    Private Sub AddRowVwcall()
        vwCallSet.vwCall.AddvwCallRow(rowvwCall)
        ' Accepting each row straight away keeps loaded data from appearing as pending changes in
        ' the set.
        rowvwCall.AcceptChanges()
    End Sub

	''' <summary>
	''' Clears the per-call AV fields and the record count, then picks the transaction: a Nothing or
	''' slot-taken transaction is replaced by whatever the thread's named slot currently holds.
	''' </summary>
	Private Sub Initialize()

		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		AV8dateSta = Nothing
		AV9dateEnd = Nothing
        AV10blnEna = Nothing
		AV11lngCom = Nothing
		AV12lngTra = Nothing
		AV13lngSta = Nothing
		AV14lngPri = Nothing
		AV15lngRef = Nothing
		AV16lngCus = Nothing
		AV17lngEnq = Nothing
		scmdbuf = ""
		m_RecordCount = 0

		' Use the DBTransaction that has been passed through by the Business Object Layer.
		If Transaction Is Nothing OrElse m_SlotTransaction Then
            ' GetData returns Nothing when the slot is empty, so the adapter then runs without a
            ' transaction.
            Transaction = CType( _
                System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
                System.Data.IDbTransaction)
            ' Must come after the property assignment, because the Transaction setter has just
            ' reset the flag to False.
            m_SlotTransaction = True
        End If

	End Sub

End Class 'vwCallDataAdapter
End Namespace
