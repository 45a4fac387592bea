Option Strict Off

Imports System
Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data

Namespace PhoneMonitoringBF

  ''' <summary>
  ''' Read-only adapter that runs the GetUserStats stored procedure and loads its rows into
  ''' vwAllUserStatsDataSet. Update always throws.
  ''' </summary>
  Public Class vwAllUserStatsDataAdapter
    Implements System.Data.IDataAdapter, PhoneMonitoringBF.IvwAllUserStatsDataAdapter

    Private vwAllUserStatsSet As vwAllUserStatsDataSet
    Private daCurrentTransaction As IDbTransaction
    Private m_SlotTransaction As Boolean

    Private fillDataParameters As Common.DbParameter()

    Private rowvwAllUserStats As vwAllUserStatsDataSet.vwAllUserStatsRow

    Private m_RecordCount As Int32

    Private scmdbuf As String
    Private dsDefault As DataStore
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmvwAllUserStatsSelect1 As Deklarit.Data.ReadWriteCommand
    Private vwAllUserStatsSelect1 As System.Data.IDataReader
    Private cmvwAllUserStatsSelect2 As Deklarit.Data.ReadWriteCommand
    Private vwAllUserStatsSelect2 As System.Data.IDataReader

    Sub New()
      ' The store is created once per adapter. Its transaction slot name matches the thread slot
      ' that Initialize reads for an ambient transaction.
      dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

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
        ' The setter discards its value, so this always reads Passthrough.
        Return System.Data.MissingMappingAction.Passthrough
      End Get
      Set(ByVal Value As System.Data.MissingMappingAction)
      End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
      Get
        ' The setter discards its value, so this always reads Ignore.
        Return System.Data.MissingSchemaAction.Ignore
      End Get
      Set(ByVal Value As System.Data.MissingSchemaAction)
      End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
      Get
        ' A new empty collection is returned on every read, so mappings added by callers are not
        ' kept.
        Dim Mappings As New DataTableMappingCollection()
        Return Mappings
      End Get
    End Property

    ''' <summary>
    ''' Adds result columns to the schema of the DataTable "vwAllUserStats".
    ''' </summary>
    ''' <param name="dataSet">The DataSet in which the table is located</param>
    ''' <param name="schemaType">The schema type</param>
    ''' <returns>An array containing a single DataTable with the modified schema</returns>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

      ' Create a new array containing one element bigger than the Tables Collection              
      Dim retArray(dataSet.Tables.Count) As DataTable

      ' Copy the tables already fetched
      dataSet.Tables.CopyTo(retArray, 0)

      Return retArray

    End Function

    ''' <summary>
    ''' Updating is not supported; always throws an InvalidOperationException.
    ''' </summary>
    ''' <param name="dataSet">The DataSet to Update</param>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
      ' Stored procedure has no parameters
      Throw New System.InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
      If (fillDataParameters Is Nothing) Then
        Dim dbProviderfactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
        ' The procedure takes no parameters, so this is a zero-length array. It is built once and
        ' then returned on every call.
        fillDataParameters = New DbParameter(-1) {}
      End If
      Return fillDataParameters
    End Function

    ''' <summary>
    ''' Fills result into a DataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination DataSet</param>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IvwAllUserStatsDataAdapter.Fill, IDataAdapter.Fill
      ' A typed set is filled directly. Any other DataSet is filled through a temporary typed set
      ' that is then merged in, and that path returns 0 whatever the row count.
      vwAllUserStatsSet = TryCast(dataSet, vwAllUserStatsDataSet)
      If Not (vwAllUserStatsSet Is Nothing) Then
        Return Me.Fill(vwAllUserStatsSet)
      Else
        vwAllUserStatsSet = New vwAllUserStatsDataSet
        Me.Fill(vwAllUserStatsSet)
        dataSet.Merge(vwAllUserStatsSet)
        Return 0
      End If
    End Function

    ''' <summary>
    ''' Fills the results into a DataSet (for paging purposes).
    ''' </summary>
    ''' <param name="dataSet">The destination DataSet</param>
    ''' <param name="startRow">The row to start paging from</param>
    ''' <param name="maxRows">The max number of rows to return</param>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAllUserStatsDataAdapter.FillPage
      ' This follows the same rule as Fill: a typed set is filled directly, otherwise a temporary
      ' set is filled and merged, and 0 is returned.
      vwAllUserStatsSet = TryCast(dataSet, vwAllUserStatsDataSet)
      If Not (vwAllUserStatsSet Is Nothing) Then
        Return Me.FillPage(vwAllUserStatsSet, startRow, maxRows)
      Else
        vwAllUserStatsSet = New vwAllUserStatsDataSet
        Me.FillPage(vwAllUserStatsSet, startRow, maxRows)
        dataSet.Merge(vwAllUserStatsSet)
        Return 0
      End If
    End Function

    ''' <summary>
    ''' Fills a vwAllUserStatsDataSet with the results.
    ''' </summary>
    ''' <param name="dataSet">The destination DataSet</param>
    Public Overridable Function Fill(ByVal dataSet As vwAllUserStatsDataSet) As Integer Implements IvwAllUserStatsDataAdapter.Fill
      ' Initialize must run first so that Transaction can pick up the thread's transaction before
      ' the connection is requested with it.
      Me.Initialize()
      Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
      Me.vwAllUserStatsSet = dataSet
      ' A detached row is prepared here. executePrivate fills it, adds it, then creates the next
      ' one.
      Me.rowvwAllUserStats = Me.vwAllUserStatsSet.vwAllUserStats.NewvwAllUserStatsRow()
      Try
        ' A startRow of 0 skips nothing. A maxRows of -1 never equals the fill count, which starts
        ' at 0 and only grows, so every row is copied.
        Me.executePrivate(0, -1)
      Finally
        Me.Cleanup()
      End Try
    End Function

    ''' <summary>
    ''' Fills the results into a DataSet (for paging purposes).
    ''' </summary>
    ''' <param name="dataSet">The destination DataSet</param>
    ''' <param name="startRow">The row to start paging from</param>
    ''' <param name="maxRows">The max number of rows to return</param>
    Public Overridable Function FillPage(ByVal dataSet As vwAllUserStatsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAllUserStatsDataAdapter.FillPage
      Me.Initialize()
      Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
      Me.vwAllUserStatsSet = dataSet
      Me.rowvwAllUserStats = Me.vwAllUserStatsSet.vwAllUserStats.NewvwAllUserStatsRow()
      Try
        ' For example, startRow 20 and maxRows 10 skip 20 rows and copy the next 10.
        Me.executePrivate(startRow, maxRows)
      Finally
        Me.Cleanup()
      End Try
    End Function

    ''' <summary>
    ''' Returns the number of records.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvwAllUserStatsDataAdapter.GetRecordCount
      Try
        If Me.m_SlotTransaction Then Me.Transaction = Nothing
        Return Me.GetInternalRecordCount()
      Finally
        ' This runs even if the query throws.
        Me.Cleanup()
      End Try
    End Function

    ''' <summary>
    ''' This runs the same procedure and counts the rows it yields, one per user.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer

      Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
      Me.cmvwAllUserStatsSelect1 = Me.connDefault.GetCommand("GetUserStats", True)
      Me.cmvwAllUserStatsSelect1.IDbCommand.CommandType = CommandType.StoredProcedure
      Me.cmvwAllUserStatsSelect1.IDbCommand.Parameters.Clear()
      Me.cmvwAllUserStatsSelect1.ErrorMask = Me.cmvwAllUserStatsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.MAL_STATEMENT_DOES_NOT_EXIST
      Me.vwAllUserStatsSelect1 = Me.cmvwAllUserStatsSelect1.FetchData()

      m_RecordCount = 0
      While Me.cmvwAllUserStatsSelect1.HasMoreRows
        m_RecordCount = m_RecordCount + 1
        Me.cmvwAllUserStatsSelect1.HasMoreRows = Me.vwAllUserStatsSelect1.Read()
      End While

      Me.vwAllUserStatsSelect1.Close()
      Return m_RecordCount

    End Function

    ''' <summary>
    ''' This relies on connDefault, vwAllUserStatsSet and rowvwAllUserStats having been set by Fill
    ''' or FillPage.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

      Me.cmvwAllUserStatsSelect2 = Me.connDefault.GetCommand("GetUserStats", True)
      Me.cmvwAllUserStatsSelect2.IDbCommand.CommandType = CommandType.StoredProcedure
      Me.cmvwAllUserStatsSelect2.IDbCommand.Parameters.Clear()
      Me.cmvwAllUserStatsSelect2.ErrorMask = Me.cmvwAllUserStatsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.MAL_STATEMENT_DOES_NOT_EXIST
      Me.vwAllUserStatsSelect2 = Me.cmvwAllUserStatsSelect2.FetchData()


      ' HasMoreRows drives both loops, and each skipped row is consumed by Read. A startRow of
      ' zero or less skips nothing.
      While Me.cmvwAllUserStatsSelect2.HasMoreRows AndAlso startRow > 0
        startRow = startRow - 1
        Me.cmvwAllUserStatsSelect2.HasMoreRows = Me.vwAllUserStatsSelect2.Read()
      End While

      Dim iFillCount As Int32 = 0
      ' Each column name must exist in both the procedure's result and the typed table, or the
      ' assignment fails.
      While Me.cmvwAllUserStatsSelect2.HasMoreRows AndAlso iFillCount <> maxRows

        Me.rowvwAllUserStats.Item("Name") = Me.vwAllUserStatsSelect2.Item("Name")

        Me.rowvwAllUserStats.Item("Unprocessed") = Me.vwAllUserStatsSelect2.Item("Unprocessed")

        Me.rowvwAllUserStats.Item("Completed") = Me.vwAllUserStatsSelect2.Item("Completed")

        Me.rowvwAllUserStats.Item("Pending") = Me.vwAllUserStatsSelect2.Item("Pending")

        Me.rowvwAllUserStats.Item("FollowUp") = Me.vwAllUserStatsSelect2.Item("FollowUp")

        Me.rowvwAllUserStats.Item("All") = Me.vwAllUserStatsSelect2.Item("All")

        Me.AddRowVwalluserstats()
        iFillCount = iFillCount + 1

        ' A fresh row is needed on every pass, because a DataRow already in the table cannot be
        ' added again.
        Me.rowvwAllUserStats = Me.vwAllUserStatsSet.vwAllUserStats.NewvwAllUserStatsRow()


        Me.cmvwAllUserStatsSelect2.HasMoreRows = Me.vwAllUserStatsSelect2.Read()


      End While
      Me.vwAllUserStatsSelect2.Close()
      Me.Cleanup()

    End Sub


    Protected Sub Cleanup()
      dsDefault.Dispose()
    End Sub

    Private Sub AddRowVwalluserstats()


      Me.vwAllUserStatsSet.vwAllUserStats.AddvwAllUserStatsRow(Me.rowvwAllUserStats)
      ' Loaded rows are marked Unchanged, so they do not show up as pending inserts.
      Me.rowvwAllUserStats.AcceptChanges()

    End Sub


    Private Sub Initialize()
      resourceManager = Deklarit.Utils.ResourceManager.Instance
      resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
      scmdbuf = ""
      m_RecordCount = 0
      ' An explicitly set Transaction takes precedence. The thread slot is read when none is set,
      ' or again when the last one came from it, and it may also yield Nothing.
      If Transaction Is Nothing OrElse m_SlotTransaction Then
        Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        m_SlotTransaction = True
      End If
    End Sub

  End Class

End Namespace
