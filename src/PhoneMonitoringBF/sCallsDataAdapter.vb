' Reads call records joined to their contact and company from SQL Server into the typed
' sCallsDataSet, filtered by a call-date range and a company-name prefix, either all at once or
' one page at a time. Each typed Fill or FillPage first resets state in Initialize and opens a
' connection from the DataStore built in the constructor. It then stores the three arguments so
' the untyped and parameterless overloads can replay them, and passes control to executePrivate,
' which builds the SQL, reads rows and adds them to the target set. Order and Filter are read each
' time a fill builds its query, and Update throws, so the adapter only reads.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic
Imports System.Data.Common

Imports System
Imports System.Resources
Imports System.Data
Imports System.Collections
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Namespace PhoneMonitoringBF
    Public Class sCallsDataAdapter
        Implements IDataAdapter
        Implements IsCallsDataAdapter

        ''' <summary>
        ''' Holds the last total produced by GetInternalRecordCount; that method also returns the
        ''' count directly.
        ''' </summary>
        Private m_RecordCount As Integer
        ''' <summary>
        ''' Rows left for the requested page, computed in executePrivate; only its zero case is
        ''' acted on, to skip the page query.
        ''' </summary>
        Private m_TopRowCount As Integer
        ''' <summary>
        ''' Per-row buffers: executePrivate reads each column of the current result row into these
        ''' fields, with the matching IsNull flags below, before copying them into a new DataSet
        ''' row.
        ''' </summary>
        Private m_callID As Long
        Private m_CustomerID As Long
        Private m_CompanyID As Long
        Private m_ContactID As Long
        

        '-->Extra code

        Private scmdbuf As String
        ''' <summary>
        ''' WHERE clause of the fill query, built in executePrivate; GetInternalRecordCount uses its
        ''' own local clause so this one is not overwritten while a paged query is being built.
        ''' </summary>
        Private m_WhereString As String
        ''' <summary>
        ''' Joins the paging exclusion condition to the WHERE clause; executePrivate sets it to "
        ''' WHERE " or " AND ".
        ''' </summary>
        Dim sWhereSep As String

        ''' <summary>
        ''' Date bounds and company text for the current fill, taken from the Fill or FillPage
        ''' arguments, with the bounds passed through DateTimeUtil.ResetMilliseconds; executePrivate
        ''' binds these, not the raw arguments.
        ''' </summary>
        Private AV8dtCallS As DateTime
        Private AV9dtCallE As DateTime
        Private m_CallDate As DateTime

        ' Set to true when a value comes from the database as DBNULL or the column is not in the database.
        Private m__callIDIsNull As Boolean
        Private m__CallDateIsNull As Boolean
        Private m__CustomerIDIsNull As Boolean
        Private m__CompanyIDIsNull As Boolean
        Private m__CompanyNameIsNull As Boolean
        Private m__ContactIDIsNull As Boolean
        Dim AV10strCom As String
        Private m_CompanyName As String


        ''' <summary>
        ''' Pairs an attribute with its sort direction and caches, at construction, the aliased
        ''' column text used to build ORDER BY clauses; instances are what the Order list holds.
        ''' </summary>
        Public Class OrderAttribute

            Public OrderAttributeName As Attribute
            Public OrderAttributeAscending As Boolean
            Public OrderAttributeString As String

            Public Sub New(ByVal orderAttributeName As Attribute, _
                ByVal orderAttributeAscending As Boolean)

                Me.OrderAttributeName = orderAttributeName
                Me.OrderAttributeAscending = orderAttributeAscending
                ' Indexes attributeNames by the enum's ordinal, so the column text is fixed when
                ' the object is created.
                Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
            End Sub


            Public Sub New(ByVal orderAttributeName As Attribute)

                Me.OrderAttributeName = orderAttributeName
                ' The one-argument form always sorts ascending.
                Me.OrderAttributeAscending = True
                Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
            End Sub
        End Class


        ' Nested types

        Public Enum Attribute
            callID
            CallDate
            CustomerID
            CompanyID
            CompanyName
        End Enum


        ''' <summary>
        ''' Aliased column text indexed by Attribute ordinal, so its order must match the enum. The
        ''' TM1, T2 and T3 prefixes match the table aliases in executePrivate's queries, so ORDER BY
        ''' text built from them can be appended there.
        ''' </summary>
        Private Shared attributeNames() As String = {"TM1.[callID]", _
                                                     "TM1.[CallDate]", _
                                                     "TM1.[CustomerID]", _
                                                     "T2.[CompanyID]", _
                                                     "T3.[CompanyName]"}

        'Constructors

        Public Sub New()

            ' One DataStore for the adapter's lifetime, bound to SQL Server through the SqlClient
            ' provider, the configured connection string and the thread slot used for ambient
            ' transactions.
            dsDefault = New DataStore(New SqlServer2005Handler(), _
                                      "System.Data.SqlClient", _
                                      Configuration.ConnectionString, _
                                      DeklaritTransaction.TransactionSlotName)

            ' Order starts empty, so both order strings are empty until attributes are added.
            Init_order_Call()

            orderString = GetOrderString(Order, True)
            reverseOrderString = GetOrderString(Order, False)

        End Sub


        Private filterCondition As String
        Private filterString As String
        Private filterStringCond As String
        Private orderString As String
        Private reverseOrderString As String
        ''' <summary>
        ''' List of OrderAttribute objects; every fill rebuilds orderString from it, so changes take
        ''' effect on the next fill.
        ''' </summary>
        Private orderArray As ArrayList

        Private daCurrentTransaction As IDbTransaction
        ''' <summary>
        ''' True when daCurrentTransaction was taken from the thread slot by Initialize rather than
        ''' set by a caller; the Transaction setter clears it.
        ''' </summary>
        Private m_SlotTransaction As Boolean

        Public Property Transaction() As IDbTransaction
            Get
                Return Me.daCurrentTransaction
            End Get

            Set(ByVal Value As IDbTransaction)
                Me.daCurrentTransaction = Value
                ' Any explicit assignment marks the transaction as caller-owned, so Initialize
                ' will not replace a non-Nothing value with the slot's; assigning Nothing lets the
                ' slot be read again.
                Me.m_SlotTransaction = False
            End Set
        End Property

        Public Property Order() As ArrayList
            Get
                Return orderArray

            End Get

            Set(ByVal Value As ArrayList)
                orderArray = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds an ORDER BY clause from the list, or an empty string when the list is empty. An
        ''' entry keeps its own direction when that equals AscendingOrder and gets DESC otherwise,
        ''' so passing False reverses every entry. Example: CallDate ascending then CompanyName
        ''' descending gives " ORDER BY  TM1.[CallDate],  T3.[CompanyName] DESC" for True and "
        ''' ORDER BY  TM1.[CallDate] DESC,  T3.[CompanyName]" for False.
        ''' </summary>
        Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

            Dim strOrder As String = ""
            Dim sOrderSep As String = ""

            If ListOrder.Count > 0 Then

                sOrderSep = " ORDER BY "
            End If

            Dim orderAttr As OrderAttribute

            For Each orderAttr In ListOrder

                If orderAttr.OrderAttributeAscending = AscendingOrder Then

                    strOrder = strOrder + sOrderSep + " " + orderAttr.OrderAttributeString

                Else

                    strOrder = strOrder + sOrderSep + " " + orderAttr.OrderAttributeString + " DESC"
                End If

                ' After the first entry, later ones are joined by a comma instead of the ORDER BY
                ' keyword.
                sOrderSep = ", "

            Next

            Return strOrder

        End Function

        Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
            Get
                ' Fixed value; the setter discards whatever it is given.
                Return System.Data.MissingMappingAction.Passthrough
            End Get
            Set(ByVal Value As System.Data.MissingMappingAction)
            End Set
        End Property

        Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
            Get
                ' Also fixed; assignments are ignored.
                Return System.Data.MissingSchemaAction.Ignore
            End Get
            Set(ByVal Value As System.Data.MissingSchemaAction)
            End Set
        End Property

        Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
            Get
                ' A new empty collection is returned on every read, so mappings added to it are
                ' not kept.
                Dim mappings As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection()
                Return mappings
            End Get
        End Property

        ''' <summary>
        ''' Returns the tables the DataSet already holds; schemaType is not used and nothing is read
        ''' from the database.
        ''' </summary>
        Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

            ' Sized to the existing table count; with no tables the upper bound is -1, giving an
            ' empty array.
            Dim dataTables(dataSet.Tables.Count - 1) As DataTable

            dataSet.Tables.CopyTo(dataTables, 0)

            Return dataTables

        End Function

        Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
            ' Writing changes back is not supported here, so this adapter cannot be handed to code
            ' that calls Update.
            Throw New InvalidOperationException()

        End Function

        ''' <summary>
        ''' Creates the three fill parameters once and caches them. Their order (start date, end
        ''' date, company name) is the order SetFillParameters and the parameterless Fill and
        ''' FillPage index by; values stay unset until SetFillParameters runs.
        ''' </summary>
        Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

            If fillDataParameters Is Nothing Then

                Dim dbfactory As System.Data.Common.DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

                'Add parameters

                ' dtCallStartDate - System.DateTime
                Dim param_dtCallStartDate As DbParameter = dbfactory.CreateParameter()
                param_dtCallStartDate.ParameterName = "dtCallStartDate"
                param_dtCallStartDate.DbType = System.Data.DbType.DateTime

                ' dtCallEndDate - System.DateTime
                Dim param_dtCallEndDate As DbParameter = dbfactory.CreateParameter()
                param_dtCallEndDate.ParameterName = "dtCallEndDate"
                param_dtCallEndDate.DbType = System.Data.DbType.DateTime

                ' strCompanyName - System.String
                Dim param_strCompanyName As DbParameter = dbfactory.CreateParameter()
                param_strCompanyName.ParameterName = "strCompanyName"
                param_strCompanyName.DbType = System.Data.DbType.AnsiString


                fillDataParameters = New DbParameter() {param_dtCallStartDate, param_dtCallEndDate, param_strCompanyName}

            End If

            Return fillDataParameters

        End Function

        ''' <summary>
        ''' Stores the fill arguments in the cached parameters so a later Fill or FillPage without
        ''' arguments can replay the same query.
        ''' </summary>
        Private Sub SetFillParameters(ByVal dtCallStartDate As DateTime, ByVal dtCallEndDate As DateTime, ByVal strCompanyName As String)

            If fillDataParameters Is Nothing Then

                GetFillParameters()
            End If

            fillDataParameters(0).Value = dtCallStartDate
            fillDataParameters(1).Value = dtCallEndDate
            fillDataParameters(2).Value = strCompanyName


        End Sub

        ''' <summary>
        ''' Target of the current fill; AddRowCall adds rows to its Call table.
        ''' </summary>
        Private sCallsSet As sCallsDataSet

        Public Overridable Function Fill(ByVal dataSet as sCallsDataSet, ByVal dtCallStartDate As DateTime, ByVal dtCallEndDate As DateTime, ByVal strCompanyName As String) as Integer Implements IsCallsDataAdapter.Fill
            
            'InitFill

            Initialize()

            ' Initialize has just reset the per-fill fields and may have taken the thread's
            ' transaction, which this connection then uses.
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            sCallsSet = dataSet

            SetFillParameters(dtCallStartDate, dtCallEndDate, strCompanyName)
            ' SetFillParameters above keeps the unmodified arguments for replay; the fields set
            ' here are what the query binds.
            AV8dtCallS = DateTimeUtil.ResetMilliseconds(dtCallStartDate)
            AV9dtCallE = DateTimeUtil.ResetMilliseconds(dtCallEndDate)
            AV10strCom = strCompanyName

            ' Rebuilt here so any change to Order since construction is reflected in this query.
            orderString = GetOrderString(Order, True)
            reverseOrderString = GetOrderString(Order, False)


            Try
                
                ' A maxRows of -1 selects the unpaged query and never stops the read loop, since
                ' its counter starts at 0 and only grows.
                executePrivate(0, -1)

            Finally
                ' Runs even if the query throws, disposing the DataStore.
                Cleanup()
            End Try
            ' The result is 0 however many rows were read; callers count rows in the DataSet
            ' instead.
            Return 0

        End Function


        Public Overridable Function FillPage(ByVal dataSet as sCallsDataSet, ByVal dtCallStartDate As DateTime, ByVal dtCallEndDate As DateTime, ByVal strCompanyName As String, ByVal startRow as Integer, ByVal maxRows as Integer) as Integer Implements IsCallsDataAdapter.FillPage
            
            'InitFill

            Initialize()

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            sCallsSet = dataSet

            SetFillParameters(dtCallStartDate, dtCallEndDate, strCompanyName)
            AV8dtCallS = DateTimeUtil.ResetMilliseconds(dtCallStartDate)
            AV9dtCallE = DateTimeUtil.ResetMilliseconds(dtCallEndDate)
            AV10strCom = strCompanyName

            orderString = GetOrderString(Order, True)
            reverseOrderString = GetOrderString(Order, False)

           
            Try
                
                ' startRow is the number of ordered rows to skip and maxRows the page size;
                ' executePrivate picks the query shape from these two values.
                executePrivate(startRow, maxRows)

            Finally
                Cleanup()
            End Try
            Return 0
            
        End Function

        Public Overridable Function GetRecordCount(ByVal dtCallStartDate As DateTime, ByVal dtCallEndDate As DateTime, ByVal strCompanyName As String) as Integer Implements IsCallsDataAdapter.GetRecordCount

            Dim retval as Integer

            Try
                
                
                SetFillParameters(dtCallStartDate, dtCallEndDate, strCompanyName)

                ' A slot transaction is cleared, and the setter also resets the flag, so the count
                ' runs with no transaction passed and the next Initialize reads the slot again.
                If m_SlotTransaction Then Transaction = Nothing
                retval = GetInternalRecordCount(dtCallStartDate, dtCallEndDate, strCompanyName)
            Finally
                
                ' Disposes the DataStore even if counting throws.
                Cleanup()

            End Try

            Return retval

        End Function

        ''' <summary>
        ''' Counts the calls matching the date range and company prefix over the same three-table
        ''' join as the fill query, with no paging or ordering. GetRecordCount returns it directly
        ''' and executePrivate uses it to size a page.
        ''' </summary>
        Private Function GetInternalRecordCount(ByVal dtCallStartDate As DateTime, ByVal dtCallEndDate As DateTime, ByVal strCompanyName As String) as Integer

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' A local that hides the field of the same name, so a call from executePrivate leaves
            ' that method's WHERE clause intact.
            Dim m_WhereString As String = " WHERE T1.[CallDate] >= @dtCallStartDate and T1.[CallDate] <= @dtCallEndDate and T3.[CompanyName] LIKE @strCompanyName"

            scmdbuf = "SELECT COUNT(*) FROM (([Call] T1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = T1.[ContactID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" + m_WhereString + "  "

        
            cmCallSelect1 = connDefault.GetCommand(scmdbuf, False)

            With cmCallSelect1

                ' Parameters are attached only when the command has none, so later calls reuse
                ' them by position 0 to 2.
                If .IDbCommand.Parameters.Count = 0 Then
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtCallStartDate", System.Data.DbType.DateTime))
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtCallEndDate", System.Data.DbType.DateTime))
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", System.Data.DbType.AnsiString))
                End If

                .SetParameterDateTimeObject(0, dtCallStartDate)
                .SetParameterDateTimeObject(1, dtCallEndDate)
                ' The company name matches as a prefix, so an empty name matches every company.
                .SetParameter(2, strCompanyName & "%")

                .ErrorMask = .ErrorMask Or ErrorMask.NoRecord

                CallSelect1 = .FetchData()

                ' A DBNull result is treated as a count of 0.
                If Not CallSelect1.IsDBNull(0) Then
                    m_RecordCount = CallSelect1.GetInt32(0)
                Else
                    m_RecordCount = 0
                End If

                ' Closed before returning, since executePrivate issues its page query right after.
                CallSelect1.Close()
            
                Return m_RecordCount

            End With

        End Function



        ''' <summary>
        ''' A typed set is filled directly; any other DataSet gets the rows of a fresh typed set
        ''' through Merge. Both paths replay the parameters stored by an earlier call, and with none
        ''' stored the typed overload throws ArgumentException.
        ''' </summary>
        Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IsCallsDataAdapter.Fill

            sCallsSet = TryCast(dataSet, sCallsDataSet)

            If sCallsSet IsNot Nothing Then

                Return Fill(sCallsSet)
            Else
                sCallsSet = New sCallsDataSet()

                Fill(sCallsSet)

                dataSet.Merge(sCallsSet)

                Return 0

            End If
        End Function

        ''' <summary>
        ''' Same split as Fill(DataSet), for one page.
        ''' </summary>
        Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsCallsDataAdapter.FillPage
            
            sCallsSet = TryCast(dataSet, sCallsDataSet)

            If sCallsSet IsNot Nothing Then
                Return FillPage(sCallsSet, startRow, maxRows)
            Else
                sCallsSet = New sCallsDataSet()

                FillPage(sCallsSet, startRow, maxRows)

                dataSet.Merge(sCallsSet)

                Return 0

            End If

        End Function

        ''' <summary>
        ''' Replays the stored arguments: each parameter Value is turned back into a DateTime or
        ''' String and passed to the full overload. Throws ArgumentException when the parameters
        ''' were never created.
        ''' </summary>
        Public Overridable Function Fill(ByVal dataSet as sCallsDataSet) as Integer Implements IsCallsDataAdapter.Fill

            If fillDataParameters IsNot Nothing Then
                Fill(dataSet, DateTime.Parse(fillDataParameters(0).Value.ToString()), DateTime.Parse(fillDataParameters(1).Value.ToString()), Convert.ToString(fillDataParameters(2).Value))
            Else
                Throw New ArgumentException()
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Paged counterpart of the overload above, with the same requirement that parameters
        ''' already exist.
        ''' </summary>
        Public Overridable Function FillPage(ByVal dataSet as sCallsDataSet, ByVal startRow as Integer, ByVal maxRows as Integer) as Integer Implements IsCallsDataAdapter.FillPage

            If fillDataParameters IsNot Nothing Then
                FillPage(dataSet, DateTime.Parse(fillDataParameters(0).Value.ToString()), DateTime.Parse(fillDataParameters(1).Value.ToString()), Convert.ToString(fillDataParameters(2).Value), startRow, maxRows)
            Else
                Throw New ArgumentException()
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Parameter cache, Nothing until GetFillParameters runs; the parameterless fills test for
        ''' that.
        ''' </summary>
        Private fillDataParameters As DbParameter()


        Private connDefault As ReadWriteConnection
        ''' <summary>
        ''' cmCallSelect1 and CallSelect1 serve the record count, cmCallSelect2 and CallSelect2 the
        ''' fill query; both commands come from connDefault.
        ''' </summary>
        Private cmCallSelect1 As ReadWriteCommand
        Private CallSelect1 As IDataReader
        Private cmCallSelect2 As ReadWriteCommand
        Private CallSelect2 As IDataReader

        Private rowCall As sCallsDataSet.CallRow


        ''' <summary>
        ''' Builds one of three SELECT statements over the Call, xContacts and xCompanies join, runs
        ''' it, and copies each result row into sCallsSet. A negative maxRows means all rows. A
        ''' maxRows of zero or more with startRow 0 means the first maxRows rows. Otherwise the
        ''' first startRow rows in orderString order are skipped through a NOT IN subquery and the
        ''' next maxRows are taken.
        ''' </summary>
        Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

            ' filterString from the Filter property is placed directly before the built-in
            ' conditions, so the clause always begins with " WHERE ".
            m_WhereString = " WHERE " + filterString + "  TM1.[CallDate] >= @dtCallStartDate and TM1.[CallDate] <= @dtCallEndDate and T3.[CompanyName] LIKE @strCompanyName"


            Dim m_RecCount As Integer

            If maxRows >= 0 Then

                If startRow = 0 Then

                    ' First page: TOP limits the rows on the server.
                    scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[callID], TM1.[CallDate], TM1.[CustomerID], T2.[CompanyID], T3.[CompanyName], TM1.[ContactID] FROM (([Call] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" + m_WhereString + "" + orderString + ""

                Else

                    ' m_WhereString always starts with " WHERE " at this point, so this test is
                    ' false and the exclusion is joined with " AND ".
                    If m_WhereString.TrimEnd(CChar(" ")) = "".TrimEnd(CChar(" ")) Then


                        sWhereSep = " WHERE "

                    Else

                        sWhereSep = " AND "
                    End If

                    m_RecCount = GetInternalRecordCount(AV8dtCallS, AV9dtCallE, AV10strCom)
                    ' Rows available to this page. Example: with 25 matches, startRow 20 and
                    ' maxRows 10, 25 is under 30 but at least 20, giving 5; with 15 matches the
                    ' result is 0 and no page query runs.
                    m_TopRowCount = CInt(IIf(m_RecCount >= startRow + maxRows, maxRows, IIf(m_RecCount >= startRow, m_RecCount - startRow, 0)))

                    If m_TopRowCount = 0 Then
                        Exit Sub
                    End If

                    ' The innermost subquery picks the first startRow callIDs in order, the middle
                    ' one takes the next maxRows callIDs outside that set, and the outer query
                    ' returns their columns in order. Example: startRow 20 and maxRows 10 return
                    ' the 21st to 30th rows.
                    scmdbuf = "SELECT TM1.[callID], TM1.[CallDate], TM1.[CustomerID], T2.[CompanyID], T3.[CompanyName], TM1.[ContactID] FROM (([Call] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID]) WHERE TM1.[callID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[callID]  FROM (([Call] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" + m_WhereString + "" + sWhereSep + "TM1.[callID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[callID]  FROM (([Call] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""

                End If

            Else

                ' Unpaged: every matching row.
                scmdbuf = "SELECT TM1.[callID], TM1.[CallDate], TM1.[CustomerID], T2.[CompanyID], T3.[CompanyName], TM1.[ContactID] FROM (([Call] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" + m_WhereString + "" + orderString + " "

            End If

            cmCallSelect2 = connDefault.GetCommand(scmdbuf, False)

            With cmCallSelect2

                ' Parameters are added only once per command, in the order that indexes 0 to 2
                ' below rely on.
                If .IDbCommand.Parameters.Count = 0 Then
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtCallStartDate", System.Data.DbType.DateTime))
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtCallEndDate", System.Data.DbType.DateTime))
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", System.Data.DbType.AnsiString))
                End If

                ' Binds the values stored by Fill or FillPage, with a trailing % so the company
                ' name matches as a prefix.
                .SetParameterDateTimeObject(0, AV8dtCallS)
                .SetParameterDateTimeObject(1, AV9dtCallE)
                .SetParameter(2, AV10strCom & "%")

                .ErrorMask = .ErrorMask Or ErrorMask.NoRecord

                CallSelect2 = .FetchData()

                Dim counter As Integer

                counter = 0

                ' Stops at the end of the result or after maxRows rows; with maxRows -1 only the
                ' end of the result stops it.
                While .HasMoreRows AndAlso counter <> maxRows

                    ' Each column read also sets its IsNull flag, used below to store DBNull
                    ' instead of the buffer value.
                    m_callID = dsDefault.Db.GetInt64(CallSelect2, 0, m__callIDIsNull)

                    m_CallDate = dsDefault.Db.GetDateTime(CallSelect2, 1, m__CallDateIsNull)

                    m_CustomerID = dsDefault.Db.GetInt64(CallSelect2, 2, m__CustomerIDIsNull)

                    m_CompanyID = dsDefault.Db.GetInt64(CallSelect2, 3, m__CompanyIDIsNull)

                    m_CompanyName = dsDefault.Db.GetString(CallSelect2, 4, m__CompanyNameIsNull)

                    m_ContactID = dsDefault.Db.GetInt64(CallSelect2, 5, m__ContactIDIsNull)


                    m_CompanyID = dsDefault.Db.GetInt64(CallSelect2, 3, m__CompanyIDIsNull)

                    m_CompanyName = dsDefault.Db.GetString(CallSelect2, 4, m__CompanyNameIsNull)


                    'AddNewRowCall

                    rowCall = sCallsSet.[Call].NewCallRow()

                    ' IIf evaluates both arms and then yields DBNull for a column flagged null.
                    rowCall("callID") = IIf(m__callIDIsNull, Convert.DBNull, m_callID)
                    rowCall("CallDate") = IIf(m__CallDateIsNull, Convert.DBNull, m_CallDate)
                    rowCall("CustomerID") = IIf(m__CustomerIDIsNull, Convert.DBNull, m_CustomerID)
                    rowCall("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, m_CompanyID)
                    rowCall("CompanyName") = IIf(m__CompanyNameIsNull, Convert.DBNull, m_CompanyName)
                    AddRowCall()

                    'EndAddNewRowCall

                    counter += 1

                    ' HasMoreRows takes the result of Read, which ends the loop after the last
                    ' row.
                    .HasMoreRows = CallSelect2.Read()

                End While

                CallSelect2.Close()

            End With

            Me.Cleanup()

        End Sub


        ' Closes the connectionManager if necessary.
        Protected Sub Cleanup()
            ' Disposes the DataStore created in the constructor; every fill and count ends here.
            dsDefault.Dispose()
        End Sub

        'Row manipulation
        Private Sub AddRowCall()

            'AddRow
            sCallsSet.[Call].AddCallRow(rowCall)

            ' Lets keep AcceptChanges, so changes can be fetched using a foreach on the dataSet.
            rowCall.AcceptChanges()

        End Sub


        ''' <summary>
        ''' Keeps the caller's text and, for queries, the form returned by
        ''' QueryHelper.AddFilterString, which executePrivate places in its WHERE clause on the next
        ''' fill.
        ''' </summary>
        Public Property Filter() As String Implements IsCallsDataAdapter.Filter

            Get
                Return filterCondition
            End Get


            Set(ByVal Value As String)

                filterCondition = value
                Me.filterString = QueryHelper.AddFilterString(filterCondition)
            End Set

        End Property


        Private Sub Init_order_Call()
            Order = New ArrayList()
        End Sub


        Private dsDefault As DataStore

        Private resourceManager As System.Resources.ResourceManager
        Private resourceManagerTables As System.Resources.ResourceManager


        ''' <summary>
        ''' Maps an attribute to its aliased column text, as used in ORDER BY clauses.
        ''' </summary>
        Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
            Return attributeNames(CInt(attribute))
        End Function

        Private Sub Initialize()

            ' Initialize resource managers
            resourceManager = Deklarit.Utils.ResourceManager.Instance

            resourceManagerTables = New System.Resources.ResourceManager("Tables", GetType(sCallsDataAdapter).Assembly)


            ' Resets the per-fill state so nothing carries over from an earlier fill on the same
            ' instance.
            AV8dtCallS = CDate(System.DateTime.MinValue)
            AV9dtCallE = CDate(System.DateTime.MinValue)
            AV10strCom = System.String.Empty
            scmdbuf = System.String.Empty
            m_WhereString = System.String.Empty
            m_RecordCount = 0
            sWhereSep = System.String.Empty
            m_TopRowCount = 0


            m__callIDIsNull = False
            m_callID = 0
            m__CallDateIsNull = False
            m_CallDate = CDate(System.DateTime.MinValue)
            m__CustomerIDIsNull = False
            m_CustomerID = 0
            m__CompanyIDIsNull = False
            m_CompanyID = 0
            m__CompanyNameIsNull = False
            m_CompanyName = System.String.Empty
            m__ContactIDIsNull = False
            m_ContactID = 0


            ' If no transaction was set, the one stored in the thread's named slot is used. Once
            ' taken, it is read from the slot again on later fills.
            If Transaction Is Nothing OrElse m_SlotTransaction Then
                Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
                ' Set after the assignment, because the Transaction setter clears this flag.
                m_SlotTransaction = True
            End If

        End Sub

    End Class
End Namespace
