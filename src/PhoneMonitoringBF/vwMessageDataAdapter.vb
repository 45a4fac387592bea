' Loads message search results from the "SearchMessage" stored procedure into a typed
' vwMessageDataSet, either all rows or one page, and counts matching rows. Each filtered fill runs
' Initialize to pick a transaction, opens a connection on the shared DataStore, caches the six
' search values in fillDataParameters and copies them into the AV fields. executePrivate then runs
' the procedure and copies each row into the set. The untyped Fill and FillPage overloads wrap the
' typed ones, and the overloads without search arguments replay the last cached values, so a
' filtered call must come first. Update always throws, so rows are only read.
Imports Deklarit.Utils
Imports Deklarit.Data
Imports System.Resources
Imports Deklarit.Utils.DataTypeUtil
Imports Deklarit.Utils.SpecialCharacterUtil
Imports Deklarit.Utils.DateTimeUtil
Imports Deklarit.Utils.StringUtil
Imports Deklarit.Security
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Threading

Namespace PhoneMonitoringBF
Public Class vwMessageDataAdapter
    Implements IDataAdapter
    Implements IvwMessageDataAdapter

    ''' <summary>
    ''' Target set for the current fill; every fill overload replaces it, and executePrivate and
    ''' AddRowVwmessage add rows to its vwMessage table.
    ''' </summary>
    Private vwMessageSet As vwMessageDataSet

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than from the
    ''' Transaction setter; the setter clears it, and Initialize sets it after reading the slot.
    ''' </summary>
    Private m_SlotTransaction As Boolean

    ' Fill statement's Parameters object
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Row being filled; it is created before the read loop and replaced with a fresh row after
    ''' each one is added, so one detached row is left over at the end.
    ''' </summary>
    Private rowvwMessage As vwMessageDataSet.vwMessageRow
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Search values for the current fill, copied from the Fill arguments with the dates passed
    ''' through ResetMilliseconds; executePrivate binds these, not fillDataParameters, to the
    ''' procedure.
    ''' </summary>
    Private AV11lngToU As Long
    Private AV13lngSta As Long
    Private scmdbuf As String
    Private AV8dateSta As Date
    Private AV9dateEnd As Date
    Private AV10blnIsU As Boolean
    Private AV12strKey As String


    ''' <summary>
    ''' Built once in the constructor; each fill and count disposes it in Cleanup when it finishes,
    ''' and later calls go on using the same instance.
    ''' </summary>
    Dim dsDefault As Deklarit.Data.DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection


    Dim cmvwMessageSelect1 As ReadWriteCommand
    ' SELECT statement run when fetching records
    ' @dateStart datetime
    ' @dateEnd datetime
    ' @blnIsUseDateRange bit
    ' @lngToUserID bigint
    ' @strKeyword nvarchar
    ' @lngStatusID bigint
    Dim vwMessageSelect1 As System.Data.IDataReader

    Dim cmvwMessageSelect2 As ReadWriteCommand
    ' SELECT statement run when fetching records
    ' @dateStart datetime
    ' @dateEnd datetime
    ' @blnIsUseDateRange bit
    ' @lngToUserID bigint
    ' @strKeyword nvarchar
    ' @lngStatusID bigint
    Dim vwMessageSelect2 As System.Data.IDataReader

    Public Sub New()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Assigning a transaction here makes it take precedence over the thread slot on later fills,
    ''' because the setter clears m_SlotTransaction.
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
    ''' Fixed at Passthrough; the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Create new DataTableMapping.
            Dim tableMappingCol As New System.Data.Common.DataTableMappingCollection()
            Return tableMappingCol
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema: it returns the tables already in the given set, in their order, and ignores
    ''' schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As Data.DataSet, ByVal schemaType As Data.SchemaType) As Data.DataTable() Implements IDataAdapter.FillSchema
        ' Create array to hold returned Tables.
        Dim dataTables((dataSet.Tables.Count - 1)) As Data.DataTable
        ' Copy Tables reference into returned Table array.
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Builds the six parameter objects once, in the order of the procedure's arguments, and caches
    ''' them; later calls return the same array. Their values stay unset until SetFillParameters
    ''' runs.
    ''' </summary>
    Public Overridable Function GetFillParameters() As Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then

            Dim pfact As System.Data.Common.DbProviderFactory
            ' The SqlClient factory matches the provider named when the DataStore is built.
            pfact = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")


            Dim paramdateStart As System.Data.Common.DbParameter
            Dim paramdateEnd As System.Data.Common.DbParameter
            Dim paramblnIsUseDateRange As System.Data.Common.DbParameter
            Dim paramlngToUserID As System.Data.Common.DbParameter
            Dim paramstrKeyword As System.Data.Common.DbParameter
            Dim paramlngStatusID As System.Data.Common.DbParameter

            paramdateStart = pfact.CreateParameter
            paramdateStart.ParameterName = "dateStart"
            paramdateStart.DbType = DbType.DateTime

            paramdateEnd = pfact.CreateParameter
            paramdateEnd.ParameterName = "dateEnd"
            paramdateEnd.DbType = DbType.DateTime
            paramblnIsUseDateRange = pfact.CreateParameter
            paramblnIsUseDateRange.ParameterName = "blnIsUseDateRange"
            paramblnIsUseDateRange.DbType = DbType.Boolean
            paramlngToUserID = pfact.CreateParameter
            paramlngToUserID.ParameterName = "lngToUserID"
            paramlngToUserID.DbType = DbType.Int64
            paramstrKeyword = pfact.CreateParameter
            paramstrKeyword.ParameterName = "strKeyword"
            paramstrKeyword.DbType = DbType.AnsiString
            paramlngStatusID = pfact.CreateParameter
            paramlngStatusID.ParameterName = "lngStatusID"
            paramlngStatusID.DbType = DbType.Int64
            ' These positions are the indexes SetFillParameters writes and the replaying Fill and
            ' FillPage overloads read: 0 is the start date and 5 the status ID.
            fillDataParameters = New System.Data.Common.DbParameter() {paramdateStart, paramdateEnd, paramblnIsUseDateRange, paramlngToUserID, paramstrKeyword, paramlngStatusID}

        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long)
        ' The cache is created on the first call and the values are stored on every call, so the
        ' replaying overloads reuse the last values set.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = dateStart
        fillDataParameters(1).Value = dateEnd
        fillDataParameters(2).Value = blnIsUseDateRange
        fillDataParameters(3).Value = lngToUserID
        fillDataParameters(4).Value = strKeyword
        fillDataParameters(5).Value = lngStatusID
    End Sub

    ''' <summary>
    ''' Fills all matching rows by calling executePrivate with startRow 0 and maxRows -1; the row
    ''' counter never equals -1, so reading stops only at the end of the data. It returns 0 whatever
    ''' the number of rows.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwMessageDataSet, ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Integer Implements IvwMessageDataAdapter.Fill
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwMessageSet = dataSet

        ' A detached row is prepared before reading; executePrivate fills it and adds it to the
        ' table.
        rowvwMessage = vwMessageSet.vwMessage.NewvwMessageRow

        ' The raw arguments are cached for replay, while the AV fields hold the dates after
        ' ResetMilliseconds; the procedure receives the AV values.
        SetFillParameters(dateStart, dateEnd, blnIsUseDateRange, lngToUserID, strKeyword, lngStatusID)

        AV8dateSta = ResetMilliseconds(dateStart)
        AV9dateEnd = ResetMilliseconds(dateEnd)
        AV10blnIsU = blnIsUseDateRange
        AV11lngToU = lngToUserID
        AV12strKey = strKeyword
        AV13lngSta = lngStatusID

        ' Cleanup runs even when the procedure fails, so the data store is disposed on every path.
        Try
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        Return 0

    End Function


    ''' <summary>
    ''' Works like the full Fill but skips startRow rows and adds at most maxRows. For example,
    ''' startRow 20 and maxRows 10 add the 21st through 30th matching rows; maxRows 0 adds none, and
    ''' a negative maxRows adds every remaining row.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwMessageDataSet, ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwMessageDataAdapter.FillPage
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwMessageSet = dataSet

        rowvwMessage = vwMessageSet.vwMessage.NewvwMessageRow

        SetFillParameters(dateStart, dateEnd, blnIsUseDateRange, lngToUserID, strKeyword, lngStatusID)

        AV8dateSta = ResetMilliseconds(dateStart)
        AV9dateEnd = ResetMilliseconds(dateEnd)
        AV10blnIsU = blnIsUseDateRange
        AV11lngToU = lngToUserID
        AV12strKey = strKeyword
        AV13lngSta = lngStatusID

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0

    End Function


    ''' <summary>
    ''' Counts matching rows by running the same procedure and reading every row. It also caches the
    ''' arguments for replay, and unlike the fills it passes the dates without ResetMilliseconds.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Integer Implements IvwMessageDataAdapter.GetRecordCount
        Dim result As Integer
        Try
            SetFillParameters(dateStart, dateEnd, blnIsUseDateRange, lngToUserID, strKeyword, lngStatusID)
            ' Initialize is not called here, so the count uses the Transaction that was set. One
            ' that an earlier fill took from the thread slot is dropped first.
            If m_SlotTransaction Then Transaction = Nothing
            result = GetInternalRecordCount(dateStart, dateEnd, blnIsUseDateRange, lngToUserID, strKeyword, lngStatusID)
        Finally
            Cleanup()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Opens its own connection and binds the arguments directly to cmvwMessageSelect1, then counts
    ''' the rows; the count is also kept in m_RecordCount.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmvwMessageSelect1 = connDefault.GetCommand("SearchMessage", True)
        cmvwMessageSelect1.IDbCommand.CommandType = Data.CommandType.StoredProcedure

        cmvwMessageSelect1.IDbCommand.Parameters.Clear()
        cmvwMessageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateStart", dateStart))
        cmvwMessageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateEnd", dateEnd))
        cmvwMessageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsUseDateRange", blnIsUseDateRange))
        cmvwMessageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngToUserID", lngToUserID))
        cmvwMessageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKeyword", strKeyword))
        cmvwMessageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", lngStatusID))
        cmvwMessageSelect1.ErrorMask = cmvwMessageSelect1.ErrorMask Or Deklarit.Data.ErrorMask.EndOfData

        vwMessageSelect1 = cmvwMessageSelect1.FetchData()

        ' The procedure yields one row per message, so the count is the number of rows read.
        m_RecordCount = 0
        ' The loop counts the current row before calling Read, so it relies on FetchData leaving
        ' HasMoreRows set for the first row; an empty result gives 0.
        While cmvwMessageSelect1.HasMoreRows
            m_RecordCount += 1
            cmvwMessageSelect1.HasMoreRows = vwMessageSelect1.Read()
        End While

        vwMessageSelect1.Close()

        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A typed set is filled directly through the replaying Fill. Any other DataSet gets a fresh
    ''' vwMessageDataSet that is filled and then merged into it, and 0 is returned.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwMessageDataAdapter.Fill
        vwMessageSet = TryCast(dataSet, vwMessageDataSet)
        If Not vwMessageSet Is Nothing Then
            Return Fill(vwMessageSet)
        End If
        vwMessageSet = New vwMessageDataSet
        Fill(vwMessageSet)
        dataSet.Merge(vwMessageSet)
        Return 0
    End Function

    ''' <summary>
    ''' Paged counterpart of the untyped Fill: a typed set is paged directly, and any other set
    ''' receives a merged copy of the page.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwMessageDataAdapter.FillPage
        vwMessageSet = TryCast(dataSet, vwMessageDataSet)
        If Not vwMessageSet Is Nothing Then
            Return FillPage(vwMessageSet, startRow, maxRows)
        End If
        vwMessageSet = New vwMessageDataSet
        FillPage(vwMessageSet, startRow, maxRows)
        dataSet.Merge(vwMessageSet)
        Return 0
    End Function

    ''' <summary>
    ''' Repeats the last filtered search, reading each cached value back through its string form. It
    ''' throws ArgumentException when the parameter cache has not been built yet.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwMessageDataSet) As Integer Implements IvwMessageDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Fill(dataSet, _
                DateTime.Parse(fillDataParameters(0).Value.ToString()), _
                DateTime.Parse(fillDataParameters(1).Value.ToString()), _
                Boolean.Parse(fillDataParameters(2).Value.ToString()), _
                Long.Parse(fillDataParameters(3).Value.ToString()), _
                Convert.ToString(fillDataParameters(4).Value), _
                Long.Parse(fillDataParameters(5).Value.ToString()))
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of the replay above; startRow and maxRows are passed through unchanged.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwMessageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwMessageDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, _
                DateTime.Parse(fillDataParameters(0).Value.ToString()), _
                DateTime.Parse(fillDataParameters(1).Value.ToString()), _
                Boolean.Parse(fillDataParameters(2).Value.ToString()), _
                Long.Parse(fillDataParameters(3).Value.ToString()), _
                Convert.ToString(fillDataParameters(4).Value), _
                Long.Parse(fillDataParameters(5).Value.ToString()), _
                startRow, _
                maxRows)
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Runs the procedure with the AV values on connDefault, skips startRow rows, then copies up to
    ''' maxRows rows into vwMessageSet. Fill and FillPage must set connDefault, vwMessageSet and
    ''' rowvwMessage before calling it.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        cmvwMessageSelect2 = connDefault.GetCommand("SearchMessage", True)
        cmvwMessageSelect2.IDbCommand.CommandType = Data.CommandType.StoredProcedure

        cmvwMessageSelect2.IDbCommand.Parameters.Clear()
        cmvwMessageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateStart", Me.AV8dateSta))
        cmvwMessageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateEnd", Me.AV9dateEnd))
        cmvwMessageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsUseDateRange", Me.AV10blnIsU))
        cmvwMessageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngToUserID", Me.AV11lngToU))
        cmvwMessageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKeyword", Me.AV12strKey))
        cmvwMessageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", Me.AV13lngSta))
        cmvwMessageSelect2.ErrorMask = cmvwMessageSelect2.ErrorMask Or Deklarit.Data.ErrorMask.EndOfData

        vwMessageSelect2 = cmvwMessageSelect2.FetchData()

        ' Skipped rows are still read from the server and then dropped; if the data runs out
        ' first, the copy loop below adds nothing.
        While cmvwMessageSelect2.HasMoreRows AndAlso startRow > 0
            startRow -= 1
            cmvwMessageSelect2.HasMoreRows = vwMessageSelect2.Read()
        End While

        Dim rowCount As Integer = 0
        ' Fields are copied before Read is called, so each pass uses the row that FetchData or the
        ' previous pass positioned on.
        While cmvwMessageSelect2.HasMoreRows AndAlso rowCount <> maxRows

            rowvwMessage("MessageID") = vwMessageSelect2.Item("MessageID")

            rowvwMessage("MessageDate") = vwMessageSelect2.Item("MessageDate")

            rowvwMessage("Title") = vwMessageSelect2.Item("Title")

            rowvwMessage("Message") = vwMessageSelect2.Item("Message")

            rowvwMessage("StatusID") = vwMessageSelect2.Item("StatusID")

            rowvwMessage("Status") = vwMessageSelect2.Item("Status")

            rowvwMessage("FromUserID") = vwMessageSelect2.Item("FromUserID")

            rowvwMessage("ToUserID") = vwMessageSelect2.Item("ToUserID")

            rowvwMessage("FromUser") = vwMessageSelect2.Item("FromUser")

            rowvwMessage("ToUser") = vwMessageSelect2.Item("ToUser")

            ' The filled row is added, then replaced by a new detached row for the next pass.
            AddRowVwmessage()
            rowCount += 1
            rowvwMessage = vwMessageSet.vwMessage.NewvwMessageRow
            cmvwMessageSelect2.HasMoreRows = vwMessageSelect2.Read()

        End While

        vwMessageSelect2.Close()

        ' The data store is disposed here and again by the Finally block in Fill or FillPage.
        Cleanup()
    End Sub


    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' Adds the row and marks it unchanged, so the set holds the results as original data with no
    ''' pending inserts.
    ''' </summary>
    Private Sub AddRowVwmessage()

        vwMessageSet.vwMessage.AddvwMessageRow(rowvwMessage)
        rowvwMessage.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Resets the search fields and counters before each fill and chooses the transaction the fill
    ''' will use.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8dateSta = Nothing
        AV9dateEnd = Nothing
        AV10blnIsU = False
        AV11lngToU = 0
        AV12strKey = ""
        AV13lngSta = 0

        scmdbuf = ""
        m_RecordCount = 0

        ' A transaction set explicitly wins. Only when none is set is the thread slot's
        ' transaction used, and it is then read from the slot again on later calls.
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If

    End Sub

End Class
End Namespace
