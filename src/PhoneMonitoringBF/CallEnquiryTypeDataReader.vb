' Opens forward-only readers over the CallEnquiryType table, returning either all rows or the row
' with one ID, both ordered by ID. Each open first runs init_reader, which disposes anything left
' from an earlier open and builds a fresh data store. It then takes a connection bound to the
' current transaction and executes the query. The transaction is the one a caller set, or else the
' value in the thread's named data slot. Callers must call Close or Dispose to release the reader,
' the connection and the store.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Deklarit.Data

Namespace PhoneMonitoringBF
Public Class CallEnquiryTypeDataReader
    Implements IDisposable


    Private daCurrentTransaction As System.Data.IDbTransaction
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' True when the transaction was read from the thread slot rather than set by a caller, so
    ''' Initialize reads the slot again on the next open.
    ''' </summary>
    Private m_SlotTransaction As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As ReadWriteConnection
    Private cmCallEnquiryTypeSelect5 As Deklarit.Data.ReadWriteCommand
    Private CallEnquiryTypeSelect5 As IDataReader

    Private Sub init_reader()
        ' Releases the previous open's reader, connection and store before they are replaced, so
        ' repeated opens on one instance do not leave them open.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore( _
            New Deklarit.Data.SqlServer2005Handler, _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName) 
        m_Disposed = False
        m_Closed = True
    End Sub


    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' A transaction set here is kept: clearing the flag stops Initialize from overwriting
            ' it with the thread-slot value.
            m_SlotTransaction = False
        End Set
    End Property

    Public Function Open() As System.Data.IDataReader
        init_reader()
        ' Marks the reader as open so that Dispose will close it.
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction) 

        cmCallEnquiryTypeSelect5 = connDefault.GetCommand( _
            "SELECT TM1.[CallEnquiryTypeID], TM1.[CallEnquiryType] " + _
            "FROM [CallEnquiryType] TM1 WITH (NOLOCK) " + _
            "ORDER BY TM1.[CallEnquiryTypeID] " _
            , False)

        ' Inside a transaction the default behavior is used; with no transaction the configured
        ' reader behavior applies.
        CallEnquiryTypeSelect5 = cmCallEnquiryTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallEnquiryTypeSelect5
    End Function

    Public Function OpenByCallEnquiryTypeID(ByVal callEnquiryTypeID As Int64) As System.Data.IDataReader 

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction) 

        cmCallEnquiryTypeSelect5 = connDefault.GetCommand( _
            "SELECT TM1.[CallEnquiryTypeID], TM1.[CallEnquiryType] " + _
            "FROM [CallEnquiryType] TM1 WITH (NOLOCK) " + _
            "WHERE TM1.[CallEnquiryTypeID] = @CallEnquiryTypeID " + _
            "ORDER BY TM1.[CallEnquiryTypeID] " _
            , False)

        ' The parameter is added only when the command has none, so it is never added twice, and
        ' SetParameter below relies on it being at index 0.
        If (cmCallEnquiryTypeSelect5.IDbCommand.Parameters.Count = 0) Then
            cmCallEnquiryTypeSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", System.Data.DbType.Int64))
        End If
        cmCallEnquiryTypeSelect5.SetParameter(0, callEnquiryTypeID)

        CallEnquiryTypeSelect5 = cmCallEnquiryTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallEnquiryTypeSelect5
    End Function


    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' The reader is closed only if it exists and an open left it open. The nested
                ' Finally blocks still close the connection and dispose the store if closing the
                ' reader throws.
                If Not m_Closed AndAlso Not (CallEnquiryTypeSelect5 Is Nothing) Then
                    m_Closed = True
                    CallEnquiryTypeSelect5.Close()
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
        ' A caller-set transaction survives repeated opens, while a transaction taken from the
        ' slot is read again each time. Assigning through the property clears the flag, so it is
        ' set back to True afterwards.
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            Transaction = System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot( _
                    DeklaritTransaction.TransactionSlotName))
            m_SlotTransaction = True
        End If
    End Sub
End Class
End Namespace
