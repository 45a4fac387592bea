' Opens a reader over the CallStatus table that returns either every row or the row matching one
' CallStatusID, in both cases ordered by ID. Each Open method first calls init_reader, which
' disposes any earlier store and connection, resets the flags, builds a fresh DataStore and
' resolves the transaction to use. Dispose closes the reader, then the connection, then the store,
' with nested Finally blocks so later steps still run if an earlier one throws.
Option Strict On
Option Explicit On 
Option Compare Binary

Imports System.Data.SqlClient
Imports Deklarit.Data
Imports System.Threading
Imports System.Data

Namespace PhoneMonitoringBF
  Public Class CallStatusDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' True when the transaction came from the thread's named slot instead of the Transaction
    ''' setter, so each open reads the slot again.
    ''' </summary>
    Private m_SlotTransaction As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmCallStatusSelect5 As ReadWriteCommand
    Private CallStatusSelect5 As IDataReader


    Public Sub New()
    End Sub

    Private Sub init_reader()
      If Not dsDefault Is Nothing Then Dispose()
      Initialize()
      dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
      m_Disposed = False
      ' Stays True until an Open method sets it False, so a Dispose before any reader exists does
      ' not try to close one.
      m_Closed = True
    End Sub


    Public Property Transaction() As System.Data.IDbTransaction
      Get
        Return Me.daCurrentTransaction
      End Get
      Set(ByVal Value As System.Data.IDbTransaction)
        Me.daCurrentTransaction = Value
        ' A transaction the caller assigns is kept, because the cleared flag stops Initialize from
        ' replacing it with the slot value.
        Me.m_SlotTransaction = False
      End Set
    End Property

    Public Function Open() As IDataReader
      init_reader()
      m_Closed = False
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      cmCallStatusSelect5 = connDefault.GetCommand("SELECT TM1.[CallStatusID], TM1.[CallStatus] FROM [CallStatus] TM1 WITH (NOLOCK) ORDER BY TM1.[CallStatusID] ", False)
      ' Without a transaction the configured reader behavior is used, and inside one
      ' CommandBehavior.Default is used.
      CallStatusSelect5 = cmCallStatusSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
      Return CallStatusSelect5
    End Function

    Public Function OpenByCallStatusID(ByVal callStatusID As Int64) As IDataReader
      init_reader()
      m_Closed = False
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      cmCallStatusSelect5 = connDefault.GetCommand("SELECT TM1.[CallStatusID], TM1.[CallStatus] FROM [CallStatus] TM1 WITH (NOLOCK) WHERE TM1.[CallStatusID] = @CallStatusID ORDER BY TM1.[CallStatusID] ", False)
      ' The parameter is added only when the command has none, and SetParameter(0, ...) relies on
      ' @CallStatusID being the first one.
      If cmCallStatusSelect5.IDbCommand.Parameters.Count = 0 Then cmCallStatusSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
      cmCallStatusSelect5.SetParameter(0, callStatusID)
      CallStatusSelect5 = cmCallStatusSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
      Return CallStatusSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      If Not m_Disposed Then
        ' Set first so that repeated Dispose or Close calls do nothing.
        m_Disposed = True
        Try
          If Not m_Closed AndAlso Not CallStatusSelect5 Is Nothing Then
            m_Closed = True
            CallStatusSelect5.Close()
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
      If Not Me.dsDefault Is Nothing Then Me.dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
      Me.m_Disposed = False
      Me.m_Closed = False
      Me.scmdbuf = ""
      ' The slot is read when no transaction is set or the current one came from the slot.
      If Transaction Is Nothing OrElse Me.m_SlotTransaction Then
        Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        Me.m_SlotTransaction = True
      End If
    End Sub


  End Class
End Namespace
