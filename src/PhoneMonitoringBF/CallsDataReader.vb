' Reads and deletes rows of the Call table on SQL Server through the Deklarit data layer. Every
' public method first runs init_reader, which releases any reader, connection and DataStore left
' from an earlier call, resolves the transaction and builds a fresh DataStore from the configured
' connection string. Each Open method runs one fixed SELECT that joins in the logging user's name,
' optionally filters on a single Int64 column, and returns the live IDataReader, which this object
' keeps and later closes. Each DeleteBy method runs one parameterised DELETE on a single column
' and returns the statement's integer result. Close or Dispose must follow each operation, because
' they close the reader, then the connection, then dispose the DataStore.
Imports Deklarit.Data
Imports System.Data
Imports System.Configuration
 
Namespace PhoneMonitoringBF
''' <summary>
''' One instance handles one operation at a time. Calling any Open or DeleteBy method again first
''' disposes whatever the previous call left open, so a reader handed out earlier is closed by the
''' next call on the same instance.
''' </summary>
Public Class CallsDataReader
    Implements IDisposable

    ''' <summary>
    ''' Transaction used for every connection this object opens. It is either assigned through the
    ''' Transaction property or filled from the thread's data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String
    ''' <summary>
    ''' m_Disposed keeps Dispose from running its cleanup twice. m_Closed is False only after an
    ''' Open method has run, and it tells Dispose whether CallSelect13 still needs closing.
    ''' </summary>
    Private m_Disposed, m_Closed As Boolean
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the setter, so
    ''' Initialize may replace it on the next call.
    ''' </summary>
    Private m_SlotTransaction As Boolean
    ''' <summary>
    ''' Rebuilt by every init_reader and disposed by Cleanup. It supplies the connection and the
    ''' typed parameters for each command.
    ''' </summary>
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' All Open methods share this single command and reader pair, so only the most recent query's
    ''' reader is tracked and closed by Dispose.
    ''' </summary>
    Private cmCallSelect13 As ReadWriteCommand
    Private CallSelect13 As IDataReader
    ''' <summary>
    ''' Each DeleteBy method has its own command field. None of them is closed directly; Dispose
    ''' only closes their connection.
    ''' </summary>
    Private cmCallDelete2 As ReadWriteCommand
    Private cmCallDelete3 As ReadWriteCommand
    Private cmCallDelete4 As ReadWriteCommand
    Private cmCallDelete5 As ReadWriteCommand
    Private cmCallDelete6 As ReadWriteCommand
    Private cmCallDelete7 As ReadWriteCommand
    Private cmCallDelete8 As ReadWriteCommand
    Private cmCallDelete9 As ReadWriteCommand


    Public Sub New()
        'The constructor don't do anything, the user should call a 'Open' method first.
    End Sub

    ''' <summary>
    ''' Brings the object to a fresh state before each operation. When a DataStore remains from an
    ''' earlier call, Dispose really runs, because Initialize reset m_Disposed last time, and it
    ''' releases that call's reader, connection and store. Initialize then resets the flags and
    ''' resolves the transaction. Finally m_Closed is set True, so a later Dispose skips the reader
    ''' unless an Open method clears the flag.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then
            Dispose()
            ' Cleared so the connection of the store just disposed is not kept around.
            connDefault = Nothing
        End If
        Initialize()
        ' Built with the SqlClient provider and the configured connection string. It is given the
        ' same slot name that Initialize reads the transaction from.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    ''' <summary>
    ''' Any assignment, even Nothing, marks the transaction as explicit. A Nothing value is still
    ''' replaced from the slot on the next call, because Initialize also checks for Nothing.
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

#Region " Open Methods "

    ''' <summary>
    ''' Returns every call row ordered by callID, each with the logging user's name. Because of the
    ''' LEFT JOIN, calls whose logger is missing from xUsers still appear, with a null
    ''' xUserLoggedByUserName. The caller reads the reader but releases it through Close or Dispose
    ''' on this object, which also closes the connection.
    ''' </summary>
    Public Function Open() As IDataReader
        init_reader()
        ' Set after init_reader, which left it True, so that Dispose will close CallSelect13 once
        ' this method assigns it.
        m_Closed = False
        ' The connection is bound to daCurrentTransaction as Initialize resolved it a moment
        ' earlier, which may be Nothing.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The NOLOCK hints read both tables without taking shared locks. Rows from uncommitted
        ' transactions can therefore show up, and reads don't wait on writers. Callers that read
        ' by ordinal depend on this column order, with callID at 0 and CallEnquiryTypeID last.
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) ORDER BY TM1.[callID] ", False)
        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' The reader was executed with Configuration.ReaderCommandBehavior when no transaction is
        ' set, and with CommandBehavior.Default inside one. It stays referenced in CallSelect13
        ' and is valid only until this instance is disposed or reused.
        Return CallSelect13
    End Function

    Public Overloads Function OpenBycallID(ByVal callID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[callID] = @callID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so a command that already
            ' carries it is not given a duplicate.
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@callID", DbType.Int64))
        End If
        ' Binding by index 0 relies on @callID being the command's only parameter, which the check
        ' above keeps true.
        cmCallSelect13.SetParameter(0, callID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Filters the Open query on CallEnquiryTypeID. Rows still come back ordered by callID, and a
    ''' type with no calls yields an empty reader.
    ''' </summary>
    Public Overloads Function OpenByCallEnquiryTypeID(ByVal callEnquiryTypeID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[CallEnquiryTypeID] = @CallEnquiryTypeID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, callEnquiryTypeID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Filters on the logging user's id, the same column the LEFT JOIN matches on. Each row's
    ''' xUserLoggedByUserName is therefore that one user's name, or null when xUsers has no such
    ''' user.
    ''' </summary>
    Public Overloads Function OpenByxUserLoggedByUserID(ByVal xUserLoggedByUserID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[xUserLoggedByUserID] = @xUserLoggedByUserID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, xUserLoggedByUserID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Filters on CompanyTradeAsID and uses the same single-parameter binding pattern as
    ''' OpenBycallID.
    ''' </summary>
    Public Overloads Function OpenByCompanyTradeAsID(ByVal companyTradeAsID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[CompanyTradeAsID] = @CompanyTradeAsID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, companyTradeAsID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Returns the calls recorded against one ContactID, ordered by callID.
    ''' </summary>
    Public Overloads Function OpenByContactID(ByVal contactID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[ContactID] = @ContactID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, contactID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Filters on the UserID column, which is separate from xUserLoggedByUserID. A call can
    ''' therefore match here under a different logging user.
    ''' </summary>
    Public Overloads Function OpenByUserID(ByVal userID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[UserID] = @UserID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, userID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Filters on CallReferralID. Calling it while a reader from an earlier Open is still in use
    ''' closes that reader first.
    ''' </summary>
    Public Overloads Function OpenByCallReferralID(ByVal callReferralID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[CallReferralID] = @CallReferralID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, callReferralID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Filters on CallPriorityID with the same Int64 parameter and reader ownership as the other
    ''' Open methods.
    ''' </summary>
    Public Overloads Function OpenByCallPriorityID(ByVal callPriorityID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[CallPriorityID] = @CallPriorityID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, callPriorityID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

    ''' <summary>
    ''' Filters on CallStatusID. Only the returned reader's rows for that status are read, ordered
    ''' by callID.
    ''' </summary>
    Public Overloads Function OpenByCallStatusID(ByVal callStatusID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallSelect13 = connDefault.GetCommand("SELECT TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID] FROM ([Call] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[xUserLoggedByUserID]) WHERE TM1.[CallStatusID] = @CallStatusID ORDER BY TM1.[callID] ", False)
        ' bind value to the argument
        If cmCallSelect13.IDbCommand.Parameters.Count = 0 Then
            cmCallSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        cmCallSelect13.SetParameter(0, callStatusID)

        ' execute query
        CallSelect13 = cmCallSelect13.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return CallSelect13
    End Function

#End Region
#Region " DeleteBy Methods "
    ''' <summary>
    ''' Deletes every Call row with the given status and returns ExecuteStmt's integer result
    ''' unchanged. Unlike the Open methods, it leaves m_Closed True, so a later Dispose skips the
    ''' reader and only closes the connection and the DataStore.
    ''' </summary>
    Public Overloads Function DeleteByCallStatusID(ByVal callStatusID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        ' No commit or rollback is issued here, so whoever owns daCurrentTransaction decides the
        ' outcome of the delete when one is set.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete2 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [CallStatusID] = @CallStatusID", False)
        ' bind value to the argument
        If cmCallDelete2.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallStatusID", DbType.Int64))
        End If
        cmCallDelete2.SetParameter(0, callStatusID)

        ' execute query
        intResult = cmCallDelete2.ExecuteStmt()
        ' The connection stays open after the delete. Close or Dispose must still be called to
        ' release it.
        Return intResult
    End Function

    ''' <summary>
    ''' Removes all calls with the given priority. A Long value that matches no row still runs the
    ''' statement and returns ExecuteStmt's result.
    ''' </summary>
    Public Overloads Function DeleteByCallPriorityID(ByVal callPriorityID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete3 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [CallPriorityID] = @CallPriorityID", False)
        ' bind value to the argument
        If cmCallDelete3.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallPriorityID", DbType.Int64))
        End If
        cmCallDelete3.SetParameter(0, callPriorityID)

        ' execute query
        intResult = cmCallDelete3.ExecuteStmt()
        Return intResult
    End Function

    ''' <summary>
    ''' Removes all calls carrying the given referral id. It follows the same init, bind at index 0,
    ''' execute order as DeleteByCallStatusID.
    ''' </summary>
    Public Overloads Function DeleteByCallReferralID(ByVal callReferralID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete4 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [CallReferralID] = @CallReferralID", False)
        ' bind value to the argument
        If cmCallDelete4.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallReferralID", DbType.Int64))
        End If
        cmCallDelete4.SetParameter(0, callReferralID)

        ' execute query
        intResult = cmCallDelete4.ExecuteStmt()
        Return intResult
    End Function

    ''' <summary>
    ''' Deletes by UserID only. Rows that match solely on xUserLoggedByUserID are left alone;
    ''' DeleteByxUserLoggedByUserID removes those.
    ''' </summary>
    Public Overloads Function DeleteByUserID(ByVal userID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete5 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [UserID] = @UserID", False)
        ' bind value to the argument
        If cmCallDelete5.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmCallDelete5.SetParameter(0, userID)

        ' execute query
        intResult = cmCallDelete5.ExecuteStmt()
        Return intResult
    End Function

    ''' <summary>
    ''' Deletes every call for one ContactID on the current connection and transaction.
    ''' </summary>
    Public Overloads Function DeleteByContactID(ByVal contactID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete6 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [ContactID] = @ContactID", False)
        ' bind value to the argument
        If cmCallDelete6.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If
        cmCallDelete6.SetParameter(0, contactID)

        ' execute query
        intResult = cmCallDelete6.ExecuteStmt()
        Return intResult
    End Function

    ''' <summary>
    ''' Deletes every call for one CompanyTradeAsID. Like the other deletes, it needs a following
    ''' Close to free the connection.
    ''' </summary>
    Public Overloads Function DeleteByCompanyTradeAsID(ByVal companyTradeAsID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete7 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [CompanyTradeAsID] = @CompanyTradeAsID", False)
        ' bind value to the argument
        If cmCallDelete7.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTradeAsID", DbType.Int64))
        End If
        cmCallDelete7.SetParameter(0, companyTradeAsID)

        ' execute query
        intResult = cmCallDelete7.ExecuteStmt()
        Return intResult
    End Function

    ''' <summary>
    ''' Deletes by the logging user's id, the column the Open query joins to xUsers.
    ''' </summary>
    Public Overloads Function DeleteByxUserLoggedByUserID(ByVal xUserLoggedByUserID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete8 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [xUserLoggedByUserID] = @xUserLoggedByUserID", False)
        ' bind value to the argument
        If cmCallDelete8.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@xUserLoggedByUserID", DbType.Int64))
        End If
        cmCallDelete8.SetParameter(0, xUserLoggedByUserID)

        ' execute query
        intResult = cmCallDelete8.ExecuteStmt()
        Return intResult
    End Function

    ''' <summary>
    ''' Deletes every call of one enquiry type. Its command field, cmCallDelete9, is reassigned on
    ''' each call.
    ''' </summary>
    Public Overloads Function DeleteByCallEnquiryTypeID(ByVal callEnquiryTypeID As Long) As Integer
        init_reader()
        Dim intResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmCallDelete9 = connDefault.GetCommand("DELETE FROM [Call]  WHERE [CallEnquiryTypeID] = @CallEnquiryTypeID", False)
        ' bind value to the argument
        If cmCallDelete9.IDbCommand.Parameters.Count = 0 Then
            cmCallDelete9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CallEnquiryTypeID", DbType.Int64))
        End If
        cmCallDelete9.SetParameter(0, callEnquiryTypeID)

        ' execute query
        intResult = cmCallDelete9.ExecuteStmt()
        Return intResult
    End Function

#End Region
#Region " Disposing and Closing Methods  "
    ''' <summary>
    ''' Releases resources in a fixed order: reader, then connection, then DataStore. The nested
    ''' Finally blocks make sure a failure closing the reader still closes the connection, and a
    ''' failure there still disposes the store, after which the exception propagates. m_Disposed is
    ''' set first, so repeated calls do nothing until init_reader re-arms it.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True

            Try
                ' close the reader
                If Not m_Closed AndAlso Not CallSelect13 Is Nothing Then
                    ' Marked closed before Close is called, so an exception from Close doesn't
                    ' leave the flag claiming an open reader.
                    m_Closed = True
                    CallSelect13.Close()
                End If
            Finally
                ' close the connection
                Try
                    ' connDefault is Nothing when Dispose runs before any method has obtained a
                    ' connection.
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    ' cleanup - dispose the DataStore
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose. The instance can still be reused afterwards, because the next Open or
    ''' DeleteBy call rebuilds everything.
    ''' </summary>
    Public Sub Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' dsDefault keeps pointing at the disposed store. init_reader then treats it as present and
    ''' calls Dispose, which does nothing because m_Disposed is already True.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
#End Region
#Region " Initialization Methods "

    ''' <summary>
    ''' The transaction is read from the calling thread's named data slot only when none was
    ''' explicitly assigned, so an explicit Transaction always takes precedence. A slot filled on
    ''' another thread is not seen here, and an unset slot leaves Transaction as Nothing.
    ''' </summary>
    Private Sub Initialize()
        ' Resetting m_Disposed re-arms Dispose for the reader, connection and DataStore about to
        ' be created.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' if the transaction has not been assigned, get the data slot
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            ' A transaction taken from the slot is re-read on every call, so changes to the slot
            ' between calls are picked up. Assigning through the property clears
            ' m_SlotTransaction, which is why the next line sets it back to True.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If
    End Sub

#End Region

End Class
End Namespace
