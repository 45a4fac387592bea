' Reads and deletes rows of the CallMessage table in SQL Server through the Deklarit data layer.
' Every public query or delete first calls init_reader, which tears down whatever the previous
' call left open and builds a fresh DataStore, so one instance holds at most one live result at a
' time. The transaction used is either one the caller set through Transaction or the one stored in
' the current thread's named data slot. Readers returned by the Open methods stay owned by this
' object and are closed, together with the connection, by Dispose, Close or the next call.
Option Explicit On

Imports System.Data
Imports Deklarit.Data
Imports System.Threading
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBF
Public Class CallMessageDataReader
    Implements IDisposable

    ''' <summary>
    ''' Transaction passed to every GetReadWriteConnection call; when it is Nothing, readers use
    ''' Configuration.ReaderCommandBehavior instead of the default behavior.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True while there is no open reader for Dispose to close; only the Open methods set it False.
    ''' </summary>
    Private m_Closed As Boolean
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot rather than from the caller;
    ''' Initialize refreshes such a transaction from the slot on each call, while a caller-set one
    ''' is kept.
    ''' </summary>
    Private m_SlotTransaction As Boolean

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection
    Private cmCallMessageSelect8 As ReadWriteCommand
    ''' <summary>
    ''' Reader last returned by an Open method, kept so Dispose can close it.
    ''' </summary>
    Private CallMessageSelect8 As IDataReader
    Private cmCallMessageDelete2 As ReadWriteCommand
    Private cmCallMessageDelete3 As ReadWriteCommand
    Private cmCallMessageDelete4 As ReadWriteCommand

    ''' <summary>
    ''' Resets state before each operation: if a DataStore already exists, Dispose first closes the
    ''' previous reader and connection, so a reader obtained from an earlier call is closed once
    ''' another method runs.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore( _
          New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' No reader is open yet; an Open method clears this just before executing its query, while
        ' a Delete method leaves it True.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            ' An explicitly assigned transaction counts as the caller's, so Initialize will not
            ' replace it from the thread slot.
            m_SlotTransaction = False
        End Set
    End Property

    ''' <summary>
    ''' Returns every CallMessage row; the caller reads it but must not dispose this object until
    ''' done, since Dispose closes the reader.
    ''' </summary>
    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the read run without shared locks, so rows from uncommitted transactions may
        ' appear; rows come ordered by CallMessageID.
        cmCallMessageSelect8 = CType(connDefault.GetCommand("SELECT TM1.[CallMessageID], TM1.[CallMessageDate], TM1.[CallMessage], TM1.[CallMessageTitle], TM1.[CallStatusID], TM1.[xUsersFromUserID] AS xUsersFromUserID, TM1.[xUsersToUserID] AS xUsersToUserID FROM [CallMessage] TM1 WITH (NOLOCK) ORDER BY TM1.[CallMessageID] ", False), ReadWriteCommand)
        ' IIf evaluates both arguments and returns Object, hence the CType; without a transaction
        ' the configured reader behavior is used, with one the default behavior.
        CallMessageSelect8 = cmCallMessageSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return CallMessageSelect8
    End Function


    ''' <summary>
    ''' Same query as Open, filtered to one CallMessageID; the reader yields no rows when nothing
    ''' matches.
    ''' </summary>
    Public Function OpenByCallMessageID(callMessageID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallMessageSelect8 = CType(connDefault.GetCommand("SELECT TM1.[CallMessageID], TM1.[CallMessageDate], TM1.[CallMessage], TM1.[CallMessageTitle], TM1.[CallStatusID], TM1.[xUsersFromUserID] AS xUsersFromUserID, TM1.[xUsersToUserID] AS xUsersToUserID FROM [CallMessage] TM1 WITH (NOLOCK) WHERE TM1.[CallMessageID] = @CallMessageID ORDER BY TM1.[CallMessageID] ", False), ReadWriteCommand)
        ' Adds the parameter only when the command has none, so a command already carrying it does
        ' not get a second one; SetParameter then fills position 0.
        If cmCallMessageSelect8.IDbCommand.Parameters.Count = 0 Then cmCallMessageSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallMessageID", DbType.Int64))
        cmCallMessageSelect8.SetParameter(0, callMessageID)
        CallMessageSelect8 = cmCallMessageSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return CallMessageSelect8
    End Function


    ''' <summary>
    ''' Same pattern as OpenByCallMessageID, filtered on xUsersToUserID, so several rows may come
    ''' back.
    ''' </summary>
    Public Function OpenByxUsersToUserID(xUsersToUserID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallMessageSelect8 = CType(connDefault.GetCommand("SELECT TM1.[CallMessageID], TM1.[CallMessageDate], TM1.[CallMessage], TM1.[CallMessageTitle], TM1.[CallStatusID], TM1.[xUsersFromUserID] AS xUsersFromUserID, TM1.[xUsersToUserID] AS xUsersToUserID FROM [CallMessage] TM1 WITH (NOLOCK) WHERE TM1.[xUsersToUserID] = @xUsersToUserID ORDER BY TM1.[CallMessageID] ", False), ReadWriteCommand)
        If cmCallMessageSelect8.IDbCommand.Parameters.Count = 0 Then cmCallMessageSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersToUserID", DbType.Int64))
        cmCallMessageSelect8.SetParameter(0, xUsersToUserID)
        CallMessageSelect8 = cmCallMessageSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return CallMessageSelect8
    End Function


    ''' <summary>
    ''' Same pattern, filtered on xUsersFromUserID.
    ''' </summary>
    Public Function OpenByxUsersFromUserID(xUsersFromUserID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallMessageSelect8 = CType(connDefault.GetCommand("SELECT TM1.[CallMessageID], TM1.[CallMessageDate], TM1.[CallMessage], TM1.[CallMessageTitle], TM1.[CallStatusID], TM1.[xUsersFromUserID] AS xUsersFromUserID, TM1.[xUsersToUserID] AS xUsersToUserID FROM [CallMessage] TM1 WITH (NOLOCK) WHERE TM1.[xUsersFromUserID] = @xUsersFromUserID ORDER BY TM1.[CallMessageID] ", False), ReadWriteCommand)
        If cmCallMessageSelect8.IDbCommand.Parameters.Count = 0 Then cmCallMessageSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersFromUserID", DbType.Int64))
        cmCallMessageSelect8.SetParameter(0, xUsersFromUserID)
        CallMessageSelect8 = cmCallMessageSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return CallMessageSelect8
    End Function


    ''' <summary>
    ''' Same pattern, filtered on CallStatusID.
    ''' </summary>
    Public Function OpenByCallStatusID(callStatusID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallMessageSelect8 = CType(connDefault.GetCommand("SELECT TM1.[CallMessageID], TM1.[CallMessageDate], TM1.[CallMessage], TM1.[CallMessageTitle], TM1.[CallStatusID], TM1.[xUsersFromUserID] AS xUsersFromUserID, TM1.[xUsersToUserID] AS xUsersToUserID FROM [CallMessage] TM1 WITH (NOLOCK) WHERE TM1.[CallStatusID] = @CallStatusID ORDER BY TM1.[CallMessageID] ", False), ReadWriteCommand)
        If cmCallMessageSelect8.IDbCommand.Parameters.Count = 0 Then cmCallMessageSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        cmCallMessageSelect8.SetParameter(0, callStatusID)
        CallMessageSelect8 = cmCallMessageSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return CallMessageSelect8
    End Function

    ''' <summary>
    ''' Deletes every CallMessage row with the given status and returns ExecuteStmt's result; the
    ''' connection stays open until Dispose, Close or the next call.
    ''' </summary>
    Public Function DeleteByCallStatusID(callStatusID As Int64) As Integer
        init_reader()
        Dim ret As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallMessageDelete2 = CType(connDefault.GetCommand("DELETE FROM [CallMessage]  WHERE [CallStatusID] = @CallStatusID", False), ReadWriteCommand)
        If cmCallMessageDelete2.IDbCommand.Parameters.Count = 0 Then cmCallMessageDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        cmCallMessageDelete2.SetParameter(0, callStatusID)
        ret = cmCallMessageDelete2.ExecuteStmt()
        Return ret
    End Function

    ''' <summary>
    ''' Same as DeleteByCallStatusID, matching on xUsersFromUserID.
    ''' </summary>
    Public Function DeleteByxUsersFromUserID(xUsersFromUserID As Int64) As Integer
        init_reader()
        Dim ret As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallMessageDelete3 = CType(connDefault.GetCommand("DELETE FROM [CallMessage]  WHERE [xUsersFromUserID] = @xUsersFromUserID", False), ReadWriteCommand)
        If cmCallMessageDelete3.IDbCommand.Parameters.Count = 0 Then cmCallMessageDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersFromUserID", DbType.Int64))
        cmCallMessageDelete3.SetParameter(0, xUsersFromUserID)
        ret = cmCallMessageDelete3.ExecuteStmt()
        Return ret
    End Function

    ''' <summary>
    ''' Same as DeleteByCallStatusID, matching on xUsersToUserID.
    ''' </summary>
    Public Function DeleteByxUsersToUserID(xUsersToUserID As Int64) As Integer
        init_reader()
        Dim ret As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallMessageDelete4 = CType(connDefault.GetCommand("DELETE FROM [CallMessage]  WHERE [xUsersToUserID] = @xUsersToUserID", False), ReadWriteCommand)
        If cmCallMessageDelete4.IDbCommand.Parameters.Count = 0 Then cmCallMessageDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUsersToUserID", DbType.Int64))
        cmCallMessageDelete4.SetParameter(0, xUsersToUserID)
        ret = cmCallMessageDelete4.ExecuteStmt()
        Return ret
    End Function

    ''' <summary>
    ''' Tears down once per init_reader: the flag is set first so a repeated call does nothing, and
    ''' the nested Finally blocks still close the connection and dispose the DataStore if closing
    ''' the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' Only an Open method leaves m_Closed False, so after a Delete no reader is closed
                ' here.
                If Not m_Closed AndAlso CallMessageSelect8 IsNot Nothing Then
                    m_Closed = True
                    CallMessageSelect8.Close()
                End If
            Finally
                Try
                    If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same teardown as Dispose, for callers that treat this like a reader.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore but leaves the field set, so the next init_reader still calls
    ''' Dispose, which does nothing if the caller already disposed.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' Takes the thread slot's transaction when the caller set none or the current one came
        ' from the slot; going through the Transaction setter clears m_SlotTransaction, so it is
        ' set back to True afterwards.
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If
    End Sub

End Class
End Namespace
