' Streams the rows of the GetUserStats stored procedure to a caller through a live IDataReader
' instead of filling a DataSet. Open builds a fresh DataStore, settles the transaction, gets a
' connection and runs the procedure with no parameters, returning the reader. Dispose, or Close,
' releases the reader, the connection and the DataStore in that order, and a later Open first
' disposes the earlier round.
Option Strict Off

Imports System
Imports System.Resources
Imports System.Data
Imports Deklarit.Data

Namespace PhoneMonitoringBF

  Public Class vwAllUserStatsDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction

    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private m_SlotTransaction As Boolean
    Private dsDefault As DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmvwAllUserStatsSelect3 As Deklarit.Data.ReadWriteCommand
    Private vwAllUserStatsSelect3 As System.Data.IDataReader

    Sub New()

    End Sub

    Private Sub init_reader()
      Initialize()
      dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
      m_Disposed = False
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
      ' After an earlier Open, that round is released before reopening; m_Disposed makes this a
      ' no-op if the caller already closed it.
      If dsDefault IsNot Nothing Then
        Dispose()
        vwAllUserStatsSelect3 = Nothing
        connDefault = Nothing
      End If
      init_reader()
      m_Closed = False

      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      cmvwAllUserStatsSelect3 = connDefault.GetCommand("GetUserStats", True)
      cmvwAllUserStatsSelect3.IDbCommand.CommandType = CommandType.StoredProcedure
      cmvwAllUserStatsSelect3.IDbCommand.Parameters.Clear()
      cmvwAllUserStatsSelect3.ErrorMask = cmvwAllUserStatsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.MAL_STATEMENT_DOES_NOT_EXIST
      ' Without a transaction the configured reader behavior applies; inside one,
      ' CommandBehavior.Default is used.
      vwAllUserStatsSelect3 = cmvwAllUserStatsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
      Return vwAllUserStatsSelect3
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
      ' The nested Finally blocks still close the connection and dispose the DataStore when
      ' closing the reader throws.
      If (Not (Me.m_Disposed)) Then
        Me.m_Disposed = True
        Try
          If Me.vwAllUserStatsSelect3 IsNot Nothing Then
            Me.vwAllUserStatsSelect3.Close()
          End If
        Finally
          Try
            If Me.connDefault IsNot Nothing Then
              Me.connDefault.Close()
            End If
          Finally
            Me.Cleanup()
          End Try
        End Try
      End If
    End Sub

    Public Sub Close()
      Dispose()
    End Sub

    Protected Sub Cleanup()
      If dsDefault IsNot Nothing Then
        dsDefault.Dispose()
      End If
    End Sub

    Private Sub Initialize()
      m_Disposed = False
      m_Closed = False
      scmdbuf = ""
      ' A Transaction set through the property is kept; otherwise the thread's named slot is read,
      ' and read again on each Open while the last value came from it.
      If Transaction Is Nothing OrElse m_SlotTransaction Then
        Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        m_SlotTransaction = True
      End If
    End Sub

  End Class

End Namespace
