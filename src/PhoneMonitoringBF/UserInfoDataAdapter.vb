' Loads and saves rows of the UserInfo table between a SQL Server database and a typed
' UserInfoDataSet, implementing IDataAdapter over the Deklarit data layer. Every public entry
' point builds a fresh DataStore through InitializeMembers, takes a connection bound to the
' current transaction, works through the shared row cursor rowUserInfo and disposes the store in
' Cleanup. Reads build SELECT text in the Scan methods, which copy reader columns into rowUserInfo
' and add one table row per result record. Update walks the changed rows inside one database
' transaction, checks each non-insert row against the stored values, then runs INSERT, UPDATE or
' DELETE, raising UserInfoUpdating before and UserInfoUpdated after each statement.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Resources

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Data.DataUtil
Imports Deklarit.Security


Namespace PhoneMonitoringBF
	''' <summary>
	''' Holds per-call state in fields, so one instance must not run two calls at the same time;
	''' each public method reinitializes that state and disposes its DataStore before returning.
	''' </summary>
	Public Class UserInfoDataAdapter
		Implements System.Data.IDataAdapter, IUserInfoDataAdapter

		''' <summary>
		''' Typed data set the current call reads into or writes from; public methods replace it
		''' with the caller's set.
		''' </summary>
		Private UserInfoSet 				As UserInfoDataSet
		''' <summary>
		''' Transaction that connections are enlisted in; Nothing means none unless Initialize finds
		''' one in the thread's named data slot.
		''' </summary>
		Dim daCurrentTransaction As IDbTransaction
		''' <summary>
		''' True when daCurrentTransaction was taken from the thread data slot, so Initialize may
		''' refresh it on the next call; setting Transaction directly clears it and the explicit
		''' transaction is kept.
		''' </summary>
		Private m_SlotTransaction As Boolean
		''' <summary>
		''' Working row shared by all private methods: a detached key-carrying row for lookups, the
		''' row being filled during scans, and the row being written during Update.
		''' </summary>
		Private rowUserInfo					As UserInfoDataSet.UserInfoRow
		''' <summary>
		''' Created lazily by GetFillParameters; once it exists, Fill(UserInfoDataSet) loads the
		''' single record whose key is in element 0's Value.
		''' </summary>
		Private fillDataParameters 			As DbParameter()
		''' <summary>
		''' Column order here fixes the reader ordinals 0 to 6 read in ScanLoadUserinfo, so a column
		''' added or moved must be matched there.
		''' </summary>
		Private ReadOnly m_SelectString36 	As String = "TM1.[UserInfoID], TM1.[UserInfoEmail], TM1.[UserInfoIsSendNotification], TM1.[UserInfoFirstName], TM1.[UserInfoLastName], TM1.[UserInfoEnableDesktopAlert], TM1.[UserID]" 
		
		Public Delegate Sub UserInfoUpdateEventHandler(ByVal sender As Object, ByVal e As UserInfoEventArgs)
		
		Public Event UserInfoUpdated As UserInfoUpdateEventHandler
		
		''' <summary>
		''' UserInfoUpdatedEvent is the backing field VB creates for the event; it is Nothing while
		''' no handler is attached.
		''' </summary>
		Private Sub OnUserInfoUpdated(e As UserInfoEventArgs)
			If Not UserInfoUpdatedEvent Is Nothing Then
				RaiseEvent UserInfoUpdated(Me, e)
			End If
		End Sub
		
		''' <summary>
		''' Carries the row being written and the kind of statement to UserInfoUpdating and
		''' UserInfoUpdated handlers.
		''' </summary>
		Public Class UserInfoEventArgs
			Inherits System.EventArgs
			Private m_statementType As System.Data.StatementType
			Private m_dataRow 		As UserInfoDataSet.UserInfoRow
			
			Public Sub New(ByVal row As UserInfoDataSet.UserInfoRow, ByVal statementType As System.Data.StatementType)
				m_dataRow = row
				m_statementType = statementType
			End Sub
			
			Public ReadOnly Property StatementType As System.Data.StatementType 
				Get
					Return m_statementType
				End Get	
			End Property

			''' <summary>
			''' The adapter keeps writing from its own rowUserInfo after raising the event, so
			''' assigning a different row here does not change what reaches the database.
			''' </summary>
			Public Property Row As UserInfoDataSet.UserInfoRow 
				Set
					m_dataRow = Value
				End Set
				
				Get
					Return m_dataRow
				End Get
			End Property

		End Class
		
		Public Event UserInfoUpdating As UserInfoUpdateEventHandler 
		
		''' <summary>
		''' Raised from AfterConfirmUserinfo after the concurrency check and before the SQL
		''' statement; an exception thrown by a handler aborts Update and rolls back the whole
		''' transaction.
		''' </summary>
		Private Sub OnUserInfoUpdating(e As UserInfoEventArgs)
			If Not UserInfoUpdatingEvent Is Nothing Then
				RaiseEvent UserInfoUpdating(Me, e)
			End If
		End Sub
		
	
		#Region "Main Table"
		''' <summary>
		''' 1 when the last scan or key lookup produced a record, 0 otherwise; FillByUserInfoID
		''' turns it into its Boolean result.
		''' </summary>
		Private RcdFound36	As Short
		Private IsModified	As Short
		Private recordCount	As Integer
		Private scmdbuf 					As String
		Private m_WhereString 				As String
		''' <summary>
		''' Set by ReadRowUserinfo when the current row is Deleted, which routes Update to Delete
		''' instead of UpdateUserinfo.
		''' </summary>
		Private _Gxremove 				As Boolean
		''' <summary>
		''' Scratch result of the column comparisons in CheckOptimisticConcurrencyUserinfo.
		''' </summary>
		Private _Condition 				As Boolean
		''' <summary>
		''' Setting this marks the transaction as explicit, so Initialize stops replacing it with
		''' the thread-slot transaction.
		''' </summary>
		Property Transaction As IDbTransaction 
			Get
				Transaction = daCurrentTransaction
			End Get	
			Set
				daCurrentTransaction = Value
				m_SlotTransaction = False
			End Set
		End Property
		
		Private dsDefault 				As DataStore
		Private resourceManager 			As System.Resources.ResourceManager
		Private resourceManagerTables 	As System.Resources.ResourceManager
		
		Private connDefault 				As ReadWriteConnection

		Private cmUserInfoSelect1 		As ReadWriteCommand
		Private UserInfoSelect1 		As IDataReader

		Private cmUserInfoSelect2 		As ReadWriteCommand
		Private UserInfoSelect2 		As IDataReader

		Private cmUserInfoSelect5 		As ReadWriteCommand
		Private UserInfoSelect5 		As IDataReader
		''' <summary>
		''' Statement kind for the row in progress, derived from its RowState and passed to
		''' UserInfoUpdating handlers.
		''' </summary>
		Private Gx_mode 				As System.Data.StatementType
				
		Private sMode36 				As System.Data.StatementType
		
		''' <summary>
		''' Column values as last read from the database, compared with the stored row before an
		''' update or delete to detect changes by others.
		''' </summary>
		Private m__UserInfoEmailOriginal 	As Object
		Private m__UserInfoIsSendNotificationOriginal 	As Object
		Private m__UserInfoFirstNameOriginal 	As Object
		Private m__UserInfoLastNameOriginal 	As Object
		Private m__UserInfoEnableDesktopAlertOriginal 	As Object
		Private m__UserIDOriginal 	As Object
		#End Region

		''' <summary>
		''' Called at the start of each public operation; the DataStore made here is disposed by
		''' Cleanup, so nothing of it survives between calls.
		''' </summary>
		Private Sub InitializeMembers()
			UserInfoSet = New UserInfoDataSet
			Initialize()
			dsDefault = New DataStore(New SqlServer2005Handler(), 
						"System.Data.SqlClient", 
						Configuration.ConnectionString,
						DeklaritTransaction.TransactionSlotName)
		End Sub
		
		''' <summary>
		''' The setter discards its value, so the getter returns Passthrough whatever a caller
		''' assigns.
		''' </summary>
		Public Property MissingMappingAction As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
			Get
				MissingMappingAction = System.Data.MissingMappingAction.Passthrough
			End Get
			Set
			End Set
		End Property

		Public Property MissingSchemaAction As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
			Get
				MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
			End Get
			Set
			End Set
		End Property

		''' <summary>
		''' A new empty collection is built on each read, so mappings added through it are not kept.
		''' </summary>
		Public ReadOnly Property TableMappings As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
			Get
				Dim tmpList	As System.Data.Common.DataTableMappingCollection = new System.Data.Common.DataTableMappingCollection 
				TableMappings = tmpList
			End Get
		End Property
	
		''' <summary>
		''' Builds no schema and returns the tables already in the data set; with no tables
		''' oldLength - 1 is -1, which gives an empty array.
		''' </summary>
		Public Overridable Function FillSchema(ByVal dataSet  As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
			Dim oldLength As Integer = dataSet.Tables.Count
			Dim tables(oldLength - 1) As DataTable
			dataSet.Tables.CopyTo(tables, 0)
			FillSchema = tables
		End Function
		
		''' <summary>
		''' Both record overloads read the UserInfoID column, convert it with CLng and load that one
		''' record.
		''' </summary>
		Public Overloads Overridable Function Fill(dataSet As UserInfoDataSet, dataRecord As IDataRecord) As Integer
			Fill = Fill(dataSet, CLng(dataRecord("UserInfoID")))
		End Function

		Public Overloads Overridable Function Fill(dataSet As UserInfoDataSet, dataRecord As DataRow) As Integer
			Fill = Fill(dataSet, CLng(dataRecord("UserInfoID")))
		End Function

		''' <summary>
		''' Returns 0 on success and throws UserInfoNotFoundException when no row has the key, using
		''' the localized "inex" message with the table name.
		''' </summary>
		Public Overloads Overridable Function Fill(dataSet As UserInfoDataSet, userInfoID As Long) As Integer Implements IUserInfoDataAdapter.Fill
			If Not FillByUserInfoID(dataSet, userInfoID) Then
				Throw New UserInfoNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("UserInfo")))
			End If
			Return 0
		End Function

		Public Overloads Overridable Function Fill(dataSet As UserInfoDataSet) As Integer Implements IUserInfoDataAdapter.Fill
			' Once GetFillParameters has been called, this overload loads only the record whose
			' key was placed in parameter 0.
			If Not fillDataParameters Is Nothing Then
				Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
			Else
				Try 
					InitializeMembers()
					connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

					UserInfoSet = dataSet
					' startRow 0 and maxRows -1 ask ScanStartUserinfo for every row with no TOP or
					' paging clause.
					LoadChildUserinfo(0, -1)
					' AcceptChanges marks the loaded rows Unchanged so a later Update does not
					' write them back.
					dataSet.AcceptChanges()
				Finally
					Cleanup()
				End Try
			End If
			Return 0
		End Function		

		''' <summary>
		''' Puts the key into a detached new row, which ScanByUserInfoID reads its parameter from,
		''' then reports whether a record was found.
		''' </summary>
		Public Overridable Function FillByUserInfoID(dataSet As UserInfoDataSet, userInfoID As Long) As Boolean Implements IUserInfoDataAdapter.FillByUserInfoID
			' Runs before the Try, so a failure while opening the connection is not followed by
			' Cleanup.
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			UserInfoSet = dataSet
			rowUserInfo = UserInfoSet.UserInfo.NewUserInfoRow()
			rowUserInfo.UserInfoID = userInfoID

			Try 
				LoadByUserInfoID(0, -1)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try	
			
			If RcdFound36 = 0 Then
				Return False
			End If
			
			Return True
		End Function

		''' <summary>
		''' Loads every row with the given UserID; the result is 0 whatever number of rows is found.
		''' </summary>
		Public Overridable Function FillByUserID(dataSet As UserInfoDataSet, userID As Long) As Integer Implements IUserInfoDataAdapter.FillByUserID
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			UserInfoSet = dataSet
			rowUserInfo = UserInfoSet.UserInfo.NewUserInfoRow()
			rowUserInfo.UserID = userID

			Try 
				LoadByUserID(0, -1)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try	
			
			Return 0
		End Function

		''' <summary>
		''' Pages rows with the given UserID; for example startRow 20 and maxRows 10 fetch row
		''' numbers 21 to 30 in UserInfoID order.
		''' </summary>
		Public Overridable Function FillPageByUserID(dataSet As UserInfoDataSet, userID As Long, startRow As Integer, maxRows As Integer) As Integer Implements IUserInfoDataAdapter.FillPageByUserID
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)	
			UserInfoSet = dataSet
			
			rowUserInfo = UserInfoSet.UserInfo.NewUserInfoRow()
			rowUserInfo.UserID = userID
			
			Try
				LoadByUserID(startRow, maxRows)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
			
			Return 0
		End Function
		
		Public Overridable Function GetRecordCountByUserID(userID As Long) As Integer Implements IUserInfoDataAdapter.GetRecordCountByUserID
			Try
 				InitializeMembers()
				GetRecordCountByUserID = GetInternalRecordCountByUserID(userID)
			Finally
				Cleanup()
			End Try
		End Function

		''' <summary>
		''' Counts rows for one UserID with a NOLOCK read, so the result can include uncommitted
		''' changes from other transactions.
		''' </summary>
		Private Function GetInternalRecordCountByUserID(userID As Long) As Integer
		
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			cmUserInfoSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [UserInfo] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)		
			' Parameters are added only when the command has none, which lets a command that
			' already carries its parameter be reused.
			If cmUserInfoSelect1.IDbCommand.Parameters.Count = 0 Then
				cmUserInfoSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
			End If
			CType(cmUserInfoSelect1, ReadWriteCommand).SetParameter(0, userID) 
			
			UserInfoSelect1 = cmUserInfoSelect1.FetchData()
			' A NULL first column is counted as 0.
			If UserInfoSelect1.IsDBNull(0) Then
				recordCount = 0
			Else 
				recordCount = UserInfoSelect1.GetInt32(0)
			End If
			
			UserInfoSelect1.Close()
			
			GetInternalRecordCountByUserID = recordCount
		End Function
		

		''' <summary>
		''' A typed set is filled in place; any other DataSet receives a temporary UserInfoDataSet
		''' through Merge, and the result is 0 in both cases.
		''' </summary>
		Public Overloads Overridable Function Fill(dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IUserInfoDataAdapter.Fill
			If dataSet Is Nothing Then
				Throw New System.ArgumentNullException("dataSet")
			End If
			UserInfoSet = TryCast(dataSet, UserInfoDataSet)
			If Not UserInfoSet is Nothing Then
				Fill = Fill(UserInfoSet)
			Else	
				UserInfoSet = New UserInfoDataSet
				Fill(UserInfoSet)
				dataSet.Merge(UserInfoSet)
				Fill = 0
			End If
		End Function	
	
		''' <summary>
		''' Loads one page of the whole table; maxRows -1 loads every row and startRow 0 uses a TOP
		''' query instead of ROW_NUMBER paging.
		''' </summary>
		Public Overridable Function FillPage(dataSet As UserInfoDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IUserInfoDataAdapter.FillPage
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)	
			UserInfoSet = dataSet

			Try
				LoadChildUserinfo(startRow, maxRows)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
			
			Return 0
		End Function
		
		Public Overridable Function GetRecordCount() As Integer Implements IUserInfoDataAdapter.GetRecordCount
			Try
 				InitializeMembers()
				GetRecordCount = GetInternalRecordCount()
			Finally
				Cleanup()
			End Try
		End Function

		''' <summary>
		''' Same NULL-to-0 handling as GetInternalRecordCountByUserID, but over the whole table.
		''' </summary>
		Private Function GetInternalRecordCount() As Integer
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


			cmUserInfoSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [UserInfo] WITH (NOLOCK) ", False)		 
 
			UserInfoSelect2 = cmUserInfoSelect2.FetchData()
			If UserInfoSelect2.IsDBNull(0) Then
				recordCount = 0
			Else 
				recordCount = UserInfoSelect2.GetInt32(0)
			End If
			
			UserInfoSelect2.Close()
			GetInternalRecordCount = recordCount
		End Function
	
		''' <summary>
		''' Builds a single Int64 parameter named UserInfoID on first call and returns the same
		''' array afterwards, so a caller can set its Value before calling Fill.
		''' </summary>
		Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
			If fillDataParameters Is Nothing Then	
				Dim factory 												As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
				Dim dataParameter0 											As DbParameter = factory.CreateParameter()
				dataParameter0.ParameterName 								= "UserInfoID" 
				dataParameter0.DbType 										= DbType.Int64
				fillDataParameters 											= New DbParameter() { dataParameter0 }
			End If
			GetFillParameters 												= fillDataParameters
		End Function
		
		''' <summary>
		''' Writes each added, modified or deleted row in one transaction: commit after all rows
		''' succeed, rollback and rethrow on the first exception.
		''' </summary>
		Public Overridable Function Update(dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IUserInfoDataAdapter.Update
			InitializeMembers()
			UserInfoSet = TryCast(dataSet, UserInfoDataSet)
			
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)	

			
			' A DataSet that is not a UserInfoDataSet is rejected with the localized "nulldset"
			' message after the store is disposed.
			If Not UserInfoSet is Nothing Then
				Try
					connDefault.BeginTransaction()
					
					For Each rowUserInfo In UserInfoSet.UserInfo
						' Unchanged rows are skipped, so they cause no SQL and no events.
						If(Helpers.IsRowChanged(rowUserInfo)) Then
    						' Captures the statement kind and original column values before the
    						' write methods read them.
    						Call ReadRowUserinfo
							If rowUserInfo.RowState = DataRowState.Added Then
								Call InsertUserinfo
							Else
								If _Gxremove Then
									Call Delete		 
								Else
									Call UpdateUserinfo
								End If
							End If
						end if 
					Next

					' AcceptChanges runs before Commit, so if Commit throws, the rows are already
					' marked unchanged while the rollback undoes the database writes.
					dataSet.AcceptChanges()
					connDefault.Commit()
				Catch e As Exception
					connDefault.Rollback
					Throw e
				Finally
					Cleanup()
				End Try
			Else
				Cleanup()
				Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
			End If
			Update = 0
		End Function

		#Region "Table Userinfo Methods"
		Private Sub LoadRowUserinfo()
			AddRowUserinfo()
		End Sub
		''' <summary>
		''' Records the statement kind and the values the concurrency check compares against: the
		''' Original version for modified or deleted rows, the current values for added rows.
		''' </summary>
		Private Sub ReadRowUserinfo()

			Gx_mode = Utils.Mode.FromRowState(rowUserInfo.RowState)
			
			If rowUserInfo.RowState <> DataRowState.Added Then
				m__UserInfoEmailOriginal = rowUserInfo.Item("UserInfoEmail", System.Data.DataRowVersion.Original)
				m__UserInfoIsSendNotificationOriginal = rowUserInfo.Item("UserInfoIsSendNotification", System.Data.DataRowVersion.Original)
				m__UserInfoFirstNameOriginal = rowUserInfo.Item("UserInfoFirstName", System.Data.DataRowVersion.Original)
				m__UserInfoLastNameOriginal = rowUserInfo.Item("UserInfoLastName", System.Data.DataRowVersion.Original)
				m__UserInfoEnableDesktopAlertOriginal = rowUserInfo.Item("UserInfoEnableDesktopAlert", System.Data.DataRowVersion.Original)
				m__UserIDOriginal = rowUserInfo.Item("UserID", System.Data.DataRowVersion.Original)
			Else
				m__UserInfoEmailOriginal = rowUserInfo.Item("UserInfoEmail")
				m__UserInfoIsSendNotificationOriginal = rowUserInfo.Item("UserInfoIsSendNotification")
				m__UserInfoFirstNameOriginal = rowUserInfo.Item("UserInfoFirstName")
				m__UserInfoLastNameOriginal = rowUserInfo.Item("UserInfoLastName")
				m__UserInfoEnableDesktopAlertOriginal = rowUserInfo.Item("UserInfoEnableDesktopAlert")
				m__UserIDOriginal = rowUserInfo.Item("UserID")
			End If
			_Gxremove = rowUserInfo.RowState = DataRowState.Deleted
			' A Deleted row cannot be read through its current version, so it is replaced by a
			' clone of its Original values that the Delete SQL can read UserInfoID from.
			If _Gxremove Then
				rowUserInfo = DirectCast(Utils.DataSetUtil.CloneOriginalDataRow(rowUserInfo), UserInfoDataSet.UserInfoRow)
			End If
		End Sub
		''' <summary>
		''' Runs after a write reported a foreign-key error and always ends in an exception:
		''' xUsersForeignKeyNotFoundException when the UserID is missing from xUsers, otherwise
		''' ForeignKeyNotFoundException with the "refinterror" message.
		''' </summary>
		Private Sub CheckIntegrityErrorsUserinfo()
			Dim cmt			As ReadWriteCommand = connDefault.GetCommand("SELECT [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
			Dim xUsersSelect	As IDataReader
			
			If cmt.IDbCommand.Parameters.Count = 0 Then
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
			End If
			cmt.SetParameter(0, rowUserInfo.Item("UserID"))
			xUsersSelect = cmt.FetchData
			If Not cmt.HasMoreRows Then
				xUsersSelect.Close()
				Throw New xUsersForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
			Else
				xUsersSelect.Close()
			End If
			Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
		End Sub 
		
		''' <summary>
		''' Reads one record by the key held in rowUserInfo into that same row and sets RcdFound36
		''' to 1 or 0.
		''' </summary>
		Private Sub GetByPrimaryKey()	
			
			Dim cmt As ReadWriteCommand = connDefault.GetCommand("SELECT [UserInfoID], [UserInfoEmail], [UserInfoIsSendNotification], [UserInfoFirstName], [UserInfoLastName], [UserInfoEnableDesktopAlert], [UserID]" &
			" FROM [UserInfo] WITH (NOLOCK)" &
			" WHERE [UserInfoID] = @UserInfoID ", False)

			Dim primaryKeySelect36 As IDataReader
		
			If cmt.IDbCommand.Parameters.Count = 0 Then
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoID", DbType.Int64))
			End If
			
			cmt.SetParameter(0, rowUserInfo.Item("UserInfoID"))
			
			primaryKeySelect36 = cmt.FetchData()

			If cmt.HasMoreRows Then
				RcdFound36 = 1
				rowUserInfo.Item("UserInfoID") = dsDefault.Db.GetInt64(primaryKeySelect36, 0)
				rowUserInfo.Item("UserInfoEmail") = dsDefault.Db.GetString(primaryKeySelect36, 1)
				rowUserInfo.Item("UserInfoIsSendNotification") = dsDefault.Db.GetBoolean(primaryKeySelect36, 2)
				rowUserInfo.Item("UserInfoFirstName") = dsDefault.Db.GetString(primaryKeySelect36, 3)
				rowUserInfo.Item("UserInfoLastName") = dsDefault.Db.GetString(primaryKeySelect36, 4)
				rowUserInfo.Item("UserInfoEnableDesktopAlert") = dsDefault.Db.GetBoolean(primaryKeySelect36, 5)
				rowUserInfo.Item("UserID") = dsDefault.Db.GetInt64(primaryKeySelect36, 6)
				sMode36 = Gx_mode
				Gx_mode = StatementType.Select
				Gx_mode = sMode36
			Else
				RcdFound36 = 0
			End If
			primaryKeySelect36.Close()
		End Sub
		
		''' <summary>
		''' Skipped for inserts; for updates and deletes it rereads the stored row under UPDLOCK and
		''' throws UserInfoDataChangedException if the row is gone or any column differs from the
		''' captured originals.
		''' </summary>
		Private Sub CheckOptimisticConcurrencyUserinfo()
			Dim cmt			As ReadWriteCommand
			Dim UserInfoSelect	As IDataReader

			If Gx_mode <> StatementType.Insert Then
				cmt = connDefault.GetCommand("SELECT [UserInfoID], [UserInfoEmail], [UserInfoIsSendNotification], [UserInfoFirstName], [UserInfoLastName], [UserInfoEnableDesktopAlert], [UserID]" &
				" FROM [UserInfo] WITH (UPDLOCK)" &
				" WHERE [UserInfoID] = @UserInfoID ", False)

				If cmt.IDbCommand.Parameters.Count = 0 Then
					cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoID", DbType.Int64))
				End If
				cmt.SetParameter(0, rowUserInfo.Item("UserInfoID"))
				UserInfoSelect = cmt.FetchData()

				' A locked row ends the check with UserInfoDataLockedException before any
				' comparison.
				If cmt.Locked Then
					UserInfoSelect.Close()
					Throw New UserInfoDataLockedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("UserInfo")))
				End If

				_Condition = false
				' Strings go through ObjectStringEquals while Booleans use Equals on the boxed
				' originals; for example an original first name changed by another user from one
				' value to another makes _Condition True.
				If Not cmt.HasMoreRows OrElse 
				   Not Utils.StringUtil.ObjectStringEquals(m__UserInfoEmailOriginal, dsDefault.Db.GetString(UserInfoSelect, 1)) OrElse 
				   Not m__UserInfoIsSendNotificationOriginal.Equals(dsDefault.Db.GetBoolean(UserInfoSelect, 2)) OrElse 
				   Not Utils.StringUtil.ObjectStringEquals(m__UserInfoFirstNameOriginal, dsDefault.Db.GetString(UserInfoSelect, 3)) OrElse 
				   Not Utils.StringUtil.ObjectStringEquals(m__UserInfoLastNameOriginal, dsDefault.Db.GetString(UserInfoSelect, 4)) OrElse 
				   Not m__UserInfoEnableDesktopAlertOriginal.Equals(dsDefault.Db.GetBoolean(UserInfoSelect, 5)) Then
					_Condition = True
				End If

				' UserID is compared separately, so a change to it alone also raises the
				' changed-data exception.
				If _Condition OrElse Not m__UserIDOriginal.Equals(dsDefault.Db.GetInt64(UserInfoSelect, 6)) Then
					UserInfoSelect.Close()
					Throw New UserInfoDataChangedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("UserInfo")))
				End If

				UserInfoSelect.Close()
			End If
			
		End Sub
		
		''' <summary>
		''' The identity key is read back from the same batch, so the new row gets its
		''' database-assigned UserInfoID before UserInfoUpdated is raised.
		''' </summary>
		Private Sub InsertUserinfo()	
			Dim cmt					As ReadWriteCommand
			Dim userInfoInsert 	As IDataReader

			' For an added row Gx_mode is Insert, so this call returns without querying.
			CheckOptimisticConcurrencyUserinfo()
			Call AfterConfirmUserinfo()
			
			cmt = connDefault.GetCommand("INSERT INTO [UserInfo]" &
				" ([UserInfoEmail], [UserInfoIsSendNotification], [UserInfoFirstName], [UserInfoLastName], [UserInfoEnableDesktopAlert], [UserID])" &
				" VALUES (@UserInfoEmail, @UserInfoIsSendNotification, @UserInfoFirstName, @UserInfoLastName, @UserInfoEnableDesktopAlert, @UserID); SELECT SCOPE_IDENTITY()", False)


			If cmt.IDbCommand.Parameters.Count = 0 Then
				' Email is sent with a length of 50; the name parameters carry no size.
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoEmail", DbType.AnsiString, 50))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoIsSendNotification", DbType.Boolean))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoFirstName", DbType.AnsiString))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoLastName", DbType.AnsiString))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoEnableDesktopAlert", DbType.Boolean))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
			End If
			' With these bits set, the foreign-key and duplicate-key outcomes are read from the
			' command's flags after it runs instead of being handled here as ordinary exceptions.
			CType(cmt, ReadWriteCommand).ErrorMask = CType(cmt, ReadWriteCommand).ErrorMask Or ErrorMask.ForeignKeyError
			CType(cmt, ReadWriteCommand).ErrorMask = CType(cmt, ReadWriteCommand).ErrorMask Or ErrorMask.DupKey
		
			CType(cmt, ReadWriteCommand).SetParameter(0, rowUserInfo.Item("UserInfoEmail"))
			CType(cmt, ReadWriteCommand).SetParameter(1, rowUserInfo.Item("UserInfoIsSendNotification"))
			CType(cmt, ReadWriteCommand).SetParameter(2, rowUserInfo.Item("UserInfoFirstName"))
			CType(cmt, ReadWriteCommand).SetParameter(3, rowUserInfo.Item("UserInfoLastName"))
			CType(cmt, ReadWriteCommand).SetParameter(4, rowUserInfo.Item("UserInfoEnableDesktopAlert"))
			CType(cmt, ReadWriteCommand).SetParameter(5, rowUserInfo.Item("UserID"))
			userInfoInsert = cmt.FetchData()
			
			If Not (cmt.ForeignKeyError OrElse cmt.DupKey) Then
				' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal and the conversion to
				' Int64; the value is read only when neither error flag is set.
				rowUserInfo.UserInfoID = System.Convert.ToInt64(userInfoInsert.GetDecimal(0))
			End If
			userInfoInsert.Close()
			
			' A duplicate key is reported as a ConstraintException with a fixed English message.
			If cmt.DupKey Then
				Throw New System.Data.ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "A row with the same key already exists in {0}.", resourceManagerTables.GetString("UserInfo")))
			End If
			
			If cmt.ForeignKeyError Then
				Call CheckIntegrityErrorsUserinfo
			End If
			
			OnUserInfoUpdated(New UserInfoEventArgs(rowUserInfo, StatementType.Insert))
			Call EndLevelUserinfo
		End Sub
		
		''' <summary>
		''' Updates every column of the row matched by UserInfoID; only foreign-key errors are
		''' flagged, as no duplicate-key check is made.
		''' </summary>
		Private Sub UpdateUserinfo()	
			Dim cmt 					As ReadWriteCommand

			CheckOptimisticConcurrencyUserinfo
			Call AfterConfirmUserinfo

			cmt = connDefault.GetCommand("UPDATE [UserInfo]" &
				" SET [UserInfoEmail]=@UserInfoEmail, [UserInfoIsSendNotification]=@UserInfoIsSendNotification, [UserInfoFirstName]=@UserInfoFirstName, [UserInfoLastName]=@UserInfoLastName, [UserInfoEnableDesktopAlert]=@UserInfoEnableDesktopAlert, [UserID]=@UserID " &			 
				" WHERE [UserInfoID] = @UserInfoID", False)

			If cmt.IDbCommand.Parameters.Count = 0 Then
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoEmail", DbType.AnsiString, 50))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoIsSendNotification", DbType.Boolean))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoFirstName", DbType.AnsiString))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoLastName", DbType.AnsiString))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoEnableDesktopAlert", DbType.Boolean))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
				cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoID", DbType.Int64))
			End If
			CType(cmt, ReadWriteCommand).ErrorMask = CType(cmt, ReadWriteCommand).ErrorMask Or ErrorMask.ForeignKeyError
			CType(cmt, ReadWriteCommand).SetParameter(0, rowUserInfo.Item("UserInfoEmail"))
			CType(cmt, ReadWriteCommand).SetParameter(1, rowUserInfo.Item("UserInfoIsSendNotification"))
			CType(cmt, ReadWriteCommand).SetParameter(2, rowUserInfo.Item("UserInfoFirstName"))
			CType(cmt, ReadWriteCommand).SetParameter(3, rowUserInfo.Item("UserInfoLastName"))
			CType(cmt, ReadWriteCommand).SetParameter(4, rowUserInfo.Item("UserInfoEnableDesktopAlert"))
			CType(cmt, ReadWriteCommand).SetParameter(5, rowUserInfo.Item("UserID"))
			CType(cmt, ReadWriteCommand).SetParameter(6, rowUserInfo.Item("UserInfoID"))
			
			cmt.ExecuteStmt()

			If cmt.ForeignKeyError Then
				Call CheckIntegrityErrorsUserinfo
			End If
			OnUserInfoUpdated(New UserInfoEventArgs(rowUserInfo, StatementType.Update))
			Call EndLevelUserinfo
		End Sub

		''' <summary>
		''' Removes the record by UserInfoID after the concurrency check, then deletes the in-memory
		''' row and raises UserInfoUpdated with StatementType.Delete.
		''' </summary>
		Private Sub Delete()
		Gx_mode = StatementType.Delete
			
				Dim cmt As ReadWriteCommand
				
				CheckOptimisticConcurrencyUserinfo
				Call AfterConfirmUserinfo
				
				cmt = connDefault.GetCommand("DELETE FROM [UserInfo] " &
					" WHERE [UserInfoID] = @UserInfoID", False)
	
				If cmt.IDbCommand.Parameters.Count = 0 Then
					cmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoID", DbType.Int64))
				End If

				CType(cmt, ReadWriteCommand).ErrorMask = CType(cmt, ReadWriteCommand).ErrorMask Or ErrorMask.ForeignKeyError
				CType(cmt, ReadWriteCommand).SetParameter(0, rowUserInfo.Item("UserInfoID"))
				
				cmt.ExecuteStmt()
				OnUserInfoUpdated(New UserInfoEventArgs(rowUserInfo, StatementType.Delete))
				rowUserInfo.Delete
				sMode36 = Gx_mode
				Gx_mode = StatementType.Delete
				Call EndLevelUserinfo
			Gx_mode = sMode36
		End Sub 

		Private Sub EndLevelUserinfo()
			IsModified = 0
		End Sub

		''' <summary>
		''' Builds a query for one key in three forms by maxRows and startRow: maxRows below 0 gives
		''' all matching rows, startRow 0 gives TOP maxRows, and otherwise ROW_NUMBER numbering
		''' selects rows startRow+1 through startRow+maxRows.
		''' </summary>
		Private Sub ScanByUserInfoID(startRow As Integer, maxRows As Integer)
			m_WhereString = " WHERE TM1.[UserInfoID] = @UserInfoID" 
			If maxRows >= 0 Then
				If startRow = 0 Then
					scmdbuf = "SELECT TOP " &
							  maxRows.ToString() &
							  "  " & m_SelectString36 &
							  "  FROM [UserInfo] TM1 WITH (NOLOCK)" & m_WhereString &
							  " ORDER BY TM1.[UserInfoID]"
				Else
					scmdbuf =   " SELECT * FROM ( SELECT  " & 
								m_SelectString36 &
								", ROW_NUMBER() OVER " & 
								" ( " & 
								" ORDER BY TM1.[UserInfoID] ) AS DK_PAGENUM  " & 
								" FROM [UserInfo] TM1 WITH (NOLOCK) " & m_WhereString & 
								" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & 
								(startRow + 1).ToString() & " AND " & (startRow+maxRows).ToString()
				End If
			Else
				scmdbuf = "SELECT " & 
						  m_SelectString36 & 
						  " FROM [UserInfo] TM1 WITH (NOLOCK)" & m_WhereString & 
						  " ORDER BY TM1.[UserInfoID] "
			End If

			cmUserInfoSelect5 = connDefault.GetCommand(scmdbuf, False)
			If cmUserInfoSelect5.IDbCommand.Parameters.Count = 0 Then
				cmUserInfoSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserInfoID", DbType.Int64))
			End If
			' The key comes from the detached row FillByUserInfoID prepared.
			cmUserInfoSelect5.SetParameter(0, rowUserInfo.Item("UserInfoID")) 
			
			UserInfoSelect5 = cmUserInfoSelect5.FetchData()
			' Reset before ScanLoadUserinfo so it reports 1 only when FetchData yielded a record.
			RcdFound36 = 0
			Call ScanLoadUserinfo
			Call LoadDataUserinfo(maxRows)						
		End Sub					

		''' <summary>
		''' Same query shapes as ScanByUserInfoID, filtered on UserID and still ordered by
		''' UserInfoID so pages stay stable.
		''' </summary>
		Private Sub ScanByUserID(startRow As Integer, maxRows As Integer)
			m_WhereString = " WHERE TM1.[UserID] = @UserID" 
			If maxRows >= 0 Then
				If startRow = 0 Then
					scmdbuf = "SELECT TOP " &
							  maxRows.ToString() &
							  "  " & m_SelectString36 &
							  "  FROM [UserInfo] TM1 WITH (NOLOCK)" & m_WhereString &
							  " ORDER BY TM1.[UserInfoID]"
				Else
					scmdbuf =   " SELECT * FROM ( SELECT  " & 
								m_SelectString36 &
								", ROW_NUMBER() OVER " & 
								" ( " & 
								" ORDER BY TM1.[UserInfoID] ) AS DK_PAGENUM  " & 
								" FROM [UserInfo] TM1 WITH (NOLOCK) " & m_WhereString & 
								" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & 
								(startRow + 1).ToString() & " AND " & (startRow+maxRows).ToString()
				End If
			Else
				scmdbuf = "SELECT " & 
						  m_SelectString36 & 
						  " FROM [UserInfo] TM1 WITH (NOLOCK)" & m_WhereString & 
						  " ORDER BY TM1.[UserInfoID] "
			End If

			cmUserInfoSelect5 = connDefault.GetCommand(scmdbuf, False)
			If cmUserInfoSelect5.IDbCommand.Parameters.Count = 0 Then
				cmUserInfoSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
			End If
			cmUserInfoSelect5.SetParameter(0, rowUserInfo.Item("UserID")) 
			
			UserInfoSelect5 = cmUserInfoSelect5.FetchData()
			RcdFound36 = 0
			Call ScanLoadUserinfo
			Call LoadDataUserinfo(maxRows)						
		End Sub					

		''' <summary>
		''' Same query shapes with an empty WHERE clause, so it covers the whole table and needs no
		''' parameter.
		''' </summary>
		Private Sub ScanStartUserinfo(startRow As Integer, maxRows As Integer)
			m_WhereString = "" 
			If maxRows >= 0 Then
				If startRow = 0 Then
					scmdbuf = "SELECT TOP " &
							  maxRows.ToString() &
							  "  " & m_SelectString36 &
							  "  FROM [UserInfo] TM1 WITH (NOLOCK)" & m_WhereString &
							  " ORDER BY TM1.[UserInfoID]"
				Else
					scmdbuf =   " SELECT * FROM ( SELECT  " & 
								m_SelectString36 &
								", ROW_NUMBER() OVER " & 
								" ( " & 
								" ORDER BY TM1.[UserInfoID] ) AS DK_PAGENUM  " & 
								" FROM [UserInfo] TM1 WITH (NOLOCK) " & m_WhereString & 
								" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & 
								(startRow + 1).ToString() & " AND " & (startRow+maxRows).ToString()
				End If
			Else
				scmdbuf = "SELECT " & 
						  m_SelectString36 & 
						  " FROM [UserInfo] TM1 WITH (NOLOCK)" & m_WhereString & 
						  " ORDER BY TM1.[UserInfoID] "
			End If

			cmUserInfoSelect5 = connDefault.GetCommand(scmdbuf, False)
			UserInfoSelect5 = cmUserInfoSelect5.FetchData()
			RcdFound36 = 0
			Call ScanLoadUserinfo
			Call LoadDataUserinfo(maxRows)						
		End Sub					

		''' <summary>
		''' Advances the reader and stores the outcome in HasMoreRows, which ScanLoadUserinfo tests.
		''' </summary>
		Private Sub ScanNextUserinfo()
			CType(cmUserInfoSelect5, ReadWriteCommand).HasMoreRows = UserInfoSelect5.Read()
			RcdFound36 = 0
			Call ScanLoadUserinfo
		End Sub
		
		''' <summary>
		''' HasMoreRows is tested straight after FetchData with no Read in between, so the first
		''' record is taken to be positioned by FetchData itself.
		''' </summary>
		Private Sub ScanLoadUserinfo()
			Gx_mode = StatementType.Select
			If CType(cmUserInfoSelect5, ReadWriteCommand).HasMoreRows Then
				RcdFound36 = 1
                rowUserInfo.Item("UserInfoID") = dsDefault.Db.GetInt64(UserInfoSelect5, 0)
                rowUserInfo.Item("UserInfoEmail") = dsDefault.Db.GetString(UserInfoSelect5, 1)
                rowUserInfo.Item("UserInfoIsSendNotification") = dsDefault.Db.GetBoolean(UserInfoSelect5, 2)
                rowUserInfo.Item("UserInfoFirstName") = dsDefault.Db.GetString(UserInfoSelect5, 3)
                rowUserInfo.Item("UserInfoLastName") = dsDefault.Db.GetString(UserInfoSelect5, 4)
                rowUserInfo.Item("UserInfoEnableDesktopAlert") = dsDefault.Db.GetBoolean(UserInfoSelect5, 5)
                rowUserInfo.Item("UserID") = dsDefault.Db.GetInt64(UserInfoSelect5, 6)
			End If  
		End Sub	
	
		Private Sub ScanEndUserinfo()
			UserInfoSelect5.Close()
		End Sub
		
		Private Sub AfterConfirmUserinfo()	
			Call OnUserInfoUpdating(New UserInfoEventArgs(rowUserInfo, Gx_mode))
		End Sub
		
		#End Region

		Private Sub CreateNewRowUserinfo()
			rowUserInfo = UserInfoSet.UserInfo.NewUserInfoRow()
		End Sub
		
		''' <summary>
		''' Starts from a fresh detached row, suspends index and constraint work on the table during
		''' the bulk load, and restores the EnforceConstraints setting afterwards.
		''' </summary>
		Private Sub LoadChildUserinfo(startRow As Integer, maxRows As Integer)
			CreateNewRowUserinfo
			Dim insertEnforceConstraints As Boolean
			insertEnforceConstraints = UserInfoSet.EnforceConstraints
			UserInfoSet.UserInfo.BeginLoadData()
			Call ScanStartUserinfo(startRow, maxRows)
			UserInfoSet.UserInfo.EndLoadData()
				UserInfoSet.EnforceConstraints = insertEnforceConstraints
		End Sub
		
		''' <summary>
		''' Adds one table row per record and stops at maxRows; maxRows -1 never equals the counter,
		''' so all records load, and maxRows 0 loads none.
		''' </summary>
		Private Sub LoadDataUserinfo(maxRows As Integer)
			Dim rows As Integer = 0
			If RcdFound36 <> 0 Then
				' Copies the first record into the current row again before the loop adds it.
				Call ScanLoadUserinfo
				While RcdFound36 <> 0 AndAlso rows <> maxRows
					rows = rows + 1
  					Call LoadRowUserinfo
					' A new detached row is made after each add, so the last one made stays
					' detached when the reader runs out.
					CreateNewRowUserinfo
					Call ScanNextUserinfo
				End While
			End If
			If rows > 0 Then
				' With at least one row added the found flag is set back to 1, because the last
				' ScanNextUserinfo left it at 0.
				RcdFound36 = 1
			End If
			Call ScanEndUserinfo()
			If UserInfoSet.UserInfo.Count > 0 Then
				' Leaves rowUserInfo on the last loaded table row rather than the leftover
				' detached row.
				rowUserInfo = UserInfoSet.UserInfo(UserInfoSet.UserInfo.Count - 1)
			End If
		End Sub
		
		''' <summary>
		''' Same load pattern as LoadChildUserinfo, but uses the detached row prepared by the caller
		''' instead of creating one.
		''' </summary>
		Private Sub LoadByUserInfoID(startRow As Integer, maxRows As Integer)
			Dim insertEnforceConstraints As Boolean
			insertEnforceConstraints = UserInfoSet.EnforceConstraints
			UserInfoSet.UserInfo.BeginLoadData()
			Call ScanByUserInfoID(startRow, maxRows)
			UserInfoSet.UserInfo.EndLoadData()
			UserInfoSet.EnforceConstraints = insertEnforceConstraints

			If UserInfoSet.UserInfo.Count > 0 Then
				rowUserInfo = UserInfoSet.UserInfo(UserInfoSet.UserInfo.Count - 1)
			End If
		End Sub

		Private Sub LoadByUserID(startRow As Integer, maxRows As Integer)
			Dim insertEnforceConstraints As Boolean
			insertEnforceConstraints = UserInfoSet.EnforceConstraints
			UserInfoSet.UserInfo.BeginLoadData()
			Call ScanByUserID(startRow, maxRows)
			UserInfoSet.UserInfo.EndLoadData()
			UserInfoSet.EnforceConstraints = insertEnforceConstraints

			If UserInfoSet.UserInfo.Count > 0 Then
				rowUserInfo = UserInfoSet.UserInfo(UserInfoSet.UserInfo.Count - 1)
			End If
		End Sub
		
		''' <summary>
		''' Attaches the filled working row to the typed table.
		''' </summary>
		Private Sub AddRowUserinfo()
			UserInfoSet.UserInfo.AddUserInfoRow(CType(rowUserInfo, UserInfoDataSet.UserInfoRow)) 
		End Sub

		''' <summary>
		''' Disposes the DataStore made by InitializeMembers; every public method ends here,
		''' including on failure once inside its Try.
		''' </summary>
		Protected Sub Cleanup()
			dsDefault.Dispose()
		End Sub
		
		''' <summary>
		''' Resets all per-call state and loads the resource managers that supply exception messages
		''' and table names.
		''' </summary>
		Private Sub Initialize()
			resourceManager 			= Deklarit.Utils.ResourceManager.Instance
			resourceManagerTables 		= New System.Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly())
		
			RcdFound36 = 0
			scmdbuf = ""
			recordCount = 0
			_Gxremove = False
			' Fresh placeholder objects that equal nothing, replaced by ReadRowUserinfo before any
			' comparison.
			m__UserInfoEmailOriginal = New Object
			m__UserInfoIsSendNotificationOriginal = New Object
			m__UserInfoFirstNameOriginal = New Object
			m__UserInfoLastNameOriginal = New Object
			m__UserInfoEnableDesktopAlertOriginal = New Object
			m__UserIDOriginal = New Object
			_Condition = False
			IsModified = 0
			m_WhereString = ""
			' Takes the transaction stored in the thread's named data slot unless one was set
			' explicitly through the Transaction property; setting the property clears the flag,
			' so it is set again afterwards.
			if Me.Transaction is nothing OrElse m_SlotTransaction then
				Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
				Me.m_SlotTransaction = True
			end if
		End Sub

		
		
		
		#Region "Exceptions"
			''' <summary>
			''' Thrown by Fill when no row has the requested UserInfoID.
			''' </summary>
			<Serializable()> _
			Public Class UserInfoNotFoundException
			Inherits Deklarit.DataNotFoundException
			Public Sub New()
			   MyBase.new()
			End Sub
			Public Sub New(message As String)
			   MyBase.new(message)
			End Sub
			Public Sub New(message As String, inner As Exception)
			   MyBase.new(message, inner)
			End Sub
			Protected Sub New(info As SerializationInfo, context As StreamingContext)
			   MyBase.new(info, context)
			End Sub
		End Class
		
		''' <summary>
		''' Thrown when a write refers to a UserID that has no row in xUsers.
		''' </summary>
		<Serializable()> _
			Public Class xUsersForeignKeyNotFoundException
			Inherits Deklarit.ForeignKeyNotFoundException
			Public Sub New()
			   MyBase.new()
			End Sub
			Public Sub New(message As String)
			   MyBase.new(message)
			End Sub
			Public Sub New(message As String, inner As Exception)
			   MyBase.new(message, inner)
			End Sub
			Protected Sub New(info As SerializationInfo, context As StreamingContext)
			   MyBase.new(info, context)
			End Sub
		End Class
		
		''' <summary>
		''' Thrown after a foreign-key error when the UserID does exist in xUsers, using the
		''' "refinterror" message.
		''' </summary>
		<Serializable()> _
			Public Class ForeignKeyNotFoundException
			Inherits Deklarit.ForeignKeyNotFoundException
			Public Sub New()
			   MyBase.new()
			End Sub
			Public Sub New(message As String)
			   MyBase.new(message)
			End Sub
			Public Sub New(message As String, inner As Exception)
			   MyBase.new(message, inner)
			End Sub
			Protected Sub New(info As SerializationInfo, context As StreamingContext)
			   MyBase.new(info, context)
			End Sub
		End Class
		
		''' <summary>
		''' Thrown when the concurrency read finds the stored row locked.
		''' </summary>
		<Serializable()> _
			Public Class UserInfoDataLockedException
			Inherits Deklarit.DataLockedException
			Public Sub New()
			   MyBase.new()
			End Sub
			Public Sub New(message As String)
			   MyBase.new(message)
			End Sub
			Public Sub New(message As String, inner As Exception)
			   MyBase.new(message, inner)
			End Sub
			Protected Sub New(info As SerializationInfo, context As StreamingContext)
			   MyBase.new(info, context)
			End Sub
		End Class
		
		''' <summary>
		''' Thrown when the stored row is missing or differs from the values originally read.
		''' </summary>
		<Serializable()> _
			Public Class UserInfoDataChangedException
			Inherits Deklarit.DataChangedException
			Public Sub New()
			   MyBase.new()
			End Sub
			Public Sub New(message As String)
			   MyBase.new(message)
			End Sub
			Public Sub New(message As String, inner As Exception)
			   MyBase.new(message, inner)
			End Sub
			Protected Sub New(info As SerializationInfo, context As StreamingContext)
			   MyBase.new(info, context)
			End Sub
		End Class
		#End Region

		
	End Class
End Namespace
