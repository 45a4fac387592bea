' Opens a forward-only reader over the "SearchMessage" stored procedure for the same six search
' values the adapter uses, and leaves the caller to read the rows and then close or dispose it.
' Open rebuilds the data store through init_reader, chooses a transaction, binds the arguments and
' returns the command's reader. Dispose closes that reader, then the connection, then the store.
Imports Deklarit.Utils
Imports Deklarit.Data
Imports System.Resources
Imports Deklarit.Utils.DataTypeUtil
Imports Deklarit.Utils.SpecialCharacterUtil
Imports Deklarit.Utils.DateTimeUtil
Imports Deklarit.Utils.StringUtil
Imports Deklarit.Security
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Threading

Namespace PhoneMonitoringBF
Public Class vwMessageDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction


    Private scmdbuf As String

    Private m_Disposed As Boolean

    Private m_Closed As Boolean
    Private m_SlotTransaction As Boolean

    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As ReadWriteConnection


    Dim cmvwMessageSelect3 As ReadWriteCommand
    ' SELECT statement run when fetching records
    ' @dateStart datetime
    ' @dateEnd datetime
    ' @blnIsUseDateRange bit
    ' @lngToUserID bigint
    ' @strKeyword nvarchar
    ' @lngStatusID bigint
    Dim vwMessageSelect3 As IDataReader

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Any store from an earlier Open is disposed first, so one instance can be opened again; the
    ''' flags reset afterwards let the next Dispose run.
    ''' </summary>
    Private Sub init_reader()

        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub


    ''' <summary>
    ''' Setting a transaction makes it win over the thread slot on later Open calls, because the
    ''' setter clears m_SlotTransaction.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_SlotTransaction = False
        End Set
    End Property


    ''' <summary>
    ''' The returned reader depends on this object's connection, so rows must be read before Close
    ''' or Dispose is called.
    ''' </summary>
    Public Function Open(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Data.IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmvwMessageSelect3 = connDefault.GetCommand("SearchMessage", True)
        cmvwMessageSelect3.IDbCommand.CommandType = Data.CommandType.StoredProcedure

        cmvwMessageSelect3.IDbCommand.Parameters.Clear()
        cmvwMessageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateStart", dateStart))
        cmvwMessageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dateEnd", dateEnd))
        cmvwMessageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsUseDateRange", blnIsUseDateRange))
        cmvwMessageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngToUserID", lngToUserID))
        cmvwMessageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKeyword", strKeyword))
        cmvwMessageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", lngStatusID))
        cmvwMessageSelect3.ErrorMask = cmvwMessageSelect3.ErrorMask Or Deklarit.Data.ErrorMask.EndOfData

        ' Without a transaction the configured reader behavior is used; inside a transaction
        ' CommandBehavior.Default is used instead.
        vwMessageSelect3 = cmvwMessageSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return vwMessageSelect3

    End Function

    ''' <summary>
    ''' Runs once per Open. Each step sits in a Finally, so the connection and the store are still
    ''' released when closing an earlier one throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then

            m_Disposed = True

            Try
                If vwMessageSelect3 IsNot Nothing Then vwMessageSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()

        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' A transaction that was set explicitly is kept; otherwise the thread slot's value is read
        ' now and read again on later opens.
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If

    End Sub


End Class
End Namespace
