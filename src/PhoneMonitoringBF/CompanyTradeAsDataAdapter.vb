' Loads and saves rows of the CompanyTradeAs table, whose rows pair a CompanyID with a TradeAsID,
' between SQL Server and a typed CompanyTradeAsDataSet. Every public fill, count and update call
' follows one sequence: InitializeMembers builds a fresh DataStore and resets per-call state, a
' read-write connection is taken under the current transaction, the work runs, and Cleanup
' disposes the store in a Finally block. Reads go through one of three Scan methods that build a
' paged or unpaged SELECT, then LoadDataCompanytradeas copies each reader record into the shared
' rowCompanyTradeAs field and appends it to the table. Update walks the changed rows inside one
' database transaction, checks each against the values it was read with, issues INSERT, UPDATE or
' DELETE, and raises CompanyTradeAsUpdating before and CompanyTradeAsUpdated after each write.
Option Strict Off
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Resources
Imports System.Resources.ResourceManager
Imports System.Threading
Imports System.Web
Imports System.Web.Caching
Imports System.Globalization
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports System.Transactions
Imports System.Data.Common
Imports PhoneMonitoringBF
Namespace PhoneMonitoringBF

''' <summary>
''' Per-call state lives in fields: rowCompanyTradeAs, the command and reader fields, RcdFound37 and
''' Gx_mode are all overwritten by each operation. Running two operations on one instance at the
''' same time would therefore mix their state.
''' </summary>
Public Class CompanyTradeAsDataAdapter	
		Implements IDataAdapter, ICompanyTradeAsDataAdapter
	
''' <summary>
''' Typed dataset the current operation reads into or writes from; each fill or update replaces it
''' with the caller's dataset.
''' </summary>
Private CompanyTradeAsSet As CompanyTradeAsDataSet
''' <summary>
''' Transaction handed to GetReadWriteConnection. It is either set by the caller through the
''' Transaction property or picked up from the thread data slot in Initialize.
''' </summary>
Private daCurrentTransaction As IDbTransaction
''' <summary>
''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
''' setter. Initialize uses it to decide whether to re-read the slot on the next call or keep a
''' caller-supplied transaction.
''' </summary>
Private m_SlotTransaction As Boolean

#Region " Data Set and Tables "
''' <summary>
''' Working row shared by all load and save helpers. Scans write reader values into it,
''' AddRowCompanytradeas appends it, and Update points it at each changed row in turn.
''' </summary>
Private rowCompanyTradeAs As CompanyTradeAsDataSet.CompanyTradeAsRow
#End Region

#Region " Native " 
    ''' <summary>
    ''' Created lazily by GetFillParameters. Once it exists, Fill(dataSet) loads only the row whose
    ''' key is in the first element's Value instead of the whole table.
    ''' </summary>
    Dim fillDataParameters As DbParameter()   
    Sub New()      
	    MyBase.New()
    End Sub

    ''' <summary>
    ''' Runs at the start of each public operation. It builds a new DataStore each time because
    ''' Cleanup disposes the previous one when the operation ends.
    ''' </summary>
    Private Sub InitializeMembers()        
        CompanyTradeAsSet = New CompanyTradeAsDataSet
        ' Resets counters, flags and original-value holders and resolves the transaction before
        ' any connection or command is requested.
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString(), DeklaritTransaction.TransactionSlotName)
    End Sub
	
	''' <summary>
	''' Setting this marks the transaction as caller-owned, so Initialize keeps it instead of
	''' replacing it from the thread slot.
	''' </summary>
	Public Property Transaction as IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.m_SlotTransaction = False
        End Set
    End Property
	
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' Do nothing. Since CompanyTradeAsDataAdapter is a generic adapter suitable for all tables this action is irrelevant.
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' Do nothing. Since CompanyTradeAsDataAdapter is a generic adapter suitable for all tables this action is irrelevant.
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' Always return an empty collection.
            Dim emptyTableMappings As New DataTableMappingCollection()
            Return emptyTableMappings
        End Get
    End Property

    ''' <summary>
    ''' The array is declared with upper bound Tables.Count, which gives one more slot than there
    ''' are tables. With two tables it has three elements: indexes 0 and 1 are filled by CopyTo and
    ''' index 2 stays Nothing. schemaType is not consulted.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' This is a dataset that uses denormalized tables so the defined schema for each table is 
        ' enough, relations must not be considered.
        Dim dataTables(dataSet.Tables.Count) As DataTable ' Leave space for new CompanyTradeAsTable table.
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Reads the CompanyTradeAsID column of the record and delegates to the key-based Fill, so a
    ''' missing row throws the same not-found exception.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As CompanyTradeAsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("CompanyTradeAsID"), Long))
    End Function
    ''' <summary>
    ''' DataRow counterpart of the overload above; the row's CompanyTradeAsID value must convert to
    ''' Long.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As CompanyTradeAsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("CompanyTradeAsID"), Long))
    End Function
    ''' <summary>
    ''' Loads one row by key and turns a miss into CompanyTradeAsNotFoundException. The return value
    ''' is always 0, not a row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As CompanyTradeAsDataSet, ByVal companyTradeAsID As Long) As Integer Implements ICompanyTradeAsDataAdapter.Fill
        If Not FillByCompanyTradeAsID(dataSet, companyTradeAsID) Then
            Throw New CompanyTradeAsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("CompanyTradeAs")))
        End If
        Return 0
    End Function
	''' <summary>
	''' With no fill parameters the whole table is loaded unpaged (startRow 0, maxRows -1). Once
	''' GetFillParameters has created them, the first parameter's Value is parsed as a Long and only
	''' that row is loaded, which throws if the row does not exist.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As CompanyTradeAsDataSet) As Integer Implements ICompanyTradeAsDataAdapter.Fill
		If Not (fillDataParameters Is Nothing)
             ' Value is converted through its string form, so a missing or non-numeric Value
             ' throws here before any database work.
             Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				CompanyTradeAsSet = dataSet
				LoadChildCompanytradeas(0,-1)
				' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat
				' them as inserts.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End if		
		Return 0
    End Function
    ''' <summary>
    ''' Seeds an unattached row with the key so that ScanByCompanyTradeAsID can read the parameter
    ''' value from it. The scan then overwrites that row with the database values and appends it.
    ''' The result comes from RcdFound37, which LoadDataCompanytradeas leaves at 1 when at least one
    ''' row was loaded and at 0 otherwise.
    ''' </summary>
    Public Overridable Function FillByCompanyTradeAsID(ByVal dataSet As CompanyTradeAsDataSet,  ByVal companyTradeAsID As Long) As Boolean Implements ICompanyTradeAsDataAdapter.FillByCompanyTradeAsID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CompanyTradeAsSet = dataSet
        rowCompanyTradeAs = CompanyTradeAsSet.CompanyTradeAs.NewCompanyTradeAsRow()
		rowCompanyTradeAs.CompanyTradeAsID = companyTradeAsID
        Try
			LoadByCompanyTradeAsID(0,-1)
			dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If (RcdFound37 = 0) Then            
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Loads every row for the company. The seeded row only carries CompanyID for the query
    ''' parameter and becomes the first loaded row if any match. Returns 0 however many rows were
    ''' read.
    ''' </summary>
    Public Overridable Overloads Function FillByCompanyID(ByVal dataSet As CompanyTradeAsDataSet,  ByVal companyID As Long) As Integer Implements ICompanyTradeAsDataAdapter.FillByCompanyID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CompanyTradeAsSet = dataSet
        rowCompanyTradeAs = CompanyTradeAsSet.CompanyTradeAs.NewCompanyTradeAsRow()
		rowCompanyTradeAs.CompanyID = companyID
        Try
			LoadByCompanyID(0,-1)
			dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0		
    End Function
    ''' <summary>
    ''' Same as FillByCompanyID but passes startRow and maxRows through to the paged SELECT. For
    ''' example, startRow 20 and maxRows 10 load rows 21 to 30 in CompanyTradeAsID order.
    ''' </summary>
    Public Overridable Overloads Function FillPageByCompanyID(ByVal dataSet As CompanyTradeAsDataSet,  ByVal companyID As Long, startRow As Integer, maxRows As Integer) As Integer Implements ICompanyTradeAsDataAdapter.FillPageByCompanyID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        CompanyTradeAsSet = dataSet
        rowCompanyTradeAs = CompanyTradeAsSet.CompanyTradeAs.NewCompanyTradeAsRow()
		rowCompanyTradeAs.CompanyID = companyID
        Try
			LoadByCompanyID(startRow,maxRows)
			dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0		
    End Function	
    ''' <summary>
    ''' Counts the rows for one company without touching any dataset. InitializeMembers and Cleanup
    ''' bracket the query just as they do for fills.
    ''' </summary>
    Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer Implements ICompanyTradeAsDataAdapter.GetRecordCountByCompanyID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCompanyID(companyID)
        Finally
            Cleanup()
        End Try
    End Function 
	
    Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without waiting on locks held by other transactions, so the count
        ' can include uncommitted rows.
        cmCompanyTradeAsSelect1 = connDefault.GetCommand( _
            "SELECT COUNT(*) FROM [CompanyTradeAs] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", _
            False)
        ' The guard keeps @CompanyID from being added a second time when the returned command
        ' already carries its parameter.
        If cmCompanyTradeAsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmCompanyTradeAsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))                                        
        End If
        cmCompanyTradeAsSelect1.SetParameter(0, companyID)            
        CompanyTradeAsSelect1 = cmCompanyTradeAsSelect1.FetchData()
        ' A NULL in the first column is treated as a count of zero.
        If CompanyTradeAsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = CompanyTradeAsSelect1.GetInt32(0)
        End If
        CompanyTradeAsSelect1.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' IDataAdapter entry point. A typed dataset is filled directly. Any other DataSet gets a
    ''' temporary typed dataset, filled with the whole table or with the single keyed row when fill
    ''' parameters exist, which is then merged into the caller's dataset.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, ICompanyTradeAsDataAdapter.Fill
        CompanyTradeAsSet = TryCast(dataSet, CompanyTradeAsDataSet)
        If Not (CompanyTradeAsSet Is Nothing) Then
            Return Fill(CompanyTradeAsSet)
        Else
            CompanyTradeAsSet = New CompanyTradeAsDataSet()
            Me.Fill(CompanyTradeAsSet)            
            dataSet.Merge(CompanyTradeAsSet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Paged read of the whole table in CompanyTradeAsID order. maxRows -1 means no limit, startRow
    ''' 0 uses TOP, and larger start values use ROW_NUMBER.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As CompanyTradeAsDataSet, startRow As Integer, maxRows As Integer) As Integer Implements ICompanyTradeAsDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		CompanyTradeAsSet = dataSet
        Try
			LoadChildCompanytradeas(startRow,maxRows)			        
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0		
    End Function	
	
    Public Overridable Overloads Function GetRecordCount() As Integer Implements ICompanyTradeAsDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as GetInternalRecordCountByCompanyID but without a filter, so the command needs
    ''' no parameters.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCompanyTradeAsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [CompanyTradeAs] WITH (NOLOCK) ",False)
        CompanyTradeAsSelect2 = cmCompanyTradeAsSelect2.FetchData()
        If CompanyTradeAsSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = CompanyTradeAsSelect2.GetInt32(0)
        End If
        CompanyTradeAsSelect2.Close()
        Return recordCount
    End Function
	
	''' <summary>
	''' Creates the single CompanyTradeAsID parameter on the first call and returns the same array
	''' afterwards. A caller sets its Value to make Fill(dataSet) load one row. The name has no @
	''' prefix because the parameter is never added to a command; Fill only reads it back.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then  
             Dim factory as DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
             Dim dbParam as DbParameter
             dbParam = factory.CreateParameter()
             dbParam.ParameterName = "CompanyTradeAsID"
             dbParam.DbType = DbType.Int64
             fillDataParameters = New DbParameter() {dbParam}		
		End If	
		
        Return fillDataParameters
    End Function	
	
    ''' <summary>
    ''' All changed rows are written inside one connection transaction. Any exception rolls back
    ''' every statement already run and is rethrown, and AcceptChanges is reached only when every
    ''' row succeeded. A dataset that is not a CompanyTradeAsDataSet causes ArgumentException after
    ''' the store has been disposed.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, ICompanyTradeAsDataAdapter.Update
        InitializeMembers()
        CompanyTradeAsSet = TryCast(dataSet, CompanyTradeAsDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (CompanyTradeAsSet Is Nothing) Then            
            Try
                connDefault.BeginTransaction()
                For Each currentRow As CompanyTradeAsDataSet.CompanyTradeAsRow In CompanyTradeAsSet.CompanyTradeAs
                    rowCompanyTradeAs = currentRow
                    ' If row has been modified
                    If (Helpers.IsRowChanged(rowCompanyTradeAs)) Then
                        ' Captures the original column values for the concurrency check and, for a
                        ' deleted row, swaps in a readable copy before the branch below.
                        ReadRowCompanytradeas()
                        If rowCompanyTradeAs.RowState = DataRowState.Added Then
                            InsertCompanytradeas()
                        Else
                            ' _Gxremove was set by ReadRowCompanytradeas from the row's Deleted
                            ' state. Any other changed row that is not newly added is updated.
                            If (_Gxremove) Then
                                Delete()
                            Else
                                UpdateCompanytradeas()
                            End If
                        End If
                    End If                    
                Next currentRow
                ' Row states are cleared only after every row has been written, so a failure part
                ' way through leaves the caller's pending changes in place.
                dataSet.AcceptChanges()
                connDefault.Commit()                
            Catch _e As Exception                
                Me.connDefault.Rollback()                
                Throw (_e)
            Finally
                Me.Cleanup()
            End Try                        
        Else
            Me.Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
		Return 0
    End Function   
	
    Private Sub LoadRowCompanytradeas()               
        AddRowCompanytradeas()
    End Sub

    Private Sub ReadRowCompanytradeas()  
        ' Gx_mode drives both the concurrency check and the statement type reported in the event
        ' arguments for this row.
        Gx_mode = mode.FromRowState(rowCompanyTradeAs.RowState)
        ' Original values exist only for rows that were loaded or accepted. An added row has none,
        ' so its current values are used instead.
        If Not (rowCompanyTradeAs.RowState = DataRowState.Added) Then
		m__TradeAsIDOriginal = rowCompanyTradeAs("TradeAsID",DataRowVersion.Original)
		m__CompanyIDOriginal = rowCompanyTradeAs("CompanyID",DataRowVersion.Original)
   
        Else
        
		m__TradeAsIDOriginal = rowCompanyTradeAs("TradeAsID")
		m__CompanyIDOriginal = rowCompanyTradeAs("CompanyID")
   
		End If
        ' A deleted row's current values cannot be read, so the row is replaced by a copy built
        ' from its original version. Delete then works with that copy.
        _Gxremove = (rowCompanyTradeAs.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            rowCompanyTradeas = CType( DataSetUtil.CloneOriginalDataRow( rowCompanyTradeas ) , _
		    CompanyTradeAsDataSet.CompanyTradeAsRow )
        End If        
    End Sub
    ''' <summary>
    ''' Runs only after a write has reported a foreign-key error. If the CompanyID is missing from
    ''' xCompanies, the specific xCompaniesForeignKeyNotFoundException is thrown. If the company
    ''' does exist, the violation came from a column not checked here, and the generic
    ''' ForeignKeyNotFoundException is thrown instead. Either way this method never returns
    ''' normally.
    ''' </summary>
    Private Sub CheckIntegrityErrorsCompanytradeas()
        Dim cmError As ReadWriteCommand         
        Dim drError As IDataReader
        
		cmError = connDefault.GetCommand("SELECT [CompanyID] FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
        If cmError.IDbCommand.Parameters.Count = 0 Then
            cmError.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))            
        End If
        cmError.SetParameter(0,rowCompanyTradeAs("CompanyID"))
        drError = cmError.FetchData()
     	If Not cmError.HasMoreRows        		
  	        drError.Close()  	        
            Throw New xCompaniesForeignKeyNotFoundException( String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))   		      	    
 		End If		
    	drError.Close()

 		Throw new ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))		
    End Sub
	
    ''' <summary>
    ''' Reads one row by the key held in rowCompanyTradeAs back into that same row and sets
    ''' RcdFound37 to 1 if it was found or 0 if not.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cm As ReadWriteCommand
        Dim dr As IDataReader
        cm = connDefault.GetCommand("SELECT [CompanyTradeAsID], [TradeAsID], [CompanyID] FROM [CompanyTradeAs] WITH (NOLOCK) WHERE [CompanyTradeAsID] = @CompanyTradeAsID ",False)
        
		If cm.IDbCommand.Parameters.Count = 0 Then                        
            cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))            
        End If              
		cm.SetParameter(0, rowCompanyTradeAs("CompanyTradeAsID"))		
        
        dr = cm.FetchData()			
        If (cm.HasMoreRows) Then
            RcdFound37 = 1
			rowCompanyTradeAs("CompanyTradeAsID") = dsDefault.Db.GetInt64(dr,0)
			rowCompanyTradeAs("TradeAsID") = dsDefault.Db.GetInt64(dr,1)
			rowCompanyTradeAs("CompanyID") = dsDefault.Db.GetInt64(dr,2)
         		
            sMode37 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode37
        Else
            RcdFound37 = 0            
        End If        
        dr.Close()  	    	       
    End Sub

	''' <summary>
	''' Column values the row was read with, compared against the database in
	''' CheckOptimisticConcurrencyCompanytradeas. Initialize resets them to placeholder objects.
	''' </summary>
	Dim m__TradeAsIDOriginal As Object
    Dim m__CompanyIDOriginal As Object
   
	''' <summary>
	''' Holds Gx_mode while it is temporarily overwritten.
	''' </summary>
	Dim sMode37 As StatementType 

    ''' <summary>
    ''' Skipped for inserts. Otherwise the row is re-read WITH (UPDLOCK), so it stays locked for the
    ''' rest of the transaction, and both non-key columns are compared with the values captured in
    ''' ReadRowCompanytradeas. A row that is gone, or whose TradeAsID or CompanyID differs, raises
    ''' CompanyTradeAsDataChangedException. For example, a row read with CompanyID 5 that another
    ''' session changed to 6 fails here.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyCompanytradeas()
        If Not (Gx_mode = StatementType.Insert) Then
            Dim dr As IDataReader
            Dim cm As ReadWriteCommand
            cm = connDefault.GetCommand("SELECT [CompanyTradeAsID], [TradeAsID], [CompanyID] FROM [CompanyTradeAs] WITH (UPDLOCK) WHERE [CompanyTradeAsID] = @CompanyTradeAsID ", _
                False)
            If cm.IDbCommand.Parameters.Count = 0 Then                
                cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))                
            End If                  
            cm.SetParameter(0,rowCompanyTradeAs("CompanyTradeAsID"))
            dr = cm.FetchData()
            ' Locked reports that the row could not be locked, which is handled as a separate case
            ' from the row having changed.
            If (cm.Locked) Then
                dr.Close()
                Throw New CompanyTradeAsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("CompanyTradeAs")))
            End If
            
            ' The originals were taken from Int64 DataRow columns, so Equals against the Long
            ' returned by GetInt64 compares by value.
            If Not cm.HasMoreRows OrElse ( m__TradeAsIDOriginal.Equals( dsDefault.Db.GetInt64(dr,1) ) AndAlso m__CompanyIDOriginal.Equals( dsDefault.Db.GetInt64(dr,2) ) ) = False Then
                dr.Close()
                Throw new CompanyTradeAsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("CompanyTradeAs")))    
            End If            
            dr.Close()            
        End If
    End Sub

    ''' <summary>
    ''' Passes the concurrency check, raises Updating, then inserts the two non-key columns and
    ''' reads the new identity back in the same batch.
    ''' </summary>
    Private Sub InsertCompanytradeas()
        CheckOptimisticConcurrencyCompanytradeas()
        
        AfterConfirmCompanytradeas()
        Dim dr As System.Data.IDataReader	
        Dim cm As ReadWriteCommand
		' SCOPE_IDENTITY returns the identity created by this INSERT in the current scope as a
		' decimal, which is why GetDecimal and Convert.ToInt64 are used below.
		cm = connDefault.GetCommand("INSERT INTO [CompanyTradeAs] ([TradeAsID], [CompanyID]) VALUES (@TradeAsID, @CompanyID); SELECT SCOPE_IDENTITY()", _
            False)    
        If cm.IDbCommand.Parameters.Count = 0 Then
            cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradeAsID", DbType.Int64))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))   
        End If        
        ' These bits let the command report foreign-key and duplicate-key failures through
        ' ForeignKeyError and DupKey, which are checked after FetchData.
        cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKey
		cm.ErrorMask = cm.ErrorMask Or ErrorMask.Duplicate
		cm.SetParameter(0,rowCompanyTradeAs("TradeAsID"))
		cm.SetParameter(1,rowCompanyTradeAs("CompanyID"))		
        dr = cm.FetchData()
        
        If Not (cm.ForeignKeyError) AndAlso Not (cm.DupKey) Then
            ' The generated key is written into the row before the events fire, so
            ' CompanyTradeAsUpdated handlers see it.
            rowCompanyTradeAs.CompanyTradeAsID = Convert.ToInt64(dr.GetDecimal(0))
            dr.Close()
        End If		
        If cm.DupKey Then
            dr.Close()
            Throw New ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "A row with the same key already exists in {0}.", resourceManagerTables.GetString("CompanyTradeAs")))
        End If
        ' CheckIntegrityErrorsCompanytradeas always throws, so the Updated event is not raised for
        ' an insert that failed on a foreign key.
        If cm.ForeignKeyError Then
            CheckIntegrityErrorsCompanytradeas()          
        End If
        
        OnCompanyTradeAsUpdated(New CompanyTradeAsEventArgs(rowCompanyTradeAs, StatementType.Insert))            
        EndLevelCompanytradeas()
    End Sub 

    ''' <summary>
    ''' Follows the same flow as the insert: lock and compare, raise Updating, write both columns
    ''' keyed by CompanyTradeAsID, turn a foreign-key failure into an exception, then raise Updated.
    ''' No duplicate-key bit is set because the key itself is not changed.
    ''' </summary>
    Private Sub UpdateCompanytradeas()    
        CheckOptimisticConcurrencyCompanytradeas()
        
        AfterConfirmCompanytradeas()
        Dim cm As ReadWriteCommand        
        cm = connDefault.GetCommand("UPDATE [CompanyTradeAs] SET [TradeAsID]=@TradeAsID, [CompanyID]=@CompanyID  WHERE [CompanyTradeAsID] = @CompanyTradeAsID",False)
        If cm.IDbCommand.Parameters.Count = 0 Then
            cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradeAsID", DbType.Int64))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
        End If               
        cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKey
		cm.SetParameter(0,rowCompanyTradeAs("TradeAsID"))	
		cm.SetParameter(1,rowCompanyTradeAs("CompanyID"))	
		cm.SetParameter(2,rowCompanyTradeAs("CompanyTradeAsID"))			
        cm.ExecuteStmt()
        
		If cm.ForeignKeyError Then
            CheckIntegrityErrorsCompanytradeas()            
        End If
        
        OnCompanyTradeAsUpdated(New CompanyTradeAsEventArgs(rowCompanyTradeAs, StatementType.Update))                
        EndLevelCompanytradeas()
    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete so that the concurrency check runs and the Updating event
    ''' reports a delete.
    ''' </summary>
    Private Sub Delete()
	    Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyCompanytradeas() 
		
        AfterConfirmCompanytradeas()
        Dim cm As ReadWriteCommand
        cm = connDefault.GetCommand("DELETE FROM [CompanyTradeAs]  WHERE [CompanyTradeAsID] = @CompanyTradeAsID",False)
        
		If cm.IDbCommand.Parameters.Count = 0 Then 
            cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
        End If               
        cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKey
		cm.SetParameter(0,rowCompanyTradeAs("CompanyTradeAsID"))		
        cm.ExecuteStmt
        
		' A foreign-key failure on delete means other rows still reference this one.
		' CheckDeleteErrorsCompanytradeas looks for such rows in Call.
		If cm.ForeignKeyError Then
            CheckDeleteErrorsCompanytradeas()            
        End If
        
        OnCompanyTradeAsUpdated(New CompanyTradeAsEventArgs(rowCompanyTradeAs, StatementType.Delete))            			
        ' Deletes the working row, which for a deleted source row is the copy made in
        ' ReadRowCompanytradeas, after the database row is gone and the Updated event has fired.
        rowCompanyTradeAs.Delete
		sMode37 = Gx_mode
		Gx_mode = StatementType.Delete 
        EndLevelCompanytradeas()
		Gx_mode = sMode37
    End Sub

    ''' <summary>
    ''' Throws CallInvalidDeleteException when at least one Call row still points at this
    ''' CompanyTradeAsID. If none is found, it returns and Delete continues.
    ''' </summary>
    Private Sub CheckDeleteErrorsCompanytradeas()
        Dim dr As IDataReader
        Dim cm As ReadWriteCommand
        
		cm = connDefault.GetCommand("SELECT TOP 1 [callID] FROM [Call] WITH (NOLOCK) WHERE [CompanyTradeAsID] = @CompanyTradeAsID ", _
            False)
        If cm.IDbCommand.Parameters.Count = 0 Then           
            cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))                
        End If                  
        cm.SetParameter(0,rowCompanyTradeAs("CompanyTradeAsID"))   
        dr = cm.FetchData()
        If ( cm.HasMoreRows ) Then
            dr.Close()               
            Throw New CallInvalidDeleteException(String.Format(resourceManager.GetString("del"), "Call"))
        End If        
        dr.Close()
         
    End Sub

    ''' <summary>
    ''' Clears the modified flag once a row's write is finished.
    ''' </summary>
    Private Sub EndLevelCompanytradeas()
        IsModified = 0        
    End Sub

    ''' <summary>
    ''' Builds one of three SELECT shapes from startRow and maxRows. maxRows below 0 returns every
    ''' match; startRow 0 uses TOP maxRows; otherwise ROW_NUMBER numbers rows by CompanyTradeAsID
    ''' and keeps positions startRow+1 through startRow+maxRows, so startRow 10 and maxRows 5 keep
    ''' rows 11 to 15. The key is read from rowCompanyTradeAs, which the caller must have seeded.
    ''' </summary>
    Private Sub ScanByCompanyTradeAsID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[CompanyTradeAsID] = @CompanyTradeAsID"        
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' Only the integer page bounds are concatenated into the text; the filter value
                ' goes through the @CompanyTradeAsID parameter.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString37 + "  FROM [CompanyTradeAs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CompanyTradeAsID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString37 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyTradeAsID] ) AS DK_PAGENUM" + "   FROM [CompanyTradeAs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE " + "WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString37 + " FROM [CompanyTradeAs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CompanyTradeAsID] "
        End If
        cmCompanyTradeAsSelect5 = connDefault.GetCommand(scmdbuf,False)
        If cmCompanyTradeAsSelect5.IDbCommand.Parameters.Count = 0 Then            
            cmCompanyTradeAsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))            
        End If        		
		cmCompanyTradeAsSelect5.SetParameter(0,rowCompanyTradeAs("CompanyTradeAsID"))		
        CompanyTradeAsSelect5 = cmCompanyTradeAsSelect5.FetchData()
        ' RcdFound37 is reset here, and ScanLoadCompanytradeas then sets it from whether the
        ' reader returned a first row. LoadDataCompanytradeas relies on that value.
        RcdFound37 = 0                        
        ScanLoadCompanytradeas()                
        LoadDataCompanytradeas(maxRows)        		
    End Sub

    ''' <summary>
    ''' Uses the same three query shapes as ScanByCompanyTradeAsID, filtered on the CompanyID taken
    ''' from the seeded row.
    ''' </summary>
    Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"        
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString37 + "  FROM [CompanyTradeAs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CompanyTradeAsID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString37 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyTradeAsID] ) AS DK_PAGENUM" + "   FROM [CompanyTradeAs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE " + "WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString37 + " FROM [CompanyTradeAs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CompanyTradeAsID] "
        End If
        cmCompanyTradeAsSelect5 = connDefault.GetCommand(scmdbuf,False)
        If cmCompanyTradeAsSelect5.IDbCommand.Parameters.Count = 0 Then            
            cmCompanyTradeAsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))            
        End If        		
		cmCompanyTradeAsSelect5.SetParameter(0,rowCompanyTradeAs("CompanyID"))		
        CompanyTradeAsSelect5 = cmCompanyTradeAsSelect5.FetchData()
        RcdFound37 = 0                        
        ScanLoadCompanytradeas()                
        LoadDataCompanytradeas(maxRows)        		
    End Sub

    ''' <summary>
    ''' Unfiltered form of the scans, so no parameter is added. The paged variants still order by
    ''' CompanyTradeAsID.
    ''' </summary>
    Private Sub ScanStartCompanytradeas(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""        
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString37 + "  FROM [CompanyTradeAs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CompanyTradeAsID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString37 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyTradeAsID] ) AS DK_PAGENUM" + "   FROM [CompanyTradeAs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE " + "WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString37 + " FROM [CompanyTradeAs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[CompanyTradeAsID] "
        End If
        cmCompanyTradeAsSelect5 = connDefault.GetCommand(scmdbuf,False)        
        		
        CompanyTradeAsSelect5 = cmCompanyTradeAsSelect5.FetchData()
        RcdFound37 = 0                        
        ScanLoadCompanytradeas()                
        LoadDataCompanytradeas(maxRows)        		
    End Sub

    ''' <summary>
    ''' Advances the reader and copies the next record into rowCompanyTradeAs. RcdFound37 drops to 0
    ''' at the end of the results.
    ''' </summary>
    Private Sub ScanNextCompanytradeas()
        cmCompanyTradeAsSelect5.HasMoreRows = CompanyTradeAsSelect5.Read()
        RcdFound37 = 0        
        ScanLoadCompanytradeas()        
    End Sub

    ''' <summary>
    ''' Resets Gx_mode to Select. Column indexes 0, 1 and 2 follow the order in m_SelectString37;
    ''' the ROW_NUMBER variant adds DK_PAGENUM as a fourth column, which is never read.
    ''' </summary>
    Private Sub ScanLoadCompanytradeas()		
        Gx_mode = StatementType.Select		
        If (cmCompanyTradeAsSelect5.HasMoreRows) Then
            RcdFound37 = 1
			rowCompanyTradeAs("CompanyTradeAsID") = dsDefault.Db.GetInt64(CompanyTradeAsSelect5,0)
			rowCompanyTradeAs("TradeAsID") = dsDefault.Db.GetInt64(CompanyTradeAsSelect5,1)
			rowCompanyTradeAs("CompanyID") = dsDefault.Db.GetInt64(CompanyTradeAsSelect5,2)
             
        End If        
    End Sub

    ''' <summary>
    ''' Closes the shared reader; every scan path ends here through LoadDataCompanytradeas.
    ''' </summary>
    Private Sub ScanEndCompanytradeas()
        CompanyTradeAsSelect5.Close()        
    End Sub

    ''' <summary>
    ''' Raises CompanyTradeAsUpdating with the current mode just before each write, after the
    ''' concurrency check has passed.
    ''' </summary>
    Private Sub AfterConfirmCompanytradeas()
	    OnCompanyTradeAsUpdating(New CompanyTradeAsEventArgs(rowCompanyTradeAs, Gx_mode))        	 
    End Sub
    Private Sub CreateNewRowCompanytradeas()
        rowCompanyTradeAs = CompanyTradeAsSet.CompanyTradeAs.NewCompanyTradeAsRow()    
    End Sub
    ''' <summary>
    ''' Starts with a fresh row for ScanLoadCompanytradeas to fill. BeginLoadData suspends
    ''' notifications, index upkeep and constraints while rows are added, and EnforceConstraints is
    ''' saved and put back afterwards.
    ''' </summary>
    Private Sub LoadChildCompanytradeas(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowCompanytradeas()
		Dim bEnforceConstraints As Boolean = CompanyTradeAsSet.EnforceConstraints
		CompanyTradeAsSet.CompanyTradeAs.BeginLoadData()
        ScanStartCompanytradeas(startRow,maxRows)
	    CompanyTradeAsSet.CompanyTradeAs.EndLoadData()
		CompanyTradeAsSet.EnforceConstraints = bEnforceConstraints		
    End Sub

    ''' <summary>
    ''' The scan has already read the first record. It is copied again, then each pass appends the
    ''' filled row, starts a new one and advances the reader. The loop ends when the reader is
    ''' exhausted or maxRows rows have been added; with maxRows -1 the count never matches, so all
    ''' rows load. For example, maxRows 2 with 5 matching rows adds two rows and leaves the rest
    ''' unread.
    ''' </summary>
    Private Sub LoadDataCompanytradeas(ByVal maxRows As Integer)
        Dim rowsLoaded As Integer = 0
        If (RcdFound37 <> 0) Then
            ScanLoadCompanytradeas()
            Do While (RcdFound37 <> 0 AndAlso rowsLoaded <> maxRows)                
                rowsLoaded = rowsLoaded + 1
                LoadRowCompanytradeas()
                CreateNewRowCompanytradeas()
                ScanNextCompanytradeas()
            Loop
        End If
        ' Leaves RcdFound37 at 1 whenever any row was added, even though the last ScanNext set it
        ' to 0, so FillByCompanyTradeAsID can report success.
        If (rowsLoaded > 0) Then
            RcdFound37 = 1
        End If
        ScanEndCompanytradeas()
		' Points the working row back at the last added row instead of the empty row created by
		' the final pass.
		If CompanyTradeAsSet.CompanyTradeAs.Count > 0 Then
			rowCompanyTradeAs = CompanyTradeAsSet.CompanyTradeAs(CompanyTradeAsSet.CompanyTradeAs.Count - 1)	
		End If
    End Sub

''' <summary>
''' Wraps ScanByCompanyTradeAsID in BeginLoadData and EndLoadData and restores EnforceConstraints,
''' like LoadChildCompanytradeas. It keeps the caller's seeded row as the first row to fill.
''' </summary>
Private Sub LoadByCompanyTradeAsID(ByVal startRow As Integer, ByVal maxRows As Integer)    
		Dim bEnforceConstraints As Boolean = CompanyTradeAsSet.EnforceConstraints
		CompanyTradeAsSet.CompanyTradeAs.BeginLoadData()
        ScanByCompanyTradeAsID(startRow,maxRows)
		CompanyTradeAsSet.CompanyTradeAs.EndLoadData()
		CompanyTradeAsSet.EnforceConstraints = bEnforceConstraints
		If CompanyTradeAsSet.CompanyTradeAs.Count > 0 Then
			rowCompanyTradeAs = CompanyTradeAsSet.CompanyTradeAs(CompanyTradeAsSet.CompanyTradeAs.Count - 1)	
		End If		
    End Sub    	
	
''' <summary>
''' Same wrapper around ScanByCompanyID, again filling the caller's seeded row first.
''' </summary>
Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)    
		Dim bEnforceConstraints As Boolean = CompanyTradeAsSet.EnforceConstraints
		CompanyTradeAsSet.CompanyTradeAs.BeginLoadData()
        ScanByCompanyID(startRow,maxRows)
		CompanyTradeAsSet.CompanyTradeAs.EndLoadData()
		CompanyTradeAsSet.EnforceConstraints = bEnforceConstraints
		If CompanyTradeAsSet.CompanyTradeAs.Count > 0 Then
			rowCompanyTradeAs = CompanyTradeAsSet.CompanyTradeAs(CompanyTradeAsSet.CompanyTradeAs.Count - 1)	
		End If		
    End Sub    	
	
    ''' <summary>
    ''' Appends the working row to the table. Every caller hands in a row obtained from
    ''' NewCompanyTradeAsRow that is not yet attached.
    ''' </summary>
    Private Sub AddRowCompanytradeas()
        CompanyTradeAsSet.CompanyTradeAs.AddCompanyTradeAsRow(rowCompanyTradeAs)
    End Sub
#End Region

#Region " Events "		
	''' <summary>
	''' Handler signature shared by the Updating and Updated events.
	''' </summary>
	Public Delegate Sub CompanyTradeAsUpdateEventHandler(ByVal sender As Object, ByVal e As CompanyTradeAsEventArgs)

	'Notifies Public Updated Start Event 
	Public Event CompanyTradeAsUpdated As CompanyTradeAsUpdateEventHandler
    ''' <summary>
    ''' Raised after a row's INSERT, UPDATE or DELETE has run but while the transaction is still
    ''' open, so a later failure in Update still rolls that change back.
    ''' </summary>
    Private Sub OnCompanyTradeAsUpdated(ByVal e As CompanyTradeAsEventArgs)
        RaiseEvent CompanyTradeAsUpdated(Me, e)
    End Sub

	'Notifies Public Updating Start Event 
	Public Event CompanyTradeAsUpdating As CompanyTradeAsUpdateEventHandler
	''' <summary>
	''' Raised before the write with the row and its mode. Handlers run inside the open transaction.
	''' </summary>
	Private Sub OnCompanyTradeAsUpdating(ByVal e As CompanyTradeAsEventArgs)
        'Invokes the delegates. 
        RaiseEvent CompanyTradeAsUpdating(Me, e)
    End Sub
			
''' <summary>
''' Event payload carrying the row being written and whether it is an insert, update or delete. A
''' handler may replace Row, but the adapter never reads it back and keeps using its own reference.
''' </summary>
Public Class CompanyTradeAsEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As CompanyTradeAsDataSet.CompanyTradeAsRow
        Public Sub New(ByVal row As CompanyTradeAsDataSet.CompanyTradeAsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As CompanyTradeAsDataSet.CompanyTradeAsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As CompanyTradeAsDataSet.CompanyTradeAsRow)
                m_dataRow = Value
            End Set
        End Property
 
End Class
		
#End Region

#Region " Custom Exceptions "
    ''' <summary>
    ''' Thrown by the key-based Fill when no row has the requested CompanyTradeAsID.
    ''' </summary>
    <Serializable()> _
    Public Class CompanyTradeAsNotFoundException
        Inherits DataNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>
        ''' Constructor used when the exception is deserialized.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
	
''' <summary>
''' Thrown when a written CompanyID has no matching row in xCompanies.
''' </summary>
<Serializable()> _
Public Class  xCompaniesForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
''' <summary>
''' Generic foreign-key failure, used when the CompanyID check passes. It inherits the Deklarit
''' class of the same name.
''' </summary>
<Serializable()> _
Public Class  ForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class

	    ''' <summary>
	    ''' Thrown when the concurrency read reports the row as locked.
	    ''' </summary>
	    <Serializable()> _
    Public Class CompanyTradeAsDataLockedException
        Inherits DataLockedException

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored row is missing or differs from the values it was read with.
    ''' </summary>
    <Serializable()> _
    Public Class CompanyTradeAsDataChangedException
        Inherits DataChangedException

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
	
''' <summary>
''' Thrown when a delete is refused because Call rows still reference the CompanyTradeAs row.
''' </summary>
<Serializable()> _
Public Class  CallInvalidDeleteException
    Inherits InvalidDeleteException
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
#End Region        

    ''' <summary>
    ''' Disposes the DataStore created by InitializeMembers. Every public operation reaches this in
    ''' a Finally block, and Update also calls it before throwing for a wrong dataset type.
    ''' </summary>
    Protected Sub Cleanup()         
        dsDefault.Dispose()
    End Sub	

    ''' <summary>
    ''' Per-call reset. The transaction is replaced from the named thread slot when none is set or
    ''' when the current one also came from that slot, so a transaction placed in the slot later is
    ''' picked up on the next call. A transaction set through the Transaction property is kept.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())  
        RcdFound37 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__TradeAsIDOriginal = New Object
        m__CompanyIDOriginal = New Object
        IsModified = 0
        m_WhereString= ""
        If (Transaction Is Nothing OrElse m_SlotTransaction) Then
        ' Assigning through the property clears m_SlotTransaction, which is why the next line sets
        ' it back to True.
        Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        m_SlotTransaction = True
        End If
  
    End Sub
    
    ''' <summary>
    ''' Column list shared by every scan; its order fixes the reader indexes 0 to 2 used in
    ''' ScanLoadCompanytradeas.
    ''' </summary>
    Private ReadOnly m_SelectString37 As String = "TM1.[CompanyTradeAsID], TM1.[TradeAsID], TM1.[CompanyID]"
    
    #Region " Members "
    ''' <summary>
    ''' 1 when the last scan or key lookup produced a record, otherwise 0.
    ''' </summary>
    Private RcdFound37 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being saved is a deleted row.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Recreated on each call by InitializeMembers and disposed by Cleanup.
    ''' </summary>
    Private dsDefault As DataStore    
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
        
    Private cmCompanyTradeAsSelect1 As ReadWriteCommand	       
    Private CompanyTradeAsSelect1 As IDataReader
    Private cmCompanyTradeAsSelect2 As ReadWriteCommand	       
    Private CompanyTradeAsSelect2 As IDataReader
    ''' <summary>
    ''' Command and reader shared by all scan methods, so only one scan can be open at a time.
    ''' </summary>
    Private cmCompanyTradeAsSelect5 As ReadWriteCommand	       
    Private CompanyTradeAsSelect5 As IDataReader
	
    ''' <summary>
    ''' Statement kind for the row in hand: Select during scans, set from the row state in Update,
    ''' and forced to Delete in Delete.
    ''' </summary>
    Private Gx_mode As StatementType   
#End Region
#Region " Savepoint "
#End Region


End Class
End Namespace
