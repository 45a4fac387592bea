' Reads rows of the CallReferral table through the Deklarit data layer, either every row or those
' matching one ID, ordered by ID and returned as a live IDataReader. Each Open call first releases
' any earlier reader, connection and data store. It then picks a transaction, builds a fresh
' DataStore, takes a connection bound to that transaction and runs the query. The caller reads
' from the returned reader and then calls Close or Dispose, which closes the reader, then the
' connection, then the data store.
Imports System.Data
Imports Deklarit.Data
Imports System.Threading
Imports Deklarit.Common

Namespace PhoneMonitoringBF
    Public Class CallReferralDataReader
        Implements IDisposable

        Private daCurrentTransaction As IDbTransaction
        Private scmdbuf As String
        Private m_Disposed As Boolean
        Private m_Closed As Boolean
        ''' <summary>
        ''' True when the current transaction came from the thread's data slot rather than being
        ''' assigned through Transaction, so it is read from the slot again on each open.
        ''' </summary>
        Private m_SlotTransaction As Boolean
        Private dsDefault As Deklarit.Data.DataStore
        Private connDefault As Deklarit.Data.ReadWriteConnection
        Private cmCallReferralSelect5 As Deklarit.Data.ReadWriteCommand
        Private CallReferralSelect5 As IDataReader

        Public Sub New()
        End Sub

        Private Sub init_reader()
            ' Reopening the same instance releases the previous reader, connection and store
            ' first; Dispose acts only if it has not already run, and Initialize then clears both
            ' flags.
            If Not Me.dsDefault Is Nothing Then Me.Dispose()
            Me.Initialize()

            Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

            Me.m_Disposed = False
            ' m_Closed stays True until an Open method sets it False, so Dispose does not try to
            ' close a reader that was never opened.
            Me.m_Closed = True
        End Sub

        Public Property Transaction() As IDbTransaction
            Get
                Transaction = daCurrentTransaction
            End Get
            Set(ByVal Value As IDbTransaction)
                daCurrentTransaction = Value
                ' Marking the transaction as explicit stops Initialize from replacing it with the
                ' slot's transaction.
                m_SlotTransaction = False
            End Set
        End Property

        Public Function Open() As IDataReader
            init_reader()
            Me.m_Closed = False
            Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

            Me.cmCallReferralSelect5 = Me.connDefault.GetCommand("SELECT TM1.[CallReferralID], TM1.[CallReferralSource] FROM [CallReferral] TM1 WITH (NOLOCK) ORDER BY TM1.[CallReferralID] ", False)

            ' Without a transaction the configured reader behavior is used; inside one, Default is
            ' used.
            Me.CallReferralSelect5 = Me.cmCallReferralSelect5.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, PhoneMonitoringBF.Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
            Return Me.CallReferralSelect5

        End Function

        Public Function OpenByCallReferralID(ByVal callReferralID As System.Int64) As IDataReader
            init_reader()
            Me.m_Closed = False
            Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

            Me.cmCallReferralSelect5 = Me.connDefault.GetCommand("SELECT TM1.[CallReferralID], TM1.[CallReferralSource] FROM [CallReferral] TM1 WITH (NOLOCK) WHERE TM1.[CallReferralID] = @CallReferralID ORDER BY TM1.[CallReferralID] ", False)

            ' The parameter is added only if the command has none yet, and its value is then set
            ' by index 0; for example, 42 selects the rows whose CallReferralID is 42.
            If Me.cmCallReferralSelect5.IDbCommand.Parameters.Count = 0 Then
                Me.cmCallReferralSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
            End If
            Me.cmCallReferralSelect5.SetParameter(0, callReferralID)
            Me.CallReferralSelect5 = Me.cmCallReferralSelect5.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, PhoneMonitoringBF.Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
            Return Me.CallReferralSelect5

        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not Me.m_Disposed Then
                Me.m_Disposed = True
                ' The nested Finally blocks make the connection close and Cleanup run even when
                ' closing the reader throws.
                Try
                    If Not Me.m_Closed AndAlso Not Me.CallReferralSelect5 Is Nothing Then
                        Me.m_Closed = True
                        Me.CallReferralSelect5.Close()
                    End If
                Finally
                    Try
                        If Not Me.connDefault Is Nothing Then Me.connDefault.Close()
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
            If Not Me.dsDefault Is Nothing Then Me.dsDefault.Dispose()
        End Sub

        Private Sub Initialize()
            Me.m_Disposed = False
            Me.m_Closed = False
            Me.scmdbuf = ""
            ' An explicitly set Transaction wins; only when none is set explicitly is the ambient
            ' one taken from the thread's named data slot, so the reader joins that transaction.
            If Me.Transaction Is Nothing OrElse Me.m_SlotTransaction Then
                Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
                Me.m_SlotTransaction = True
            End If
        End Sub
    End Class
End Namespace
