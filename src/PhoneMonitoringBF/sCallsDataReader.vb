' Returns a forward-only IDataReader over calls joined to their contact and company, filtered by a
' call-date range and a company-name prefix, for callers that stream rows instead of filling a
' DataSet. Each Open first disposes any earlier reader, connection and DataStore through
' init_reader, builds a new DataStore, and applies the current Order and Filter to the query. The
' caller reads from the returned reader and then calls Close or Dispose, which closes the reader,
' then the connection, then the DataStore. The transaction is the one set by the caller or, if
' none, the one in the thread's named slot.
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


    Public Class sCallsDataReader
        Implements IDisposable

        

        'Constructors


        Public Sub New()

            ' Order starts empty; Open rebuilds the order strings each time, so changes made
            ' before Open take effect.
            Init_order_Call()

            orderString = GetOrderString(Order, True)
            reverseOrderString = GetOrderString(Order, False)

        End Sub

        
        ''' <summary>
        ''' Prepares the instance for a new Open. A DataStore left from an earlier Open that has not
        ''' been disposed is disposed first, which closes its reader and connection.
        ''' </summary>
        Private Sub init_reader()

            If Not m_Disposed AndAlso dsDefault IsNot Nothing Then
                Dispose()
                CallSelect3 = Nothing
                connDefault = Nothing
            End If

            Initialize()

            orderString = GetOrderString(Order, True)
            reverseOrderString = GetOrderString(Order, False)

            ' A fresh DataStore for each Open, since the previous one may have been disposed.
            dsDefault = New DataStore(New SqlServer2005Handler(), _
                                      "System.Data.SqlClient", _
                                      Configuration.ConnectionString, _
                                      DeklaritTransaction.TransactionSlotName)


            ' Cleared so the next Dispose runs its closing steps again.
            m_Disposed = False
            m_Closed = True

        End Sub

        ' Nested types

        Public Enum Attribute
            callID
            CallDate
            CustomerID
            CompanyID
            CompanyName
        End Enum

        '-->Extra code

        Private Shared attributeNames() As String = {"TM1.[callID]", _
                                                     "TM1.[CallDate]", _
                                                     "TM1.[CustomerID]", _
                                                     "T2.[CompanyID]", _
                                                     "T3.[CompanyName]"}


        Public Class OrderAttribute

            Public OrderAttributeName As Attribute
            Public OrderAttributeAscending As Boolean
            Public OrderAttributeString As String

            Public Sub New(ByVal orderAttributeName As Attribute, _
                ByVal orderAttributeAscending As Boolean)

                Me.OrderAttributeName = orderAttributeName
                Me.OrderAttributeAscending = orderAttributeAscending
                Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
            End Sub


            Public Sub New(ByVal orderAttributeName As Attribute)

                Me.OrderAttributeName = orderAttributeName
                Me.OrderAttributeAscending = True
                Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
            End Sub
        End Class

        Private daCurrentTransaction As IDbTransaction

        Public Property Transaction() As IDbTransaction
            Get
                Return Me.daCurrentTransaction
            End Get

            Set(ByVal Value As IDbTransaction)
                Me.daCurrentTransaction = Value
                ' An explicit assignment marks the transaction as caller-owned, so Initialize
                ' keeps a non-Nothing value.
                Me.m_SlotTransaction = False
            End Set
        End Property

        Private filterCondition As String
        Private filterString As String
        Private filterStringCond As String
        Private orderString As String
        Private reverseOrderString As String
        Private orderArray As ArrayList

        Private dsDefault As DataStore
        Private connDefault As ReadWriteConnection

        ''' <summary>
        ''' Runs the query and hands the open reader to the caller while connDefault stays open; the
        ''' caller must call Close or Dispose on this object when done so the connection and
        ''' DataStore are released.
        ''' </summary>
        Public Function Open(ByVal dtCallStartDate As DateTime, ByVal dtCallEndDate As DateTime, ByVal strCompanyName As String) As IDataReader

            'InitOpen

            init_reader()

            m_Closed = False

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' filterString is placed directly before the built-in date and company conditions.
            m_WhereString = " WHERE " + filterString + "  TM1.[CallDate] >= @dtCallStartDate and TM1.[CallDate] <= @dtCallEndDate and T3.[CompanyName] LIKE @strCompanyName"

            scmdbuf = "SELECT TM1.[callID], TM1.[CallDate], TM1.[CustomerID], T2.[CompanyID], T3.[CompanyName], TM1.[ContactID] FROM (([Call] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" + m_WhereString + " " + orderString + "  "

            
            cmCallSelect3 = connDefault.GetCommand(scmdbuf, False)

            With cmCallSelect3

                ' Parameters are added only once per command, in the order that indexes 0 to 2
                ' below rely on.
                If .IDbCommand.Parameters.Count = 0 Then
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtCallStartDate", System.Data.DbType.DateTime))
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtCallEndDate", System.Data.DbType.DateTime))
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", System.Data.DbType.AnsiString))
                End If

                .SetParameterDateTimeObject(0, dtCallStartDate)
                .SetParameterDateTimeObject(1, dtCallEndDate)
                ' A trailing % makes the company name a prefix match; an empty name matches every
                ' company.
                .SetParameter(2, strCompanyName & "%")

                .ErrorMask = .ErrorMask Or ErrorMask.NoRecord

                ' IIf returns Object, so under Option Strict its result is cast back to
                ' CommandBehavior; the configured behavior applies only when there is no
                ' transaction.
                CallSelect3 = .ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

                Return CallSelect3

            End With


            
        End Function

        Private m_Disposed As Boolean
        Private m_Closed As Boolean
        Private m_SlotTransaction As Boolean

        ''' <summary>
        ''' m_Disposed is set first so repeated calls do nothing. The nested Finally blocks make the
        ''' connection close and Cleanup run even if closing the reader or the connection throws.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If Not m_Disposed Then
                m_Disposed = True

                Try
                    If CallSelect3 IsNot Nothing Then CallSelect3.Close()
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
            ' Close and Dispose are the same operation.
            Dispose()
        End Sub


        Public Property Order() As ArrayList
            Get
                Return orderArray

            End Get
            Set(ByVal Value As ArrayList)
                orderArray = Value
            End Set
        End Property

        ''' <summary>
        ''' Same rules as the adapter's version: an empty list gives an empty string, and entries
        ''' whose direction differs from AscendingOrder get DESC.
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

                sOrderSep = ", "
            Next

            Return strOrder

        End Function


        Private scmdbuf As String
        Private m_WhereString As String

        Public Property Filter() As String

            Get
                Return filterCondition
            End Get

            Set(ByVal Value As String)

                filterCondition = value
                ' The processed filter is used by the next Open, not by a reader already returned.
                Me.filterString = QueryHelper.AddFilterString(filterCondition)
            End Set

        End Property

        Private cmCallSelect3 As ReadWriteCommand
        Private CallSelect3 As IDataReader

        Private Sub Init_order_Call()
            Order = New ArrayList()
        End Sub

        Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
            Return attributeNames(CInt(attribute))
        End Function

        Protected Sub Cleanup()
            ' dsDefault is Nothing until the first Open, hence the check.
            If dsDefault IsNot Nothing Then dsDefault.Dispose()
        End Sub

        Private Sub Initialize()

            m_Disposed = False
            m_Closed = False

            scmdbuf = ""
            m_WhereString = ""

            If Transaction Is Nothing OrElse m_SlotTransaction Then

                ' If no transaction was set, the one stored in the thread's named slot is used.
                ' Once taken, it is read from the slot again on later opens.
                Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
                ' Set after the assignment, because the Transaction setter clears this flag.
                m_SlotTransaction = True
            End If

        End Sub

    End Class

End Namespace
