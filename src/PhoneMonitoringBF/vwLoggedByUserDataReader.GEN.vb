' Opens a data reader over the Call rows for one callID, joined to xUsers, and hands that reader
' to the caller. Each Open builds a fresh data store and connection, first disposing any left over
' from an earlier Open. Dispose, or Close, closes the reader, then the connection, then disposes
' the store. The object must stay alive until the caller has finished with the returned reader.
' The transaction follows the same property-or-thread-slot rule as the adapter.
Namespace PhoneMonitoringBF

Public Class vwLoggedByUserDataReader
    Implements System.IDisposable
    Private daCurrentTransaction As System.Data.IDbTransaction
    Public Property [Transaction]() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            m_SlotTransaction = False
        End Set
    End Property

    Private filterCondition As String

    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList

    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' Stops Dispose from running its cleanup twice. init_reader clears it so the object can be
    ''' opened again.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' Marks a transaction read from the thread slot, so Initialize refreshes it on the next Open.
    ''' </summary>
    Private m_SlotTransaction As Boolean

    ''' <summary>
    ''' Releases the resources of an earlier Open before replacing the data store. The order
    ''' matters: Dispose sets m_Disposed, and Initialize then clears it again.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ''' <summary>
    ''' The reader is returned unread and includes the UserID column. With no transaction it runs
    ''' with the configured reader behavior; inside a transaction it uses Default.
    ''' </summary>
    Public Function Open(ByVal intCallID As Long) As System.Data.IDataReader
        init_reader()


        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection([Transaction])
        ' The Filter fragment goes directly before the callID test. With no filter, filterString
        ' is Nothing and adds nothing.
        m_WhereString = " WHERE " & filterString & "  TM1.[callID] = @intCallID"
        scmdbuf = "SELECT TM1.[callID], T2.[UserName], TM1.[xUserLoggedByUserID], TM1.[UserID] FROM ([Call] TM1 INNER JOIN [xUsers] T2 ON T2.[UserID] = TM1.[xUserLoggedByUserID])" & m_WhereString & " " & orderString & "  "

        cmCallSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmCallSelect3.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCallID", System.Data.DbType.Int64))
        End If
        cmCallSelect3.SetParameter(0, intCallID)
        cmCallSelect3.ErrorMask = cmCallSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
        CallSelect3 = cmCallSelect3.ExecuteReader(CType(IIf([Transaction] Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return CallSelect3
    End Function

    ''' <summary>
    ''' The nested Finally blocks still close the connection and dispose the store when closing the
    ''' reader throws.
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
        Dispose()
    End Sub

    Public Property [Order]() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Attributes whose flag equals AscendingOrder get no suffix and the rest get DESC. An empty
    ''' list gives "". The default order gives " ORDER BY  TM1.[callID]".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim retVal As String
        retVal = ""
        Dim strcomma As String
        strcomma = ""

        If ListOrder.Count > 0 Then
            strcomma = " ORDER BY "
        End If
        For Each orderAttr As OrderAttribute In ListOrder
            If (orderAttr.OrderAttributeAscending = AscendingOrder) Then
                retVal = retVal + strcomma + " " + orderAttr.OrderAttributeString
            Else
                retVal = retVal + strcomma + " " + orderAttr.OrderAttributeString + " DESC"
            End If
            strcomma = ", "
        Next

        Return retVal
    End Function

    Public Property [Filter]() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private dsDefault As Deklarit.Data.DataStore

    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmCallSelect3 As Deklarit.Data.ReadWriteCommand
    Private CallSelect3 As System.Data.IDataReader

    Private Sub Init_order_Call()
        Order = New System.Collections.ArrayList

        Order.Add(New OrderAttribute(Attribute.callID, True))
    End Sub
    ''' <summary>
    ''' Indexed by the Attribute value, so the array order must match the enum order.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[callID]", "T2.[UserName]", "TM1.[xUserLoggedByUserID]"}
    Public Shared Function GetAttributeName(ByVal [attribute] As Attribute) As String
        Return attributeNames([attribute])
    End Function

    Public Enum Attribute
        callID
        UserName
        xUserLoggedByUserID
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Only the order is set up here. The data store is not created until Open calls init_reader.
    ''' </summary>
    Public Sub New()
        Init_order_Call()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' A transaction set by a caller is kept. Otherwise the transaction is re-read from the named
    ''' thread slot on each Open.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False

        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        If Transaction Is Nothing OrElse m_SlotTransaction Then
            [Transaction] = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_SlotTransaction = True
        End If
    End Sub

End Class

End Namespace
