' Loads rows of the Call table into a CallsDataSet and writes its changes back to SQL Server
' through the Deklarit data layer. The entry points, directly or through the overload they
' delegate to, start with InitializeMembers, which builds a fresh DataStore and picks up the
' transaction, and they end with Cleanup, which disposes that store. A read flows from a Fill
' method into a Load method. The Load method wraps a Scan method that builds the SELECT and
' LoadDataCall, which copies reader rows into the table. Update walks the changed rows, checks
' references and original values, raises CallUpdating and CallUpdated around each statement, and
' commits or rolls back all rows together.
Option Strict Off
Option Explicit On 

Imports System.Runtime.Serialization
Imports Deklarit.Data
Imports Deklarit.Utils.Mode

Namespace PhoneMonitoringBF

Partial Public Class CallsDataAdapter
	Implements IDataAdapter, ICallsDataAdapter
	
#Region "Constructors"
	''' <summary>
	''' Nothing is prepared here. InitializeMembers runs at the start of each operation, so the
	''' store and the transaction are chosen per call rather than per instance.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Creates a placeholder CallsDataSet and resets the working fields before it creates the
	''' DataStore; callers then replace CallsSet with their own set. Cleanup disposes the store
	''' after each operation, so a new one is built here on every call. The store receives the
	''' SqlClient provider name, the configured connection string and the name of the thread slot
	''' that holds the ambient transaction.
	''' </summary>
	Private Sub InitializeMembers()
		CallsSet = New CallsDataSet
		Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", PhoneMonitoringBF.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

    ''' <summary>
    ''' Resets counters, flags and the original-value fields so nothing from a previous operation
    ''' carries into the next one. The originals start as plain New Object placeholders, and
    ''' ReadRowCall replaces them before any comparison reads them.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names for exception messages come from the "Tables" resources of this
        ' assembly, while the shared Deklarit resource manager supplies the message templates
        ' looked up by keys such as "inex", "lock" and "waschg".
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound34 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__CallDateOriginal = New Object
        m__CallEnquiryOriginal = New Object
        m__CallNotesOriginal = New Object
        m__CustomerIDOriginal = New Object
        m__CallCompletedDateOriginal = New Object
        m__CallPendingDateOriginal = New Object
        m__CallFollowupDateOriginal = New Object
        m__CallContactPhoneOriginal = New Object
        m__CallContactFaxOriginal = New Object
        m__CallContactMobileOriginal = New Object
        m__CallContactEmailOriginal = New Object
        m__CallReferralIDOriginal = New Object
        m__CallPriorityIDOriginal = New Object
        m__CallStatusIDOriginal = New Object
        m__UserIDOriginal = New Object
        m__xUserLoggedByUserIDOriginal = New Object
        m__ContactIDOriginal = New Object
        m__CompanyTradeAsIDOriginal = New Object
        m__CallEnquiryTypeIDOriginal = New Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' Rule for choosing the transaction. When none is set, or the current one came from the
        ' thread slot, it is read again from the calling thread's named data slot, so each
        ' operation follows that thread's ambient transaction. A transaction assigned through the
        ' Transaction property clears m_SlotTransaction and is kept across calls.
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            ' Assigning through the property resets m_SlotTransaction to False, so the next line
            ' must set it back to True. Swapping the two lines would make a slot value look
            ' caller-supplied, and later calls would stop refreshing it.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If
    End Sub

    ''' <summary>
    ''' Disposes the per-operation DataStore. InitializeMembers must run again before the adapter
    ''' issues another query.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

	
#Region "Transaction"
	''' <summary>
	''' The transaction passed to GetReadWriteConnection for every query and write.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while daCurrentTransaction was read from the thread slot rather than set by a caller.
	''' </summary>
	Private m_SlotTransaction As Boolean
	
	''' <summary>
	''' Assigning any value marks the transaction as caller-supplied. Assigning Nothing still
	''' returns the adapter to slot behaviour, because Initialize re-reads the slot whenever the
	''' transaction is Nothing.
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
#End Region
	
	
#Region "TableMappings"
	''' <summary>
	''' Returns a new, empty collection on every read, so mappings a caller adds are not kept. Fill
	''' writes columns by name and does not consult them.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Return New Common.DataTableMappingCollection()
		End Get
	End Property
	
	''' <summary>
	''' The getter is fixed to Passthrough and the setter discards its value; the adapter maps
	''' columns itself.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property
	
	''' <summary>
	''' Fixed to Ignore with a setter that does nothing; the typed CallsDataSet schema is used as it
	''' stands.
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property
	
	''' <summary>
	''' Returns the tables the data set already holds and reads no schema from the database;
	''' schemaType is not used. For a set with three tables the upper bound is 3 - 1 = 2, which
	''' gives three slots. For an empty set the bound is -1, which gives an empty array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function
#End Region
	
	
#Region "Fill"

	''' <summary>
	''' Takes the key from the record's "callID" column through CLng, so a missing column or a
	''' non-numeric value fails before any query runs. A key with no stored row ends in
	''' CallNotFoundException from the overload below.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As CallsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("callID")))
    End Function

    ''' <summary>
    ''' Same path as the IDataRecord overload, for a DataRow source.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As CallsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("callID")))
    End Function

	''' <summary>
	''' Loads the call with this key and throws CallNotFoundException when FillBycallID finds none.
	''' The message fills the "inex" template with the display name of the Call table. The return
	''' value is 0, not a row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As CallsDataSet, ByVal callID as long) As Integer Implements ICallsDataAdapter.Fill
        If Not FillBycallID(dataSet, callID) Then
            Throw New CallNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("Call")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Once GetFillParameters has been called, this overload loads only the call whose key is in
    ''' that parameter's Value, parsed from its string form, and it throws when that call is
    ''' missing. Otherwise it loads the whole Call table. Example: after a caller sets the parameter
    ''' to 42, Fill loads call 42 alone.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As CallsDataSet) As Integer Implements ICallsDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            ' The full load passes startRow 0 and maxRows -1, which ScanStartCall turns into an
            ' unpaged SELECT ordered by callID.
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                CallsSet = dataSet
                LoadChildCall(0, -1)
                ' Turns the loaded rows from Added to Unchanged, so the RowState test in Update
                ' does not send them to InsertCall.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Seeds a fresh, unattached row with the key so that ScanBycallID can bind rowCall.callID as
    ''' its parameter. Loaded rows are added to dataSet without clearing what it already holds. The
    ''' result is True when the load found one or more rows.
    ''' </summary>
    Public Overridable Function FillBycallID(ByVal dataSet As CallsDataSet, ByVal callID as long) As Boolean Implements ICallsDataAdapter.FillBycallID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        ' NewCallRow gives a row with the table's schema but does not add it; only rows passed to
        ' AddRowCall end up in the table.
        rowCall = CallsSet.Call.NewCallRow
        rowCall.callID = callID

        Try
            LoadBycallID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' LoadDataCall leaves RcdFound34 at 1 when it added rows and at 0 when the query returned
        ' none.
        If RcdFound34 = 0 Then
            Return False
        Else
            Return True
		End If
    End Function

    ''' <summary>
    ''' Loads every call with this status, unpaged (maxRows -1), and appends the rows to dataSet.
    ''' The status value reaches ScanByCallStatusID through rowCall.CallStatusID, which is why the
    ''' seeded row must be set before the Load call.
    ''' </summary>
    Public Overridable Function FillByCallStatusID(ByVal dataSet As CallsDataSet, ByVal callStatusID as long) As Integer Implements ICallsDataAdapter.FillByCallStatusID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallStatusID = callStatusID

        Try
            LoadByCallStatusID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset and maxRows is the page size. Example: startRow 20 with
    ''' maxRows 10 loads the 21st to 30th matching calls in callID order, while startRow 0 with
    ''' maxRows 10 becomes SELECT TOP 10.
    ''' </summary>
    Public Overridable Function FillPageByCallStatusID(ByVal dataSet As CallsDataSet, ByVal callStatusID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByCallStatusID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallStatusID = callStatusID

        Try
            LoadByCallStatusID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' The count methods run their own InitializeMembers and Cleanup pair and touch no data set.
    ''' Cleanup runs even when the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByCallStatusID(ByVal callStatusID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByCallStatusID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCallStatusID(callStatusID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the matching rows with NOLOCK, so the figure can include uncommitted changes from
    ''' other transactions and can differ from what a later Fill returns.
    ''' </summary>
    Private Function GetInternalRecordCountByCallStatusID(ByVal callStatusID as long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [CallStatusID] = @CallStatusID ", False)
		' The parameter is added only when the command has none yet, so a command that already
		' carries it is not given a second one. SetParameter then fills slot 0.
		If cmCallSelect1.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
		End If
		cmCallSelect1.SetParameter(0, callStatusID)
		CallSelect1 = cmCallSelect1.FetchData()
		
		' A null result is mapped to 0. Otherwise the value is read as a 32-bit integer, which
		' matches the int type of COUNT(*).
		If CallSelect1.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect1.GetInt32( 0 )
		End If
		
		CallSelect1.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Same path as FillByCallStatusID, filtered on CallPriorityID. The value travels to
    ''' ScanByCallPriorityID through the seeded rowCall.CallPriorityID.
    ''' </summary>
    Public Overridable Function FillByCallPriorityID(ByVal dataSet As CallsDataSet, ByVal callPriorityID as long) As Integer Implements ICallsDataAdapter.FillByCallPriorityID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallPriorityID = callPriorityID

        Try
            LoadByCallPriorityID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByCallPriorityID. Example: startRow 0 with maxRows 15 returns the first
    ''' fifteen matches, and startRow 15 with maxRows 15 returns row numbers 16 to 30.
    ''' </summary>
    Public Overridable Function FillPageByCallPriorityID(ByVal dataSet As CallsDataSet, ByVal callPriorityID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByCallPriorityID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallPriorityID = callPriorityID

        Try
            LoadByCallPriorityID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByCallPriorityID(ByVal callPriorityID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByCallPriorityID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCallPriorityID(callPriorityID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' cmCallSelect2 is also reassigned in CheckIntegrityErrorsCall for the CallPriority lookup, so
    ''' the field only holds whichever command ran last and carries nothing between operations.
    ''' </summary>
    Private Function GetInternalRecordCountByCallPriorityID(ByVal callPriorityID as long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [CallPriorityID] = @CallPriorityID ", False)
		If cmCallSelect2.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
		End If
		cmCallSelect2.SetParameter(0, callPriorityID)
		CallSelect2 = cmCallSelect2.FetchData()
		
		If CallSelect2.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect2.GetInt32( 0 )
		End If
		
		CallSelect2.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads all calls that point at this referral. The value reaches ScanByCallReferralID through
    ''' rowCall.CallReferralID, and the rows are appended to dataSet.
    ''' </summary>
    Public Overridable Function FillByCallReferralID(ByVal dataSet As CallsDataSet, ByVal callReferralID as long) As Integer Implements ICallsDataAdapter.FillByCallReferralID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallReferralID = callReferralID

        Try
            LoadByCallReferralID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged referral filter: rows startRow + 1 to startRow + maxRows of the matches, ordered by
    ''' callID.
    ''' </summary>
    Public Overridable Function FillPageByCallReferralID(ByVal dataSet As CallsDataSet, ByVal callReferralID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByCallReferralID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallReferralID = callReferralID

        Try
            LoadByCallReferralID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByCallReferralID(ByVal callReferralID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByCallReferralID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCallReferralID(callReferralID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same count pattern as the status count. cmCallSelect3 is reused by OnDeleteControlsCall for
    ''' a user-name lookup.
    ''' </summary>
    Private Function GetInternalRecordCountByCallReferralID(ByVal callReferralID as long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [CallReferralID] = @CallReferralID ", False)
		If cmCallSelect3.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
		End If
		cmCallSelect3.SetParameter(0, callReferralID)
		CallSelect3 = cmCallSelect3.FetchData()
		
		If CallSelect3.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect3.GetInt32( 0 )
		End If
		
		CallSelect3.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads all calls whose UserID column equals the argument. The filter is on UserID, not on
    ''' xUserLoggedByUserID, which has its own FillByxUserLoggedByUserID.
    ''' </summary>
    Public Overridable Function FillByUserID(ByVal dataSet As CallsDataSet, ByVal userID as long) As Integer Implements ICallsDataAdapter.FillByUserID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.UserID = userID

        Try
            LoadByUserID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged UserID filter; a negative maxRows loads every match, as in the unpaged overload.
    ''' </summary>
    Public Overridable Function FillPageByUserID(ByVal dataSet As CallsDataSet, ByVal userID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByUserID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.UserID = userID

        Try
            LoadByUserID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByUserID(ByVal userID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByUserID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByUserID(userID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' cmCallSelect4 is also used by CheckIntegrityErrorsCall for the CallReferral lookup; the
    ''' field is reassigned before each use.
    ''' </summary>
    Private Function GetInternalRecordCountByUserID(ByVal userID as long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
		If cmCallSelect4.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		cmCallSelect4.SetParameter(0, userID)
		CallSelect4 = cmCallSelect4.FetchData()
		
		If CallSelect4.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect4.GetInt32( 0 )
		End If
		
		CallSelect4.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads all calls for this contact through ScanByContactID, which binds rowCall.ContactID.
    ''' </summary>
    Public Overridable Function FillByContactID(ByVal dataSet As CallsDataSet, ByVal contactID as long) As Integer Implements ICallsDataAdapter.FillByContactID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.ContactID = contactID

        Try
            LoadByContactID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged contact filter. Example: startRow 5 with maxRows 5 returns row numbers 6 to 10 of the
    ''' contact's calls.
    ''' </summary>
    Public Overridable Function FillPageByContactID(ByVal dataSet As CallsDataSet, ByVal contactID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByContactID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.ContactID = contactID

        Try
            LoadByContactID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByContactID(ByVal contactID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByContactID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByContactID(contactID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the calls for a contact without reading the joined user table, so the count needs no
    ''' join.
    ''' </summary>
    Private Function GetInternalRecordCountByContactID(ByVal contactID as long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect5 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
		If cmCallSelect5.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmCallSelect5.SetParameter(0, contactID)
		CallSelect5 = cmCallSelect5.FetchData()
		
		If CallSelect5.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect5.GetInt32( 0 )
		End If
		
		CallSelect5.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads all calls for this trading-name record through ScanByCompanyTradeAsID, which binds
    ''' rowCall.CompanyTradeAsID.
    ''' </summary>
    Public Overridable Function FillByCompanyTradeAsID(ByVal dataSet As CallsDataSet, ByVal companyTradeAsID as long) As Integer Implements ICallsDataAdapter.FillByCompanyTradeAsID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CompanyTradeAsID = companyTradeAsID

        Try
            LoadByCompanyTradeAsID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged CompanyTradeAsID filter; maxRows 0 loads nothing, because TOP 0 or an empty row-number
    ''' range returns no rows.
    ''' </summary>
    Public Overridable Function FillPageByCompanyTradeAsID(ByVal dataSet As CallsDataSet, ByVal companyTradeAsID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByCompanyTradeAsID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CompanyTradeAsID = companyTradeAsID

        Try
            LoadByCompanyTradeAsID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByCompanyTradeAsID(ByVal companyTradeAsID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByCompanyTradeAsID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCompanyTradeAsID(companyTradeAsID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' cmCallSelect6 is shared with the CompanyTradeAs lookup in CheckIntegrityErrorsCall.
    ''' </summary>
    Private Function GetInternalRecordCountByCompanyTradeAsID(ByVal companyTradeAsID as long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect6 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [CompanyTradeAsID] = @CompanyTradeAsID ", False)
		If cmCallSelect6.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
		End If
		cmCallSelect6.SetParameter(0, companyTradeAsID)
		CallSelect6 = cmCallSelect6.FetchData()
		
		If CallSelect6.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect6.GetInt32( 0 )
		End If
		
		CallSelect6.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads the calls recorded by one user through ScanByxUserLoggedByUserID, which binds
    ''' rowCall.xUserLoggedByUserID.
    ''' </summary>
    Public Overridable Function FillByxUserLoggedByUserID(ByVal dataSet As CallsDataSet, ByVal xUserLoggedByUserID as long) As Integer Implements ICallsDataAdapter.FillByxUserLoggedByUserID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.xUserLoggedByUserID = xUserLoggedByUserID

        Try
            LoadByxUserLoggedByUserID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged form of the logging-user filter, with the same page arithmetic as the other FillPage
    ''' methods.
    ''' </summary>
    Public Overridable Function FillPageByxUserLoggedByUserID(ByVal dataSet As CallsDataSet, ByVal xUserLoggedByUserID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByxUserLoggedByUserID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.xUserLoggedByUserID = xUserLoggedByUserID

        Try
            LoadByxUserLoggedByUserID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByxUserLoggedByUserID(ByVal xUserLoggedByUserID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByxUserLoggedByUserID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByxUserLoggedByUserID(xUserLoggedByUserID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' This count reads only the Call table. The Scan queries left join xUsers, so Fill loads every
    ''' call counted here.
    ''' </summary>
    Private Function GetInternalRecordCountByxUserLoggedByUserID(ByVal xUserLoggedByUserID as long) As Integer
        ' cmCallSelect7 is also reassigned in CheckIntegrityErrorsCall for the xContacts lookup.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect7 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [xUserLoggedByUserID] = @xUserLoggedByUserID ", False)
		If cmCallSelect7.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
		End If
		cmCallSelect7.SetParameter(0, xUserLoggedByUserID)
		CallSelect7 = cmCallSelect7.FetchData()
		
		If CallSelect7.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect7.GetInt32( 0 )
		End If
		
		CallSelect7.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads all calls of one enquiry type through ScanByCallEnquiryTypeID, which binds
    ''' rowCall.CallEnquiryTypeID.
    ''' </summary>
    Public Overridable Function FillByCallEnquiryTypeID(ByVal dataSet As CallsDataSet, ByVal callEnquiryTypeID as long) As Integer Implements ICallsDataAdapter.FillByCallEnquiryTypeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallEnquiryTypeID = callEnquiryTypeID

        Try
            LoadByCallEnquiryTypeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged enquiry-type filter, with the same startRow and maxRows rules as the other FillPage
    ''' methods.
    ''' </summary>
    Public Overridable Function FillPageByCallEnquiryTypeID(ByVal dataSet As CallsDataSet, ByVal callEnquiryTypeID as long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPageByCallEnquiryTypeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet
        rowCall = CallsSet.Call.NewCallRow
        rowCall.CallEnquiryTypeID = callEnquiryTypeID

        Try
            LoadByCallEnquiryTypeID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByCallEnquiryTypeID(ByVal callEnquiryTypeID as long) As Integer Implements ICallsDataAdapter.GetRecordCountByCallEnquiryTypeID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCallEnquiryTypeID(callEnquiryTypeID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' cmCallSelect8 is shared with the UserID lookup in CheckIntegrityErrorsCall.
    ''' </summary>
    Private Function GetInternalRecordCountByCallEnquiryTypeID(ByVal callEnquiryTypeID as long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect8 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID ", False)
		If cmCallSelect8.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
		End If
		cmCallSelect8.SetParameter(0, callEnquiryTypeID)
		CallSelect8 = cmCallSelect8.FetchData()
		
		If CallSelect8.IsDBNull( 0 ) Then 
			recordCount = 0
		Else 
			recordCount = CallSelect8.GetInt32( 0 )
		End If
		
		CallSelect8.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' A CallsDataSet is filled directly. Any other DataSet gets a temporary CallsDataSet, which is
    ''' filled and then merged in, so the caller's set gains the Call table's schema and rows
    ''' through Merge. Both paths go through Fill(CallsDataSet), so a key set through
    ''' GetFillParameters applies here too.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, ICallsDataAdapter.Fill
        CallsSet = TryCast(dataSet, CallsDataSet)
        If Not CallsSet Is Nothing Then
            Return Fill(CallsSet)
        Else
            CallsSet = New CallsDataSet
            Fill(CallsSet)
            dataSet.Merge(CallsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Unfiltered paging over the whole Call table. Example: startRow 50 with maxRows 25 loads row
    ''' numbers 51 to 75 in callID order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As CallsDataSet, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements ICallsDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CallsSet = dataSet

        Try
            LoadChildCall(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function


	''' <summary>
	''' Counts every row in Call with NOLOCK. Fill left joins xUsers, so it loads the same calls,
	''' with or without a logging user.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements ICallsDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function
	
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' No WHERE clause, so the command needs no parameter.
		cmCallSelect9 = connDefault.GetCommand("SELECT COUNT(*) FROM [Call] WITH (NOLOCK) ", False)
		CallSelect9 = cmCallSelect9.FetchData()
        If CallSelect9.IsDBNull( 0 ) Then 
            recordCount = 0
        Else 
            recordCount = CallSelect9.GetInt32( 0 )
        End If
        
        CallSelect9.Close()

		Return recordCount
    End Function

    ''' <summary>
    ''' Created on the first call and then returned again to later callers, so the Value a caller
    ''' sets on this array is what Fill(CallsDataSet) reads.
    ''' </summary>
    Private fillDataParameters() As Common.DbParameter
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' The parameter comes from the SqlClient provider factory, the same provider name the
            ' DataStore is given, and it is typed Int64 to match callID.
            Dim commandCreationFactory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param As Common.DbParameter = commandCreationFactory.CreateParameter
            param.ParameterName = "callID"
            param.DbType = DbType.Int64
            fillDataParameters = New Common.DbParameter() {param}
        End If
        Return fillDataParameters
    End Function
#End Region

#Region "Update"

    ''' <summary>
    ''' Writes every changed row of the Call table inside one transaction on connDefault. A set that
    ''' is not a CallsDataSet fails in CType with an InvalidCastException. Nothing passes the cast
    ''' and reaches the ArgumentException branch. The first failing row rolls back all rows written
    ''' so far and the exception is rethrown.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, ICallsDataAdapter.Update
        Dim callsData As CallsDataSet = CType(dataSet, CallsDataSet)
        InitializeMembers()
        CallsSet = callsData
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not CallsSet Is Nothing Then
            Try
                connDefault.BeginTransaction()

                ' The loop variable is the rowCall field itself, so ReadRowCall, InsertCall,
                ' UpdateCall and Delete act on the current row through that field without
                ' parameters.
                For Each rowCall In CallsSet.Call
                    If Deklarit.Data.Helpers.IsRowChanged(rowCall) Then
                        ReadRowCall()
                        ' Added rows are inserted. Rows that ReadRowCall flagged as deleted in
                        ' _Gxremove are deleted, and any other changed row is updated.
                        If rowCall.RowState = DataRowState.Added Then
                            InsertCall()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateCall()
                            End If
                        End If
                    End If
                Next

                ' On success, AcceptChanges removes the deleted rows from the set and marks the
                ' rest Unchanged before the transaction is committed.
                dataSet.AcceptChanges()
                connDefault.Commit()
            Catch ex As Exception
                ' The rollback undoes every statement of this Update call, including rows that had
                ' already been written without error.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            ' Cleanup is called here because this branch bypasses the Try block that would
            ' otherwise dispose the store.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the current row to the Call table; LoadDataCall calls it once per reader row.
    ''' </summary>
    Private Sub LoadRowCall()
        AddRowCall()
    End Sub

    ''' <summary>
    ''' Prepares the current row for writing: it sets Gx_mode from the row state, trims the dates,
    ''' captures the original values and, for deletions, replaces the row with a readable copy.
    ''' </summary>
    Private Sub ReadRowCall()
        ' FromRowState maps the DataRow state to the statement kind that the concurrency check and
        ' the CallUpdating event use.
        Gx_mode = FromRowState(rowCall.RowState)
        ' A deleted DataRow throws when its current values are accessed, so the millisecond
        ' trimming of the four date columns is applied only to rows that are not deleted.
        If rowCall.RowState <> DataRowState.Deleted Then
            rowCall("CallDate") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(rowCall("CallDate"))
            rowCall("CallCompletedDate") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(rowCall("CallCompletedDate"))
            rowCall("CallPendingDate") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(rowCall("CallPendingDate"))
            rowCall("CallFollowupDate") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(rowCall("CallFollowupDate"))
        End If

        ' Modified and Deleted rows supply their Original version for the concurrency check. Added
        ' rows have no Original version, so their current values are copied instead; the check
        ' skips inserts, so these copies are not compared.
        If rowCall.RowState <> DataRowState.Added Then
            m__CallDateOriginal = rowCall("CallDate", DataRowVersion.Original)
            m__CallEnquiryOriginal = rowCall("CallEnquiry", DataRowVersion.Original)
            m__CallNotesOriginal = rowCall("CallNotes", DataRowVersion.Original)
            m__CustomerIDOriginal = rowCall("CustomerID", DataRowVersion.Original)
            m__CallCompletedDateOriginal = rowCall("CallCompletedDate", DataRowVersion.Original)
            m__CallPendingDateOriginal = rowCall("CallPendingDate", DataRowVersion.Original)
            m__CallFollowupDateOriginal = rowCall("CallFollowupDate", DataRowVersion.Original)
            m__CallContactPhoneOriginal = rowCall("CallContactPhone", DataRowVersion.Original)
            m__CallContactFaxOriginal = rowCall("CallContactFax", DataRowVersion.Original)
            m__CallContactMobileOriginal = rowCall("CallContactMobile", DataRowVersion.Original)
            m__CallContactEmailOriginal = rowCall("CallContactEmail", DataRowVersion.Original)
            m__CallReferralIDOriginal = rowCall("CallReferralID", DataRowVersion.Original)
            m__CallPriorityIDOriginal = rowCall("CallPriorityID", DataRowVersion.Original)
            m__CallStatusIDOriginal = rowCall("CallStatusID", DataRowVersion.Original)
            m__UserIDOriginal = rowCall("UserID", DataRowVersion.Original)
            m__xUserLoggedByUserIDOriginal = rowCall("xUserLoggedByUserID", DataRowVersion.Original)
            m__ContactIDOriginal = rowCall("ContactID", DataRowVersion.Original)
            m__CompanyTradeAsIDOriginal = rowCall("CompanyTradeAsID", DataRowVersion.Original)
            m__CallEnquiryTypeIDOriginal = rowCall("CallEnquiryTypeID", DataRowVersion.Original)
        Else
            m__CallDateOriginal = rowCall("CallDate")
            m__CallEnquiryOriginal = rowCall("CallEnquiry")
            m__CallNotesOriginal = rowCall("CallNotes")
            m__CustomerIDOriginal = rowCall("CustomerID")
            m__CallCompletedDateOriginal = rowCall("CallCompletedDate")
            m__CallPendingDateOriginal = rowCall("CallPendingDate")
            m__CallFollowupDateOriginal = rowCall("CallFollowupDate")
            m__CallContactPhoneOriginal = rowCall("CallContactPhone")
            m__CallContactFaxOriginal = rowCall("CallContactFax")
            m__CallContactMobileOriginal = rowCall("CallContactMobile")
            m__CallContactEmailOriginal = rowCall("CallContactEmail")
            m__CallReferralIDOriginal = rowCall("CallReferralID")
            m__CallPriorityIDOriginal = rowCall("CallPriorityID")
            m__CallStatusIDOriginal = rowCall("CallStatusID")
            m__UserIDOriginal = rowCall("UserID")
            m__xUserLoggedByUserIDOriginal = rowCall("xUserLoggedByUserID")
            m__ContactIDOriginal = rowCall("ContactID")
            m__CompanyTradeAsIDOriginal = rowCall("CompanyTradeAsID")
            m__CallEnquiryTypeIDOriginal = rowCall("CallEnquiryTypeID")
        End If
        _Gxremove = rowCall.RowState = DataRowState.Deleted

        ' The deleted row is swapped for a copy built from its original values, so that Delete,
        ' OnDeleteControlsCall and the events can read callID and the other columns. The row held
        ' by the table stays in its deleted state.
        If _Gxremove Then
            rowCall = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowCall), CallsDataSet.CallRow)
        End If
    End Sub

	''' <summary>
	''' Looks up the name of the user who logged the call and writes it into xUserLoggedByUserName.
	''' A missing user leaves the column unchanged, whereas CheckExtendedTableCall throws in that
	''' case.
	''' </summary>
	Private Sub LoadCall()
		Dim cmCallSelect10 As ReadWriteCommand = connDefault.GetCommand("SELECT [UserName] AS xUserLoggedByUserName FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @xUserLoggedByUserID ", False)
		Dim CallSelect10 As IDataReader
		If cmCallSelect10.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
		End If
		cmCallSelect10.SetParameter(0, rowCall("xUserLoggedByUserID"))
		CallSelect10 = cmCallSelect10.FetchData()
		
		If cmCallSelect10.HasMoreRows Then
            rowCall("xUserLoggedByUserName") = dsDefault.Db.GetString(CallSelect10, 0)
		End If

        CallSelect10.Close()
	End Sub
	
	''' <summary>
	''' Runs before every insert and update. xUserLoggedByUserID must match an xUsers row, or
	''' xUsersForeignKeyNotFoundException is thrown. On success the user name is written into the
	''' row, so event handlers and the caller see it. The reader is closed before the throw.
	''' </summary>
	Private Sub CheckExtendedTableCall()
		Dim cmCallSelect11 As ReadWriteCommand = connDefault.GetCommand("SELECT [UserName] AS xUserLoggedByUserName FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @xUserLoggedByUserID ", False)
		Dim CallSelect11 As IDataReader
		If cmCallSelect11.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
		End If
		cmCallSelect11.SetParameter(0, rowCall("xUserLoggedByUserID"))
		CallSelect11 = cmCallSelect11.FetchData()
		
		If Not cmCallSelect11.HasMoreRows Then
			CallSelect11.Close()
			Throw New xUsersForeignKeyNotFoundException( String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers"))) 
		End If
        rowCall("xUserLoggedByUserName") = dsDefault.Db.GetString(CallSelect11, 0)
        CallSelect11.Close()
	End Sub

    ''' <summary>
    ''' Runs only after the database reported a foreign-key error on an INSERT or UPDATE. It probes
    ''' seven referenced tables in turn and throws the specific exception for the first missing key.
    ''' It never returns normally: when all seven lookups succeed, it throws the generic
    ''' ForeignKeyNotFoundException with the "refinterror" message. Example: a valid referral and
    ''' enquiry type with an unknown CallPriorityID stops at the third lookup with
    ''' CallPriorityForeignKeyNotFoundException.
    ''' </summary>
    Private Sub CheckIntegrityErrorsCall()
        ' cmCallSelect4 is reused here for the referral lookup. The count methods assign the same
        ' field to their own query, and no state carries over between them.
        cmCallSelect4 = connDefault.GetCommand("SELECT [CallReferralID] FROM [CallReferral] WITH (NOLOCK) WHERE [CallReferralID] = @CallReferralID ", False)
        If cmCallSelect4.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
        End If
        cmCallSelect4.SetParameter(0, rowCall("CallReferralID"))
        CallSelect4 = cmCallSelect4.FetchData()

        If Not cmCallSelect4.HasMoreRows Then
            CallSelect4.Close()
            Throw New CallReferralForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CallReferral")))
        End If
        CallSelect4.Close()

        cmCallSelect1 = connDefault.GetCommand("SELECT [CallEnquiryTypeID] FROM [CallEnquiryType] WITH (NOLOCK) WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID ", False)
        If cmCallSelect1.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
        End If
        cmCallSelect1.SetParameter(0, rowCall("CallEnquiryTypeID"))
        CallSelect1 = cmCallSelect1.FetchData()

        If Not cmCallSelect1.HasMoreRows Then
            CallSelect1.Close()
            Throw New CallEnquiryTypeForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CallEnquiryType")))
        End If
        CallSelect1.Close()

        cmCallSelect2 = connDefault.GetCommand("SELECT [CallPriorityID] FROM [CallPriority] WITH (NOLOCK) WHERE [CallPriorityID] = @CallPriorityID ", False)
        If cmCallSelect2.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If
        cmCallSelect2.SetParameter(0, rowCall("CallPriorityID"))
        CallSelect2 = cmCallSelect2.FetchData()

        If Not cmCallSelect2.HasMoreRows Then
            CallSelect2.Close()
            Throw New CallPriorityForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CallPriority")))
        End If
        CallSelect2.Close()

        cmCallSelect5 = connDefault.GetCommand("SELECT [CallStatusID] FROM [CallStatus] WITH (NOLOCK) WHERE [CallStatusID] = @CallStatusID ", False)
        If cmCallSelect5.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        cmCallSelect5.SetParameter(0, rowCall("CallStatusID"))
        CallSelect5 = cmCallSelect5.FetchData()

        If Not cmCallSelect5.HasMoreRows Then
            CallSelect5.Close()
            Throw New CallStatusForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CallStatus")))
        End If
        CallSelect5.Close()

        ' UserID is checked against xUsers here and xUserLoggedByUserID in CheckExtendedTableCall;
        ' both raise xUsersForeignKeyNotFoundException with the same message text.
        cmCallSelect8 = connDefault.GetCommand("SELECT [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
        If cmCallSelect8.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmCallSelect8.SetParameter(0, rowCall("UserID"))
        CallSelect8 = cmCallSelect8.FetchData()

        If Not cmCallSelect8.HasMoreRows Then
            CallSelect8.Close()
            Throw New xUsersForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
        End If
        CallSelect8.Close()

        cmCallSelect7 = connDefault.GetCommand("SELECT [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
        If cmCallSelect7.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If
        cmCallSelect7.SetParameter(0, rowCall("ContactID"))
        CallSelect7 = cmCallSelect7.FetchData()

        If Not cmCallSelect7.HasMoreRows Then
            CallSelect7.Close()
            Throw New xContactsForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
        End If
        CallSelect7.Close()

        cmCallSelect6 = connDefault.GetCommand("SELECT [CompanyTradeAsID] FROM [CompanyTradeAs] WITH (NOLOCK) WHERE [CompanyTradeAsID] = @CompanyTradeAsID ", False)
        If cmCallSelect6.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
        End If
        cmCallSelect6.SetParameter(0, rowCall("CompanyTradeAsID"))
        CallSelect6 = cmCallSelect6.FetchData()

        If Not cmCallSelect6.HasMoreRows Then
            CallSelect6.Close()
            Throw New CompanyTradeAsForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CompanyTradeAs")))
        End If
        CallSelect6.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one Call row by rowCall.callID into rowCall and sets RcdFound34 to 1 or 0. This SELECT
    ''' has no joined user name, so indexes 12 to 19 are the foreign keys, one lower than in
    ''' ScanLoadCall; the name is fetched separately by LoadCall.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        cmCallSelect12 = connDefault.GetCommand("SELECT [callID], [CallDate], [CallEnquiry], [CallNotes], [CustomerID], [CallCompletedDate], [CallPendingDate], [CallFollowupDate], [CallContactPhone], [CallContactFax], [CallContactMobile], [CallContactEmail], [CallReferralID], [CallPriorityID], [CallStatusID], [UserID], [xUserLoggedByUserID] AS xUserLoggedByUserID, [ContactID], [CompanyTradeAsID], [CallEnquiryTypeID] FROM [Call] WITH (NOLOCK) WHERE [callID] = @callID ", False)
        If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@callID", DbType.Int64))
        End If
        cmCallSelect12.SetParameter(0, rowCall("callID"))
        CallSelect12 = cmCallSelect12.FetchData()

        If cmCallSelect12.HasMoreRows Then
            RcdFound34 = 1
            rowCall("callID") = dsDefault.Db.GetInt64(CallSelect12, 0)
            rowCall("CallDate") = dsDefault.Db.GetDateTime(CallSelect12, 1)
            rowCall("CallEnquiry") = dsDefault.Db.GetString(CallSelect12, 2)
            rowCall("CallNotes") = dsDefault.Db.GetString(CallSelect12, 3)
            rowCall("CustomerID") = dsDefault.Db.GetInt64(CallSelect12, 4)
            rowCall("CallCompletedDate") = dsDefault.Db.GetDateTime(CallSelect12, 5)
            rowCall("CallPendingDate") = dsDefault.Db.GetDateTime(CallSelect12, 6)
            rowCall("CallFollowupDate") = dsDefault.Db.GetDateTime(CallSelect12, 7)
            rowCall("CallContactPhone") = dsDefault.Db.GetString(CallSelect12, 8)
            rowCall("CallContactFax") = dsDefault.Db.GetString(CallSelect12, 9)
            rowCall("CallContactMobile") = dsDefault.Db.GetString(CallSelect12, 10)
            rowCall("CallContactEmail") = dsDefault.Db.GetString(CallSelect12, 11)
            rowCall("CallReferralID") = dsDefault.Db.GetInt64(CallSelect12, 12)
            rowCall("CallPriorityID") = dsDefault.Db.GetInt64(CallSelect12, 13)
            rowCall("CallStatusID") = dsDefault.Db.GetInt64(CallSelect12, 14)
            rowCall("UserID") = dsDefault.Db.GetInt64(CallSelect12, 15)
            rowCall("xUserLoggedByUserID") = dsDefault.Db.GetInt64(CallSelect12, 16)
            rowCall("ContactID") = dsDefault.Db.GetInt64(CallSelect12, 17)
            rowCall("CompanyTradeAsID") = dsDefault.Db.GetInt64(CallSelect12, 18)
            rowCall("CallEnquiryTypeID") = dsDefault.Db.GetInt64(CallSelect12, 19)
            ' Gx_mode is saved in sMode34 and set to Select while LoadCall runs, then restored, so
            ' a pending Insert, Update or Delete mode survives the lookup.
            sMode34 = Gx_mode
            Gx_mode = StatementType.Select
            LoadCall()
            Gx_mode = sMode34
        Else
            RcdFound34 = 0
        End If
        CallSelect12.Close()
    End Sub


    ''' <summary>
    ''' Re-reads the stored row under UPDLOCK and compares every column with the originals that
    ''' ReadRowCall captured. The check is skipped for Insert mode, where no stored row exists yet.
    ''' A locked row throws CallDataLockedException, and a missing row or any differing value throws
    ''' CallDataChangedException. SQL Server holds the update lock until the surrounding transaction
    ''' ends, so the row cannot change between this check and the UPDATE or DELETE that follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyCall()
        If Gx_mode <> StatementType.Insert Then
            cmCallSelect12 = connDefault.GetCommand("SELECT [callID], [CallDate], [CallEnquiry], [CallNotes], [CustomerID], [CallCompletedDate], [CallPendingDate], [CallFollowupDate], [CallContactPhone], [CallContactFax], [CallContactMobile], [CallContactEmail], [CallReferralID], [CallPriorityID], [CallStatusID], [UserID], [xUserLoggedByUserID] AS xUserLoggedByUserID, [ContactID], [CompanyTradeAsID], [CallEnquiryTypeID] FROM [Call] WITH (UPDLOCK) WHERE [callID] = @callID ", False)
            If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
                cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@callID", DbType.Int64))
            End If
            cmCallSelect12.SetParameter(0, rowCall("callID"))
            CallSelect12 = cmCallSelect12.FetchData()

            If cmCallSelect12.Locked Then
                CallSelect12.Close()
                Throw New CallDataLockedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("Call")))
            End If
            _Condition = False
            ' The comparison is split over four If statements that pass their result on through
            ' _Condition. The first clause tests HasMoreRows, so a missing row short-circuits
            ' before any column is read. Example: if another session changed CallStatusID from 3
            ' to 4 after the load, the original 3 fails Equals against 4 in the third test, and
            ' the last test throws.
            If (Not cmCallSelect12.HasMoreRows) OrElse (Not Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(m__CallDateOriginal, dsDefault.Db.GetDateTime(CallSelect12, 1))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallEnquiryOriginal, dsDefault.Db.GetString(CallSelect12, 2))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallNotesOriginal, dsDefault.Db.GetString(CallSelect12, 3))) OrElse (Not m__CustomerIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 4))) OrElse (Not Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(m__CallCompletedDateOriginal, dsDefault.Db.GetDateTime(CallSelect12, 5))) Then
                _Condition = True
            End If
            If _Condition OrElse (Not Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(m__CallPendingDateOriginal, dsDefault.Db.GetDateTime(CallSelect12, 6))) OrElse (Not Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(m__CallFollowupDateOriginal, dsDefault.Db.GetDateTime(CallSelect12, 7))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallContactPhoneOriginal, dsDefault.Db.GetString(CallSelect12, 8))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallContactFaxOriginal, dsDefault.Db.GetString(CallSelect12, 9))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallContactMobileOriginal, dsDefault.Db.GetString(CallSelect12, 10))) Then
                _Condition = True
            End If
            If _Condition OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__CallContactEmailOriginal, dsDefault.Db.GetString(CallSelect12, 11))) OrElse (Not m__CallReferralIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 12))) OrElse (Not m__CallPriorityIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 13))) OrElse (Not m__CallStatusIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 14))) OrElse (Not m__UserIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 15))) Then
                _Condition = True
            End If
            If _Condition OrElse (Not m__xUserLoggedByUserIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 16))) OrElse (Not m__ContactIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 17))) OrElse (Not m__CompanyTradeAsIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 18))) OrElse (Not m__CallEnquiryTypeIDOriginal.Equals(dsDefault.Db.GetInt64(CallSelect12, 19))) Then
                CallSelect12.Close()
                Throw New CallDataChangedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("Call")))
            End If
            CallSelect12.Close()
        End If
    End Sub


    ''' <summary>
    ''' Step order: the concurrency check (a no-op in Insert mode), the logging-user check,
    ''' CallUpdating, then the INSERT batch. The batch ends with SELECT SCOPE_IDENTITY(), whose SQL
    ''' type is numeric, so the value is read with GetDecimal and converted to Long to become the
    ''' row's callID.
    ''' </summary>
    Private Sub InsertCall()
        CheckOptimisticConcurrencyCall()
        CheckExtendedTableCall()
        AfterConfirmCall()
        Dim CallSelect11 As IDataReader
        Dim cmCallSelect11 As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [Call] ([CallDate], [CallEnquiry], [CallNotes], [CustomerID], [CallCompletedDate], [CallPendingDate], [CallFollowupDate], [CallContactPhone], [CallContactFax], [CallContactMobile], [CallContactEmail], [CallReferralID], [CallPriorityID], [CallStatusID], [UserID], [xUserLoggedByUserID], [ContactID], [CompanyTradeAsID], [CallEnquiryTypeID]) VALUES (@CallDate, @CallEnquiry, @CallNotes, @CustomerID, @CallCompletedDate, @CallPendingDate, @CallFollowupDate, @CallContactPhone, @CallContactFax, @CallContactMobile, @CallContactEmail, @CallReferralID, @CallPriorityID, @CallStatusID, @UserID, @xUserLoggedByUserID, @ContactID, @CompanyTradeAsID, @CallEnquiryTypeID); SELECT SCOPE_IDENTITY()", False)
        ' The order in which the parameters are added must match the indexes 0 to 18 used by
        ' SetParameter below. Adding or reordering a column means changing both lists and the SQL
        ' text together.
        If cmCallSelect11.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallDate", DbType.DateTime))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiry", DbType.AnsiString, 256))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallNotes", DbType.AnsiString))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CustomerID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallCompletedDate", DbType.DateTime))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPendingDate", DbType.DateTime))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallFollowupDate", DbType.DateTime))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactPhone", DbType.AnsiString, 256))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactFax", DbType.AnsiString, 256))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactMobile", DbType.AnsiString, 256))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactEmail", DbType.AnsiString, 256))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
            cmCallSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
        End If
        ' The ForeignKeyError and DupKey bits are the failures that the code below reads back from
        ' the command's flags after FetchData.
        cmCallSelect11.ErrorMask = cmCallSelect11.ErrorMask Or ErrorMask.ForeignKeyError
        cmCallSelect11.ErrorMask = cmCallSelect11.ErrorMask Or ErrorMask.DuplicateKey
        cmCallSelect11.SetParameterDateTimeObject(0, rowCall("CallDate"))
        cmCallSelect11.SetParameter(1, rowCall("CallEnquiry"))
        cmCallSelect11.SetParameter(2, rowCall("CallNotes"))
        cmCallSelect11.SetParameter(3, rowCall("CustomerID"))
        cmCallSelect11.SetParameterDateTimeObject(4, rowCall("CallCompletedDate"))
        cmCallSelect11.SetParameterDateTimeObject(5, rowCall("CallPendingDate"))
        cmCallSelect11.SetParameterDateTimeObject(6, rowCall("CallFollowupDate"))
        cmCallSelect11.SetParameter(7, rowCall("CallContactPhone"))
        cmCallSelect11.SetParameter(8, rowCall("CallContactFax"))
        cmCallSelect11.SetParameter(9, rowCall("CallContactMobile"))
        cmCallSelect11.SetParameter(10, rowCall("CallContactEmail"))
        cmCallSelect11.SetParameter(11, rowCall("CallReferralID"))
        cmCallSelect11.SetParameter(12, rowCall("CallPriorityID"))
        cmCallSelect11.SetParameter(13, rowCall("CallStatusID"))
        cmCallSelect11.SetParameter(14, rowCall("UserID"))
        cmCallSelect11.SetParameter(15, rowCall("xUserLoggedByUserID"))
        cmCallSelect11.SetParameter(16, rowCall("ContactID"))
        cmCallSelect11.SetParameter(17, rowCall("CompanyTradeAsID"))
        cmCallSelect11.SetParameter(18, rowCall("CallEnquiryTypeID"))
        CallSelect11 = cmCallSelect11.FetchData()

        ' The new key is read only when neither flag is set; after a failed insert there is no
        ' identity row to read.
        If Not (cmCallSelect11.ForeignKeyError OrElse cmCallSelect11.DupKey) Then
            rowCall.callID = CType(CallSelect11.GetDecimal(0), Long)
            CallSelect11.Close()
        End If

        ' A foreign-key failure ends in an exception from CheckIntegrityErrorsCall, so the
        ' duplicate-key test and CallUpdated are not reached on that path.
        If cmCallSelect11.ForeignKeyError Then
            CheckIntegrityErrorsCall()
        End If

        If cmCallSelect11.DupKey Then
            Throw New ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "A row with the same key already exists in {0}.", resourceManagerTables.GetString("Call")))
        End If

        ' The event carries the row with its database-assigned callID.
        OnCallUpdated(New CallEventArgs(rowCall, StatementType.Insert))

        EndLevelCall()
    End Sub


    ''' <summary>
    ''' Runs the same checks and event as InsertCall, then writes all 19 data columns by callID.
    ''' Only the foreign-key bit is masked, since the key itself is not changed. Handlers of
    ''' CallUpdating can still alter rowCall, because the parameters are read from it afterwards.
    ''' </summary>
    Private Sub UpdateCall()
        Dim cmUpdate As ReadWriteCommand

        CheckOptimisticConcurrencyCall()
        CheckExtendedTableCall()
        AfterConfirmCall()
        cmUpdate = connDefault.GetCommand("UPDATE [Call] SET [CallDate]=@CallDate, [CallEnquiry]=@CallEnquiry, [CallNotes]=@CallNotes, [CustomerID]=@CustomerID, [CallCompletedDate]=@CallCompletedDate, [CallPendingDate]=@CallPendingDate, [CallFollowupDate]=@CallFollowupDate, [CallContactPhone]=@CallContactPhone, [CallContactFax]=@CallContactFax, [CallContactMobile]=@CallContactMobile, [CallContactEmail]=@CallContactEmail, [CallReferralID]=@CallReferralID, [CallPriorityID]=@CallPriorityID, [CallStatusID]=@CallStatusID, [UserID]=@UserID, [xUserLoggedByUserID]=@xUserLoggedByUserID, [ContactID]=@ContactID, [CompanyTradeAsID]=@CompanyTradeAsID, [CallEnquiryTypeID]=@CallEnquiryTypeID  WHERE [callID] = @callID", False)
        If cmUpdate.IDbCommand.Parameters.Count = 0 Then
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallDate", DbType.DateTime))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiry", DbType.AnsiString, 256))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallNotes", DbType.AnsiString))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CustomerID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallCompletedDate", DbType.DateTime))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPendingDate", DbType.DateTime))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallFollowupDate", DbType.DateTime))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactPhone", DbType.AnsiString, 256))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactFax", DbType.AnsiString, 256))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactMobile", DbType.AnsiString, 256))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallContactEmail", DbType.AnsiString, 256))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
            ' @callID is added last, so it is parameter index 19, matching the WHERE clause at the
            ' end of the SQL.
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@callID", DbType.Int64))
        End If
        cmUpdate.ErrorMask = cmUpdate.ErrorMask Or ErrorMask.ForeignKeyError
        cmUpdate.SetParameterDateTimeObject(0, rowCall("CallDate"))
        cmUpdate.SetParameter(1, rowCall("CallEnquiry"))
        cmUpdate.SetParameter(2, rowCall("CallNotes"))
        cmUpdate.SetParameter(3, rowCall("CustomerID"))
        cmUpdate.SetParameterDateTimeObject(4, rowCall("CallCompletedDate"))
        cmUpdate.SetParameterDateTimeObject(5, rowCall("CallPendingDate"))
        cmUpdate.SetParameterDateTimeObject(6, rowCall("CallFollowupDate"))
        cmUpdate.SetParameter(7, rowCall("CallContactPhone"))
        cmUpdate.SetParameter(8, rowCall("CallContactFax"))
        cmUpdate.SetParameter(9, rowCall("CallContactMobile"))
        cmUpdate.SetParameter(10, rowCall("CallContactEmail"))
        cmUpdate.SetParameter(11, rowCall("CallReferralID"))
        cmUpdate.SetParameter(12, rowCall("CallPriorityID"))
        cmUpdate.SetParameter(13, rowCall("CallStatusID"))
        cmUpdate.SetParameter(14, rowCall("UserID"))
        cmUpdate.SetParameter(15, rowCall("xUserLoggedByUserID"))
        cmUpdate.SetParameter(16, rowCall("ContactID"))
        cmUpdate.SetParameter(17, rowCall("CompanyTradeAsID"))
        cmUpdate.SetParameter(18, rowCall("CallEnquiryTypeID"))
        cmUpdate.SetParameter(19, rowCall("callID"))
        ' No affected-row count is checked; the row's existence was already confirmed under the
        ' update lock by CheckOptimisticConcurrencyCall.
        cmUpdate.ExecuteStmt()

        If cmUpdate.ForeignKeyError Then
            CheckIntegrityErrorsCall()
        End If

        OnCallUpdated(New CallEventArgs(rowCall, StatementType.Update))

        EndLevelCall()
    End Sub

    ''' <summary>
    ''' Works on the detached copy that ReadRowCall made. Gx_mode is set to Delete before the
    ''' concurrency check so that the check runs and the events report a deletion. A foreign-key
    ''' error from the database raises the generic ForeignKeyNotFoundException rather than a
    ''' table-specific one.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyCall()
        OnDeleteControlsCall()
        AfterConfirmCall()
        Dim cmDeleteCall As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [Call]  WHERE [callID] = @callID", False)
        If cmDeleteCall.IDbCommand.Parameters.Count = 0 Then
            cmDeleteCall.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@callID", DbType.Int64))
        End If
        cmDeleteCall.ErrorMask = cmDeleteCall.ErrorMask Or ErrorMask.ForeignKeyError
        cmDeleteCall.SetParameter(0, rowCall("callID"))
        cmDeleteCall.ExecuteStmt()

        If cmDeleteCall.ForeignKeyError Then
            Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
        End If

        OnCallUpdated(New CallEventArgs(rowCall, StatementType.Delete))

        ' Marks the copy as deleted. The table's own row was already in its deleted state, and
        ' Update's AcceptChanges removes it from the set.
        rowCall.Delete()
        ' Gx_mode is saved in sMode34 around EndLevelCall and restored afterwards, with Delete as
        ' the mode while it runs.
        sMode34 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelCall()
        Gx_mode = sMode34
    End Sub

    ''' <summary>
    ''' Refreshes the logger's name on the row before CallUpdating is raised for a delete. A missing
    ''' user is tolerated here, unlike on insert and update.
    ''' </summary>
    Private Sub OnDeleteControlsCall()
		cmCallSelect3 = connDefault.GetCommand("SELECT [UserName] AS xUserLoggedByUserName FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @xUserLoggedByUserID ", False)
		If cmCallSelect3.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
		End If
		cmCallSelect3.SetParameter(0, rowCall("xUserLoggedByUserID"))
		CallSelect3 = cmCallSelect3.FetchData()
		
		If cmCallSelect3.HasMoreRows Then
            rowCall("xUserLoggedByUserName") = dsDefault.Db.GetString(CallSelect3, 0)
		End If
		
		CallSelect3.Close()
	End Sub
	
	''' <summary>
	''' Clears IsModified after each completed write.
	''' </summary>
	Private Sub EndLevelCall()
		IsModified = 0
	End Sub
	
	''' <summary>
	''' Filter clause of the most recent Scan method; Initialize resets it to empty.
	''' </summary>
	Private m_WhereString As String
	
	''' <summary>
	''' All Scan methods share this shape: set the WHERE clause, pick one of three SELECT forms from
	''' startRow and maxRows, bind the filter from rowCall, open the reader and hand over to
	''' ScanLoadCall and LoadDataCall. The query joins xUsers to supply the logger's name in the
	''' same pass.
	''' </summary>
	Private Sub ScanBycallID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[callID] = @callID"
		
		' Example: maxRows -1 gives the full ordered list; startRow 0 with maxRows 5 gives TOP 5;
		' startRow 10 with maxRows 5 gives row numbers 11 to 15 through ROW_NUMBER. Only these
		' integers are concatenated into the text, and the filter value is bound as a parameter.
		If maxRows >= 0 Then
			If startRow = 0 Then
				' The left join to xUsers supplies the logger name; calls without a logging user are
				' returned with an empty name.
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				' The derived table adds DK_PAGENUM after the 21 selected columns. ScanLoadCall
				' reads only indexes 0 to 20, so the extra column is ignored.
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@callID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.callID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		' Reset before ScanLoadCall, which sets it to 1 only when the reader has a current row;
		' LoadDataCall then loops while it stays at 1.
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Same shapes as ScanBycallID, filtered on CallEnquiryTypeID, with the value taken from the
	''' seeded rowCall.
	''' </summary>
	Private Sub ScanByCallEnquiryTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[CallEnquiryTypeID] = @CallEnquiryTypeID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.CallEnquiryTypeID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Filters on the column that the join uses, so every returned call belongs to that one logging
	''' user.
	''' </summary>
	Private Sub ScanByxUserLoggedByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[xUserLoggedByUserID] = @xUserLoggedByUserID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.xUserLoggedByUserID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Same query shapes, filtered on CompanyTradeAsID from the seeded rowCall.
	''' </summary>
	Private Sub ScanByCompanyTradeAsID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[CompanyTradeAsID] = @CompanyTradeAsID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.CompanyTradeAsID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Same query shapes, filtered on ContactID from the seeded rowCall.
	''' </summary>
	Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[ContactID] = @ContactID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.ContactID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Filters on TM1.[UserID]; the joined T2.[UserID] only supplies the logger's name and plays no
	''' part in the filter.
	''' </summary>
	Private Sub ScanByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[UserID] = @UserID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.UserID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Same query shapes, filtered on CallReferralID from the seeded rowCall.
	''' </summary>
	Private Sub ScanByCallReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[CallReferralID] = @CallReferralID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.CallReferralID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Same query shapes, filtered on CallPriorityID from the seeded rowCall.
	''' </summary>
	Private Sub ScanByCallPriorityID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[CallPriorityID] = @CallPriorityID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.CallPriorityID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Same query shapes, filtered on CallStatusID from the seeded rowCall.
	''' </summary>
	Private Sub ScanByCallStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE TM1.[CallStatusID] = @CallStatusID"
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		If cmCallSelect12.IDbCommand.Parameters.Count = 0 Then
			cmCallSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
		End If
		cmCallSelect12.SetParameter(0, rowCall.CallStatusID)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' With an empty WHERE clause the query covers the whole Call table, and no parameter is added
	''' to the command.
	''' </summary>
	Private Sub ScanStartCall(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = ""
		
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString34 + "  FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID]"
				
			Else 
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[callID] ) AS DK_PAGENUM   FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
				
			End If
			
		Else 
			scmdbuf = "SELECT " + m_SelectString34 + " FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID])" + m_WhereString + " ORDER BY TM1.[callID] "
		End If
		
		cmCallSelect12 = connDefault.GetCommand(scmdbuf, False)
		CallSelect12 = cmCallSelect12.FetchData()
		
		RcdFound34 = 0
		ScanLoadCall()
		LoadDataCall(maxRows)
	End Sub
	
	''' <summary>
	''' Advances the reader and stores the Read result in HasMoreRows, so that ScanLoadCall's test
	''' reflects the new position.
	''' </summary>
	Private Sub ScanNextCall()
		cmCallSelect12.HasMoreRows = CallSelect12.Read
		RcdFound34 = 0
		ScanLoadCall()
	End Sub
	
	''' <summary>
	''' Copies the reader's current row into rowCall, following the column order of
	''' m_SelectString34. It sets Gx_mode to Select and leaves RcdFound34 untouched when the reader
	''' is exhausted.
	''' </summary>
	Private Sub ScanLoadCall()
		Gx_mode = StatementType.Select
		If cmCallSelect12.HasMoreRows Then
			RcdFound34 = 1
			rowCall("callID") = dsDefault.Db.GetInt64(CallSelect12, 0)
			rowCall("CallDate") = dsDefault.Db.GetDateTime(CallSelect12, 1)
			rowCall("CallEnquiry") = dsDefault.Db.GetString(CallSelect12, 2)
			rowCall("CallNotes") = dsDefault.Db.GetString(CallSelect12, 3)
			rowCall("CustomerID") = dsDefault.Db.GetInt64(CallSelect12, 4)
			rowCall("CallCompletedDate") = dsDefault.Db.GetDateTime(CallSelect12, 5)
			rowCall("CallPendingDate") = dsDefault.Db.GetDateTime(CallSelect12, 6)
			rowCall("CallFollowupDate") = dsDefault.Db.GetDateTime(CallSelect12, 7)
			rowCall("CallContactPhone") = dsDefault.Db.GetString(CallSelect12, 8)
			rowCall("CallContactFax") = dsDefault.Db.GetString(CallSelect12, 9)
			rowCall("CallContactMobile") = dsDefault.Db.GetString(CallSelect12, 10)
			rowCall("CallContactEmail") = dsDefault.Db.GetString(CallSelect12, 11)
            rowCall("xUserLoggedByUserName") = dsDefault.Db.GetString(CallSelect12, 12)
			rowCall("CallReferralID") = dsDefault.Db.GetInt64(CallSelect12, 13)
			rowCall("CallPriorityID") = dsDefault.Db.GetInt64(CallSelect12, 14)
			rowCall("CallStatusID") = dsDefault.Db.GetInt64(CallSelect12, 15)
			rowCall("UserID") = dsDefault.Db.GetInt64(CallSelect12, 16)
			rowCall("xUserLoggedByUserID") = dsDefault.Db.GetInt64(CallSelect12, 17)
			rowCall("ContactID") = dsDefault.Db.GetInt64(CallSelect12, 18)
			rowCall("CompanyTradeAsID") = dsDefault.Db.GetInt64(CallSelect12, 19)
			rowCall("CallEnquiryTypeID") = dsDefault.Db.GetInt64(CallSelect12, 20)
            rowCall("xUserLoggedByUserName") = dsDefault.Db.GetString(CallSelect12, 12)
		End If
	End Sub
	
	''' <summary>
	''' Closes the scan reader; LoadDataCall calls it after the loop whether or not any rows were
	''' found.
	''' </summary>
	Private Sub ScanEndCall()
		CallSelect12.Close()
	End Sub

	''' <summary>
	''' Raises CallUpdating with the current mode. It runs before the statement's parameters are
	''' read, so a handler's changes to the row are what gets written.
	''' </summary>
	Private Sub AfterConfirmCall()
        OnCallUpdating(New CallEventArgs(rowCall, Gx_mode))
    End Sub

    ''' <summary>
    ''' A fresh row is needed before each reader row is copied, because ScanLoadCall writes into
    ''' rowCall in place.
    ''' </summary>
    Private Sub CreateNewRowCall()
        rowCall = CallsSet.Call.NewCallRow
    End Sub

    ''' <summary>
    ''' Loads the Call table without a filter. A fresh row is created first, since nothing seeded
    ''' rowCall on this path.
    ''' </summary>
    Private Sub LoadChildCall(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowCall()
        ' BeginLoadData suspends notifications, index maintenance and constraint checks while the
        ' rows are added. EndLoadData re-enables them, and EnforceConstraints is then restored to
        ' the value saved here.
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanStartCall(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState
    End Sub

    ''' <summary>
    ''' Adds reader rows to the table until the reader runs out or maxRows rows are added. A
    ''' negative maxRows never equals count, so it means no limit. Example: three matching rows with
    ''' maxRows -1 are added as counts 1, 2 and 3, then the fourth Read fails and RcdFound34 drops
    ''' to 0; because count is 3, RcdFound34 ends at 1. With no rows, count stays 0 and RcdFound34
    ''' stays 0.
    ''' </summary>
    Private Sub LoadDataCall(ByVal maxRows As Integer)
        Dim count As Integer = 0
        If RcdFound34 <> 0 Then
            ' Reloads the reader's current row into rowCall; the Scan method already loaded it,
            ' and the values are the same.
            ScanLoadCall()
            Do While RcdFound34 <> 0 AndAlso count <> maxRows
                count += 1
                LoadRowCall()
                ' A new row is started after each add so that the next ScanLoadCall does not
                ' overwrite a row already in the table. The last one created is left unattached.
                CreateNewRowCall()
                ScanNextCall()
            Loop
        End If
        If count > 0 Then
            RcdFound34 = 1
        End If
        ScanEndCall()
        ' Afterwards rowCall points at the last row in the table, which can be a row that was
        ' there before when the query returned nothing.
        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapping as LoadChildCall but with no CreateNewRowCall, because the caller has already
    ''' seeded rowCall with the key that ScanBycallID binds.
    ''' </summary>
    Private Sub LoadBycallID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanBycallID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByCallEnquiryTypeID in the same load-data bracket and keeps the row the caller
    ''' seeded.
    ''' </summary>
    Private Sub LoadByCallEnquiryTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByCallEnquiryTypeID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByxUserLoggedByUserID in the same load-data bracket.
    ''' </summary>
    Private Sub LoadByxUserLoggedByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByxUserLoggedByUserID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByCompanyTradeAsID in the same load-data bracket.
    ''' </summary>
    Private Sub LoadByCompanyTradeAsID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByCompanyTradeAsID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByContactID in the same load-data bracket.
    ''' </summary>
    Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByContactID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByUserID in the same load-data bracket.
    ''' </summary>
    Private Sub LoadByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByUserID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByCallReferralID in the same load-data bracket.
    ''' </summary>
    Private Sub LoadByCallReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByCallReferralID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByCallPriorityID in the same load-data bracket.
    ''' </summary>
    Private Sub LoadByCallPriorityID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByCallPriorityID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByCallStatusID in the same load-data bracket.
    ''' </summary>
    Private Sub LoadByCallStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceState As Boolean = CallsSet.EnforceConstraints
        CallsSet.Call.BeginLoadData()
        ScanByCallStatusID(startRow, maxRows)
        CallsSet.Call.EndLoadData()
        CallsSet.EnforceConstraints = enforceState

        If CallsSet.Call.Count > 0 Then
            rowCall = CallsSet.Call(CallsSet.Call.Count - 1)
        End If
    End Sub

	''' <summary>
	''' Attaches the current row to the Call table; this is the only place loaded rows enter the
	''' table.
	''' </summary>
	Private Sub AddRowCall()
		CallsSet.Call.AddCallRow(rowCall)
	End Sub
#End Region


#Region "Events"
    ''' <summary>
    ''' Shared signature for CallUpdating and CallUpdated; the adapter is passed as the sender.
    ''' </summary>
    Public Delegate Sub CallUpdateEventHandler(ByVal sender As Object, ByVal e As CallEventArgs)

    ''' <summary>
    ''' Raised after an INSERT, UPDATE or DELETE statement succeeds, while the Update transaction is
    ''' still open.
    ''' </summary>
    Public Event CallUpdated As CallUpdateEventHandler

    ''' <summary>
    ''' Raised before the statement is sent. For inserts and updates it comes after the logging-user
    ''' check, and for deletes after the concurrency check.
    ''' </summary>
    Public Event CallUpdating As CallUpdateEventHandler

    ''' <summary>
    ''' Carries the row being written and the statement kind. For deletions the row is the detached
    ''' copy made from the original values.
    ''' </summary>
    Public Class CallEventArgs
		Inherits EventArgs
		
		Private m_statementType As StatementType
		Private m_dataRow As CallsDataSet.CallRow
		
		Public Sub New(ByVal row As CallsDataSet.CallRow, ByVal statementType As StatementType)
			MyBase.New()
			m_dataRow = row
			m_statementType = statementType
		End Sub
		
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property
		
		''' <summary>
		''' Replacing Row affects only this event object; the adapter keeps using rowCall and does
		''' not read Row back.
		''' </summary>
		Public Property Row() As CallsDataSet.CallRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As CallsDataSet.CallRow)
				m_dataRow = Value
			End Set
		End Property
	End Class
	
	Private Sub OnCallUpdated(ByVal e As CallEventArgs)
		RaiseEvent CallUpdated(Me, e)
	End Sub
	
	Private Sub OnCallUpdating(ByVal e As CallEventArgs)
		RaiseEvent CallUpdating(Me, e)
	End Sub
#End Region

#Region "ErrorExceptions"
	''' <summary>
	''' Thrown by Fill(dataSet, callID) when no stored row has the key. The protected constructor
	''' serves deserialization under the Serializable attribute.
	''' </summary>
	<Serializable()> _
	Public Class CallNotFoundException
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
		
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	
	
	''' <summary>
	''' Thrown when xUserLoggedByUserID has no xUsers row before a write, and when UserID fails the
	''' lookup after a foreign-key error.
	''' </summary>
	<Serializable()> _
	Public Class xUsersForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	
	
    ''' <summary>
    ''' Thrown when CallReferralID matches no CallReferral row after the database rejected an insert
    ''' or update.
    ''' </summary>
    <Serializable()> _
    Public Class CallReferralForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when CallEnquiryTypeID matches no CallEnquiryType row after a foreign-key error.
    ''' </summary>
    <Serializable()> _
    Public Class CallEnquiryTypeForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when CallPriorityID matches no CallPriority row after a foreign-key error.
    ''' </summary>
    <Serializable()> _
    Public Class CallPriorityForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when CallStatusID matches no CallStatus row after a foreign-key error.
    ''' </summary>
    <Serializable()> _
    Public Class CallStatusForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when ContactID matches no xContacts row after a foreign-key error.
    ''' </summary>
    <Serializable()> _
    Public Class xContactsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when CompanyTradeAsID matches no CompanyTradeAs row after a foreign-key error.
    ''' </summary>
    <Serializable()> _
    Public Class CompanyTradeAsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Has the same simple name as its Deklarit base, so an unqualified ForeignKeyNotFoundException
    ''' inside CallsDataAdapter means this nested class. It is thrown when every reference lookup
    ''' passes after a foreign-key error, and when a DELETE reports one.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	
	''' <summary>
	''' Thrown by CheckOptimisticConcurrencyCall when the command reports the row as locked during
	''' the UPDLOCK read.
	''' </summary>
	<Serializable()> _
	Public Class CallDataLockedException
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
		
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	
	''' <summary>
	''' Thrown by CheckOptimisticConcurrencyCall when the stored row is missing or any column
	''' differs from the value captured at load time.
	''' </summary>
	<Serializable()> _
	Public Class CallDataChangedException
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
		
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
#End Region
End Class

End Namespace
