' Reads rows of the CallPriority table (ID and priority, ordered by ID), either all rows or those
' matching one ID, and hands the caller an open IDataReader. Each Open call first tears down any
' previous reader, connection and data store, then builds a new data store and connection using
' the chosen transaction. An explicitly set Transaction is kept; otherwise the value in the
' thread's named data slot is used. The caller reads from the returned reader and must then call
' Close or Dispose, which releases the reader, the connection and the data store in that order.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBF
Public Class CallPriorityDataReader
	Implements IDisposable
	' variables used for transaction management
	Private daCurrentTransaction As System.Data.IDbTransaction

    Private scmdbuf As String
    Private m_Disposed As Boolean            ' to detect redundant calls
    Private m_Closed As Boolean
    ''' <summary>
    ''' True when the current transaction came from the thread slot, so the next Initialize fetches
    ''' it again; the Transaction setter clears it.
    ''' </summary>
    Private m_SlotTransaction As Boolean
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmCallPrioritySelect5 As Deklarit.Data.ReadWriteCommand
    Private CallPrioritySelect5 As System.Data.IDataReader

	Public Sub New()
		MyBase.New()
	End Sub

	Private Sub init_reader()
		' Reopening on the same instance disposes the earlier reader, connection and data store
		' first.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", PhoneMonitoringBF.Configuration.ConnectionString, PhoneMonitoringBF.DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Left True until an Open method sets it False, so Dispose closes the reader only after
		' one was opened.
		m_Closed = True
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

	Public Function Open() As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmCallPrioritySelect5 = connDefault.GetCommand("SELECT TM1.[CallPriorityID], TM1.[CallPriority] FROM [CallPriority] TM1 WITH (NOLOCK) ORDER BY TM1.[CallPriorityID] ", False)
		' With no transaction the configured reader behavior applies; inside a transaction
		' CommandBehavior.Default is used.
		CallPrioritySelect5 = cmCallPrioritySelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, PhoneMonitoringBF.Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return CallPrioritySelect5
	End Function

	Public Function OpenByCallPriorityID(ByVal callPriorityID As Long) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmCallPrioritySelect5 = connDefault.GetCommand("SELECT TM1.[CallPriorityID], TM1.[CallPriority] FROM [CallPriority] TM1 WITH (NOLOCK) WHERE TM1.[CallPriorityID] = @CallPriorityID ORDER BY TM1.[CallPriorityID] ", False)
		' The Int64 parameter is added only when the command has no parameters, so index 0 below
		' refers to it.
		If cmCallPrioritySelect5.IDbCommand.Parameters.Count = 0 Then cmCallPrioritySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", System.Data.DbType.Int64))
		cmCallPrioritySelect5.SetParameter(0, callPriorityID)
		CallPrioritySelect5 = cmCallPrioritySelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, PhoneMonitoringBF.Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return CallPrioritySelect5
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The m_Disposed flag makes repeated Dispose or Close calls do nothing; the nested Finally
		' blocks still close the connection and dispose the data store if closing the reader
		' throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not m_Closed AndAlso Not CallPrioritySelect5 Is Nothing Then
					m_Closed = True
					CallPrioritySelect5.Close()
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

		' An explicitly set Transaction takes precedence; only when none is set explicitly is the
		' transaction from this thread's named data slot used.
		If Me.Transaction Is Nothing OrElse m_SlotTransaction Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(PhoneMonitoringBF.DeklaritTransaction.TransactionSlotName))
			' Set after the assignment because the Transaction setter resets this flag to False.
			m_SlotTransaction = True
		End If
	End Sub
End Class
End Namespace
