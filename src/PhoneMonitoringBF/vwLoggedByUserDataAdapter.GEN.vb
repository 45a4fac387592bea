' Loads the Call rows for one callID, joined to their xUsers row, into the Call table of a typed
' dataset. Every public Fill and FillPage overload ends up in the overload that takes a typed
' dataset and an ID. That overload resolves the transaction, opens a connection from the data
' store, records the ID, rebuilds the ORDER BY text from Order, and runs executePrivate over a row
' window. executePrivate picks a SQL shape from startRow and maxRows and copies each result row
' into a new CallRow. The parameterless overloads reuse the ID stored in the fill-parameter array
' by an earlier call.
Namespace PhoneMonitoringBF

''' <summary>
''' Read-only adapter over calls joined to xUsers on xUserLoggedByUserID, for one callID. Each
''' fill appends rows to the Call table of a vwLoggedByUserDataSet; Update always throws.
''' </summary>
Public Class vwLoggedByUserDataAdapter
    Implements System.Data.IDataAdapter
    Implements IvwLoggedByUserDataAdapter
    ''' <summary>
    ''' The typed dataset being filled. executePrivate and AddRowCall write into its Call table, so
    ''' it must be assigned before executePrivate runs.
    ''' </summary>
    Private vwLoggedByUserSet As vwLoggedByUserDataSet

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction was read from the thread data slot rather than set by a
    ''' caller. Initialize then re-reads the slot on the next fill.
    ''' </summary>
    Private m_SlotTransaction As Boolean

    ''' <summary>
    ''' Builds the data store from the configured SQL Server connection string and sets the default
    ''' order, callID ascending. With that order, orderString is " ORDER BY  TM1.[callID]" and
    ''' reverseOrderString is " ORDER BY  TM1.[callID] DESC".
    ''' </summary>
    Public Sub New()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Call()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property [Transaction]() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly set transaction counts as the caller's, so Initialize keeps it instead
            ' of replacing it from the thread slot.
            m_SlotTransaction = False
        End Set
    End Property

    Private filterCondition As String

    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Public Property [Order]() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' An attribute whose ascending flag equals AscendingOrder gets no suffix and every other
    ''' attribute gets DESC, so passing False flips every direction. An empty list returns "" and
    ''' leaves the queries unordered. For example, [callID ascending, UserName descending] with True
    ''' gives " ORDER BY  TM1.[callID],  T2.[UserName] DESC".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim retVal As String
        retVal = ""
        Dim strcomma As String
        strcomma = ""
        If ListOrder.Count > 0 Then
            strcomma = " ORDER BY "
        End If

        For Each orderAttr As OrderAttribute In ListOrder
            If (orderAttr.OrderAttributeAscending = AscendingOrder) Then
                retVal = retVal + strcomma + " " + orderAttr.OrderAttributeString
            Else
                retVal = retVal + strcomma + " " + orderAttr.OrderAttributeString + " DESC"
            End If
            strcomma = ", "
        Next

        Return retVal
    End Function

    ''' <summary>
    ''' The getter always returns Passthrough, and the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Ignore, and the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so any mapping added to it is not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As System.Data.ITableMappingCollection
            mappings = New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Does not query the database: it returns the tables already in dataSet and ignores
    ''' schemaType. For a dataset with no tables, the upper bound is -1, which gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables As System.Data.DataTable()
        tables = New System.Data.DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    Private fillDataParameters As System.Data.Common.DbParameter()

    Private rowCall As vwLoggedByUserDataSet.CallRow

    ''' <summary>
    ''' Creates the single Int64 parameter named intCallID once, through the SqlClient provider
    ''' factory, and caches it. Because the same array is returned each time, a caller that sets its
    ''' Value supplies the ID that the parameterless Fill and FillPage read.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim dbFactory As System.Data.Common.DbProviderFactory
            dbFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter0 As System.Data.Common.DbParameter
            parameter0 = dbFactory.CreateParameter()
            parameter0.ParameterName = "intCallID"
            parameter0.DbType = System.Data.DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() {parameter0}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The ID is stored on every call, creating the array first if needed. The parameterless Fill
    ''' and FillPage later read this stored value.
    ''' </summary>
    Private Sub SetFillParameters(ByVal intCallID As Long)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = intCallID
    End Sub

    ''' <summary>
    ''' Initialize must run before GetReadWriteConnection because it resolves Transaction from the
    ''' thread slot. The order strings are rebuilt so that changes to Order made since construction
    ''' take effect. Returns 0 whatever number of rows was loaded.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwLoggedByUserDataSet, ByVal intCallID As Long) As Integer Implements IvwLoggedByUserDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection([Transaction])
        vwLoggedByUserSet = dataSet
        SetFillParameters(intCallID)
        ' executePrivate binds this field, not the fill parameter, to @intCallID. Initialize has
        ' just reset it to 0, so it must be set after Initialize.
        AV8intCall = intCallID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' A maxRows of -1 selects the query with no row limit, and the read loop never stops
            ' early.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Same steps as Fill, but passes the window through. For example, startRow 20 and maxRows 10
    ''' load at most the rows numbered 21 to 30 in orderString order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwLoggedByUserDataSet, ByVal intCallID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLoggedByUserDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection([Transaction])
        vwLoggedByUserSet = dataSet
        SetFillParameters(intCallID)
        AV8intCall = intCallID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the joined rows for the ID without loading them and without calling Initialize. A
    ''' transaction taken from the slot is dropped first, which also clears the slot flag. The count
    ''' therefore runs only under a caller-set transaction, or under none.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal intCallID As Long) As Integer Implements IvwLoggedByUserDataAdapter.GetRecordCount
        Dim recCount As Integer
        Try
            SetFillParameters(intCallID)
            If m_SlotTransaction Then Transaction = Nothing
            recCount = GetInternalRecordCount(intCallID)
        Finally
            Cleanup()
        End Try
        Return recCount
    End Function

    ''' <summary>
    ''' Counts with the same inner join as the fill queries but without the Filter fragment, so the
    ''' count ignores Filter. A NULL result is turned into 0.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal intCallID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection([Transaction])
        Dim sWhereString As String
        sWhereString = " WHERE T1.[callID] = @intCallID"
        ' The inner join leaves out calls whose logging user has no xUsers row, the same as the fill
        ' queries.
        scmdbuf = "SELECT COUNT(*) FROM ([Call] T1 INNER JOIN [xUsers] T2 ON T2.[UserID] = T1.[xUserLoggedByUserID])" & sWhereString & "  "
        cmCallSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so index 0 in SetParameter refers
        ' to @intCallID.
        If cmCallSelect1.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCallID", System.Data.DbType.Int64))
        End If
        cmCallSelect1.SetParameter(0, intCallID)
        cmCallSelect1.ErrorMask = cmCallSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
        CallSelect1 = cmCallSelect1.FetchData()
        If CallSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = CallSelect1.GetInt32(0)
        End If
        CallSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other dataset receives the rows by merging a
    ''' temporary typed dataset into it. Both paths use the stored ID and throw ArgumentException
    ''' when none has been set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwLoggedByUserDataAdapter.Fill
        If dataSet Is Nothing Then
            Throw New System.ArgumentNullException("dataSet")
        End If
        vwLoggedByUserSet = TryCast(dataSet, vwLoggedByUserDataSet)
        If Not vwLoggedByUserSet Is Nothing Then
            Return Fill(vwLoggedByUserSet)
        Else
            vwLoggedByUserSet = New vwLoggedByUserDataSet()
            Fill(vwLoggedByUserSet)
            dataSet.Merge(vwLoggedByUserSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same dispatch as Fill(DataSet), passing the row window to the typed FillPage.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLoggedByUserDataAdapter.FillPage
        If dataSet Is Nothing Then
            Throw New System.ArgumentNullException("dataSet")
        End If
        vwLoggedByUserSet = TryCast(dataSet, vwLoggedByUserDataSet)
        If Not vwLoggedByUserSet Is Nothing Then
            Return FillPage(vwLoggedByUserSet, startRow, maxRows)
        Else
            vwLoggedByUserSet = New vwLoggedByUserDataSet()
            FillPage(vwLoggedByUserSet, startRow, maxRows)
            dataSet.Merge(vwLoggedByUserSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The ID comes from the fill-parameter array, set by SetFillParameters or by a caller through
    ''' GetFillParameters. It is parsed from its text, so a non-numeric Value makes Long.Parse throw
    ''' FormatException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwLoggedByUserDataSet) As Integer Implements IvwLoggedByUserDataAdapter.Fill
        If Not (fillDataParameters Is Nothing OrElse fillDataParameters(0).Value Is Nothing) Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Same stored-ID rule as the parameterless Fill, passing startRow and maxRows on.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwLoggedByUserDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLoggedByUserDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing OrElse fillDataParameters(0).Value Is Nothing) Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Expects connDefault, vwLoggedByUserSet, AV8intCall and orderString to have been set by Fill
    ''' or FillPage.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' The fragment built by the Filter setter goes directly before the callID test. With no
        ' filter, filterString is Nothing and adds nothing to the string.
        m_WhereString = " WHERE " & filterString & "  TM1.[callID] = @intCallID"

        Dim i As Integer
        ' There are three query shapes. When maxRows is 0 or more and startRow is 0, the query
        ' uses TOP maxRows. When maxRows is 0 or more and startRow is above 0, a ROW_NUMBER window
        ' is used. When maxRows is negative, every row is selected.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[callID], T2.[UserName], TM1.[xUserLoggedByUserID], TM1.[UserID]  FROM ([Call] TM1 INNER JOIN [xUsers] T2 ON T2.[UserID] = TM1.[xUserLoggedByUserID])" & m_WhereString & "" & orderString & ""
            Else 'startRow <> 0
                If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' ROW_NUMBER counts from 1, which is why the lower bound is startRow + 1. For
                ' startRow 20 and maxRows 10, the clause is BETWEEN 21 AND 30.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[callID], T2.[UserName], TM1.[xUserLoggedByUserID], TM1.[UserID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM " & _
                  "  FROM ([Call] TM1 INNER JOIN [xUsers] T2 ON T2.[UserID] = TM1.[xUserLoggedByUserID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            'maxRows < 0
            scmdbuf = "SELECT TM1.[callID], T2.[UserName], TM1.[xUserLoggedByUserID], TM1.[UserID] FROM ([Call] TM1 INNER JOIN [xUsers] T2 ON T2.[UserID] = TM1.[xUserLoggedByUserID])" & m_WhereString & "" & orderString & " "
        End If

        cmCallSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmCallSelect2.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCallID", System.Data.DbType.Int64))
        End If
        cmCallSelect2.SetParameter(0, AV8intCall)
        cmCallSelect2.ErrorMask = cmCallSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
        CallSelect2 = cmCallSelect2.FetchData()

        i = 0
        ' The loop reads the current row before calling Read. The counter check stops it after
        ' maxRows rows. A maxRows of -1 is never reached, so all rows are read, and a maxRows of 0
        ' reads nothing.
        While cmCallSelect2.HasMoreRows AndAlso i <> maxRows
            m_callID = dsDefault.Db.GetInt64(CallSelect2, 0, m__callIDIsNull)
            m_UserName = dsDefault.Db.GetString(CallSelect2, 1, m__UserNameIsNull)
            m_xUserLoggedByUserID = dsDefault.Db.GetInt64(CallSelect2, 2, m__xUserLoggedByUserIDIsNull)
            m_UserID = dsDefault.Db.GetInt64(CallSelect2, 3, m__UserIDIsNull)

            m_UserName = dsDefault.Db.GetString(CallSelect2, 1, m__UserNameIsNull)
            rowCall = vwLoggedByUserSet.Call.NewCallRow
            ' The IsNull flag set by each getter above decides between DBNull and the value read,
            ' so NULL columns stay null in the dataset.
            rowCall("callID") = IIf(m__callIDIsNull, System.Convert.DBNull, m_callID)
            rowCall("UserName") = IIf(m__UserNameIsNull, System.Convert.DBNull, m_UserName)
            rowCall("xUserLoggedByUserID") = IIf(m__xUserLoggedByUserIDIsNull, System.Convert.DBNull, m_xUserLoggedByUserID)
            AddRowCall()

            i += 1
            cmCallSelect2.HasMoreRows = CallSelect2.Read
        End While
        CallSelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' The data store is created once, in the constructor, and is disposed at the end of each fill
    ''' and each count.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' The stored condition is turned into a fragment that executePrivate puts into the WHERE
    ''' clause. GetInternalRecordCount does not use it.
    ''' </summary>
    Public Property Filter() As String Implements IvwLoggedByUserDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmCallSelect1 As Deklarit.Data.ReadWriteCommand
    Private CallSelect1 As System.Data.IDataReader
    Private cmCallSelect2 As Deklarit.Data.ReadWriteCommand
    Private CallSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' AcceptChanges leaves each loaded row Unchanged instead of Added, so the filled rows do not
    ''' appear as pending inserts.
    ''' </summary>
    Private Sub AddRowCall()
        vwLoggedByUserSet.Call.AddCallRow(rowCall)
        rowCall.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Replaces Order with a single ascending callID term.
    ''' </summary>
    Private Sub Init_order_Call()
        Order = New System.Collections.ArrayList

        Order.Add(New OrderAttribute(Attribute.callID, True))
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute value, so its order must match the enum: callID 0, UserName 1,
    ''' xUserLoggedByUserID 2. An enum member with no entry here makes the lookup throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[callID]", "T2.[UserName]", "TM1.[xUserLoggedByUserID]"}
    Public Shared Function GetAttributeName(ByVal [attribute] As Attribute) As String
        Return attributeNames([attribute])
    End Function

    Public Enum Attribute
        callID
        UserName
        xUserLoggedByUserID
    End Enum

    ''' <summary>
    ''' One ORDER BY term. Its column text is looked up from attributeNames once, at construction.
    ''' The one-argument constructor defaults to ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__callIDIsNull As Boolean
    Private m_callID As Long
    Private m__UserNameIsNull As Boolean
    Private m_UserName As String
    Private m__xUserLoggedByUserIDIsNull As Boolean
    Private m_xUserLoggedByUserID As Long
    Private m__UserIDIsNull As Boolean
    Private m_UserID As Long
    Private AV8intCall As Long

    Private m_RecordCount As Integer


    ''' <summary>
    ''' Resets the scratch fields for each fill. When no transaction is set, or the last one came
    ''' from the thread slot, the transaction is re-read from the named slot, so a change to the
    ''' slot between fills is picked up. A transaction set by a caller is kept.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8intCall = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__callIDIsNull = False
        m_callID = 0
        m__UserNameIsNull = False
        m_UserName = ""
        m__xUserLoggedByUserIDIsNull = False
        m_xUserLoggedByUserID = 0
        m__UserIDIsNull = False
        m_UserID = 0


        If Transaction Is Nothing OrElse m_SlotTransaction Then
            [Transaction] = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_SlotTransaction = True
        End If
    End Sub

End Class

End Namespace
