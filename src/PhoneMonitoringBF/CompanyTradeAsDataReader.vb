' Reads rows of the CompanyTradeAs table through a DataStore, returning either every row or only
' the rows for one CompanyTradeAsID or one CompanyID, and deletes all rows for a company. Each
' Open or Delete call first runs init_reader, which disposes any earlier store and connection and
' builds a fresh SQL Server DataStore. It also takes the transaction from the thread's named data
' slot when none was set explicitly. The caller reads the returned IDataReader and must then call
' Close or Dispose. That closes the reader, then the connection, then the store, with each step in
' a Finally so the later ones still run.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data

Namespace PhoneMonitoringBF
Public Class CompanyTradeAsDataReader
#Region "Member Variables"
  Implements IDisposable

  Private daCurrentTransaction As IDbTransaction
  Private scmdbuf As String
  Private m_Disposed As Boolean
  Private m_Closed As Boolean
  ''' <summary>
  ''' True when the current transaction came from the thread slot rather than the Transaction
  ''' setter.
  ''' </summary>
  Private m_SlotTransaction As Boolean

  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  Private cmCompanyTradeAsSelect6 As ReadWriteCommand
  Private CompanyTradeAsSelect6 As IDataReader
  Private cmCompanyTradeAsDelete2 As ReadWriteCommand
#End Region

#Region "Constructor"
  Public Sub New()
  End Sub
#End Region

#Region "Methods"
  Private Sub init_reader()
    ' A second Open or Delete on the same instance closes the previous reader and connection here,
    ' so a reader returned earlier can no longer be used.
    If Not dsDefault Is Nothing Then Dispose()
    Initialize()
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    ' With m_Closed True, Dispose skips closing the reader; the Open methods set it False, while
    ' DeleteByCompanyID leaves it True because it creates no reader.
    m_Closed = True
  End Sub

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      ' Clearing the flag makes Initialize keep this transaction instead of replacing it with the
      ' thread slot value.
      m_SlotTransaction = False
    End Set
  End Property

  Public Function Open() As IDataReader
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmCompanyTradeAsSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyTradeAsID], TM1.[TradeAsID], TM1.[CompanyID] FROM [CompanyTradeAs] TM1 WITH (NOLOCK) ORDER BY TM1.[CompanyTradeAsID] ", False)
    ' Without a transaction the configured reader behavior is used; inside a transaction
    ' CommandBehavior.Default is used.
    CompanyTradeAsSelect6 = cmCompanyTradeAsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return CompanyTradeAsSelect6
  End Function

  Public Function OpenByCompanyTradeAsID(ByVal companyTradeAsID As Int64) As IDataReader
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmCompanyTradeAsSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyTradeAsID], TM1.[TradeAsID], TM1.[CompanyID] FROM [CompanyTradeAs] TM1 WITH (NOLOCK) WHERE TM1.[CompanyTradeAsID] = @CompanyTradeAsID ORDER BY TM1.[CompanyTradeAsID] ", False)
    ' The parameter is added only when the command has none, and SetParameter then fills it by
    ' position, so it must stay at index 0.
    If cmCompanyTradeAsSelect6.IDbCommand.Parameters.Count = 0 Then
      cmCompanyTradeAsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
    End If
    cmCompanyTradeAsSelect6.SetParameter(0, companyTradeAsID)
    CompanyTradeAsSelect6 = cmCompanyTradeAsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return CompanyTradeAsSelect6
  End Function

  Public Function OpenByCompanyID(ByVal companyID As Int64) As IDataReader
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmCompanyTradeAsSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyTradeAsID], TM1.[TradeAsID], TM1.[CompanyID] FROM [CompanyTradeAs] TM1 WITH (NOLOCK) WHERE TM1.[CompanyID] = @CompanyID ORDER BY TM1.[CompanyTradeAsID] ", False)
    If cmCompanyTradeAsSelect6.IDbCommand.Parameters.Count = 0 Then
      cmCompanyTradeAsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
    End If
    cmCompanyTradeAsSelect6.SetParameter(0, companyID)
    CompanyTradeAsSelect6 = cmCompanyTradeAsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return CompanyTradeAsSelect6
  End Function

  ''' <summary>
  ''' Removes every row for the company; the connection stays open until Close or Dispose is called
  ''' on this instance.
  ''' </summary>
  Public Function DeleteByCompanyID(ByVal companyID As Int64) As Int32
    init_reader()
    Dim ret_val As Int32 = 0
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmCompanyTradeAsDelete2 = connDefault.GetCommand("DELETE FROM [CompanyTradeAs]  WHERE [CompanyID] = @CompanyID", False)
    If cmCompanyTradeAsDelete2.IDbCommand.Parameters.Count = 0 Then
      cmCompanyTradeAsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
    End If
    cmCompanyTradeAsDelete2.SetParameter(0, companyID)
    ret_val = cmCompanyTradeAsDelete2.ExecuteStmt()
    Return ret_val
  End Function

  Public Overloads Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      Try
        ' The reader is closed before its connection, and the nested Finally blocks still close
        ' the connection and dispose the store if this step throws.
        If Not m_Closed AndAlso Not CompanyTradeAsSelect6 Is Nothing Then
          m_Closed = True
          CompanyTradeAsSelect6.Close()
        End If
      Finally
        Try
          If Not connDefault Is Nothing Then connDefault.Close()
        Finally
          Cleanup()
        End Try
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Close is the same as Dispose; a later Open call reinitializes the instance.
  ''' </summary>
  Public Sub Close()
    Dispose()
  End Sub

  Protected Sub Cleanup()
    If Not dsDefault Is Nothing Then dsDefault.Dispose()
  End Sub

  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    ' A slot-supplied transaction is read again on every call, so a change to the thread slot
    ' between calls is picked up.
    If Me.Transaction Is Nothing OrElse m_SlotTransaction Then
      Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_SlotTransaction = True
    End If
  End Sub

#End Region
End Class
End Namespace
