Option Strict Off
Option Explicit On

Imports System.Resources
Imports Deklarit.Data
Imports Microsoft.VisualBasic

Namespace PhoneMonitoringBF
' generated code
Public Class vwCallDataReader
	Implements IDisposable
    Private daCurrentTransaction As System.Data.IDbTransaction ' Set by business object; used on transactional calls

#Region " C R E A T E - D B "

	Private scmdbuf As String
	Private m_Disposed As Boolean 'To detect redundant calls
	Private m_Closed as Boolean
	Private m_SlotTransaction As Boolean

    ' DataStore Instance - defined by model
    Private dsDefault As DataStore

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
	Dim cmvwCallSelect3 As ReadWriteCommand

    ' Class Variable IDataReader Instance
	' The following fields are used to hold the IDataReader objects
	' used by the vwCallDataReader.Open() methods.
    Private vwCallSelect3 As System.Data.IDataReader
#End Region

	''' <summary>
	''' Runs on every Open, so each reader gets a new DataStore and picks up the thread's
	''' transaction if none was set. Close or Dispose releases that store.
	''' </summary>
	Private Sub init_reader()

		'STANDALONE | END-TO-END
		Initialize()

		' create the datastore 
        dsDefault = New DataStore(New SqlServer2005Handler, _
        										"System.Data.SqlClient", _
        										Configuration.ConnectionString, _
        										DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Open sets this back to False right after this call.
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

	Public Function Open(ByVal dateStart As DateTime, _
		ByVal dateEnd As DateTime, _
		ByVal blnEnableDate As Boolean,  _
		ByVal lngCompanyID As Long,  _
		ByVal lngTradeAsID As Long,  _
		ByVal lngStatusID As Long,  _
		ByVal lngPriorityID As Long,  _
		ByVal lngReferToID As Long,  _
		ByVal lngCustomerID As Long,  _
		ByVal lngEnquiryTypeID As Long _
	) As System.Data.IDataReader

        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
		m_Closed = False

        ' The connection is tied to the transaction when there is one, so the search sees that
        ' transaction's uncommitted work.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmvwCallSelect3 = connDefault.GetCommand("SearchCall", True)

		'WriteMode.Standalone
        cmvwCallSelect3.IDbCommand.CommandType = System.Data.CommandType.StoredProcedure
        ' The command is pooled and reused, so parameters from an earlier use must be removed
        ' before adding this call's ten.
        cmvwCallSelect3.IDbCommand.Parameters.Clear()
        ' Names must match the SearchCall procedure's parameters, including the @ prefix.
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateStart", dateStart))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateEnd", dateEnd))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnEnableDate", blnEnableDate))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCompanyID", lngCompanyID))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTradeAsID", lngTradeAsID))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", lngStatusID))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngPriorityID", lngPriorityID))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngReferToID", lngReferToID))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCustomerID", lngCustomerID))
        cmvwCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngEnquiryTypeID", lngEnquiryTypeID))

        ' An empty search result is not treated as an error.
        cmvwCallSelect3.ErrorMask = cmvwCallSelect3.ErrorMask Or ErrorMask.IgnoreNoRows
		' With a transaction the reader uses Default, so closing the reader leaves the connection
		' open for the transaction. Otherwise the configured behaviour applies.
		vwCallSelect3 = cmvwCallSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

		' The caller owns the open reader and must call Close or Dispose to release it.
		Open = vwCallSelect3

	End Function 'Open

#Region " IDisposable Support "
    ''' <summary>
    ''' The flag is set first so a second call does nothing. The nested Finally blocks still close
    ''' the connection and dispose the store if an earlier step throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If vwCallSelect3 IsNot Nothing Then vwCallSelect3.Close()
            Finally
                Try
					If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

	Public Sub Close()
		Dispose()
	End Sub

#End Region

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' When no transaction was given, the one stored in the thread's named data slot is used, so
    ''' work in that transaction is included.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
		m_Closed = false
		scmdbuf = ""
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            Transaction = CType( _
                System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
                System.Data.IDbTransaction)
            m_SlotTransaction = True
        End If
    End Sub

End Class 'vwCallDataReader
End Namespace
