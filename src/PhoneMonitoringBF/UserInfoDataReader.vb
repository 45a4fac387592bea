' Reads and deletes rows of the UserInfo table in SQL Server through the Deklarit data layer. Each
' public operation starts with init_reader, which releases whatever an earlier call left open,
' settles the transaction (the one set by the caller or the one in the thread's named slot) and
' builds a fresh DataStore. The Open methods return a live IDataReader that the instance still
' owns, so rows must be read before Close or Dispose, which shut the reader, the connection and
' the store together. Set Transaction before opening to run every command inside that transaction.
Imports System.Data.SqlTypes
Imports Deklarit
Imports Deklarit.Data

Namespace PhoneMonitoringBF
    '''<Summary>
    ''' Data reader for the UserInfo entity
    '''</Summary>
    Public Class UserInfoDataReader
        Implements IDisposable
  
        ''' <summary>
        ''' Transaction passed to each connection request; either set through the property or taken
        ''' from the thread slot by Initialize.
        ''' </summary>
        Private daCurrentTransaction As System.Data.IDbTransaction
        Private scmdbuf As String
        ''' <summary>
        ''' Guards Dispose against running its cleanup twice; init_reader resets it so the instance
        ''' can be reused.
        ''' </summary>
        Private m_Disposed As Boolean
        ''' <summary>
        ''' Tells Dispose whether UserInfoSelect6 still needs closing; True whenever no reader has
        ''' been produced.
        ''' </summary>
        Private m_Closed As Boolean
        ''' <summary>
        ''' True when daCurrentTransaction came from the thread slot, so each Initialize refreshes
        ''' it; False when the caller set it explicitly.
        ''' </summary>
        Private m_SlotTransaction As Boolean

        Dim dsDefault As DataStore
        Dim connDefault As ReadWriteConnection

        Dim cmUserInfoSelect6 As ReadWriteCommand
        ''' <summary>
        ''' Reader handed to the caller by the Open methods; this class remains responsible for
        ''' closing it.
        ''' </summary>
        Dim UserInfoSelect6 As IDataReader
        Dim cmUserInfoDelete2 As ReadWriteCommand

        Public Sub New()
            MyBase.New()
        End Sub

        Private Sub init_reader()
            ' Disposing first releases the reader, connection and store of an earlier call on this
            ' instance, so reusing the object does not leave them open.
            If Not dsDefault Is Nothing Then Dispose()
            Initialize()
            dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
            m_Disposed = False
            ' No reader exists yet; the Open methods clear this, while DeleteByUserID leaves it
            ' set so Dispose skips the reader.
            m_Closed = True
        End Sub

        '''<Summary>
        '''Sets or get the transaction associated with the data reader
        '''</Summary>
        Public Property Transaction() As System.Data.IDbTransaction
            Get
                Return daCurrentTransaction
            End Get
            Set(ByVal pTransaction As System.Data.IDbTransaction)
                daCurrentTransaction = pTransaction
                ' Clearing the flag keeps Initialize from replacing an explicitly set transaction
                ' with the slot value.
                m_SlotTransaction = False
            End Set
        End Property

        '''<Summary>
        '''Opens the data reader by selecting all UserInfo entities
        '''</Summary>
        Public Function Open() As IDataReader
            init_reader()
            m_Closed = False

            ' The connection joins daCurrentTransaction when one is set; with Nothing it runs
            ' without a transaction.
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' NOLOCK reads without shared locks, so uncommitted rows of other transactions can
            ' appear; rows come back in ascending UserInfoID order.
            cmUserInfoSelect6 = connDefault.GetCommand("SELECT TM1.[UserInfoID], TM1.[UserInfoEmail], TM1.[UserInfoIsSendNotification], TM1.[UserInfoFirstName], TM1.[UserInfoLastName], TM1.[UserInfoEnableDesktopAlert], TM1.[UserID] FROM [UserInfo] TM1 WITH (NOLOCK) ORDER BY TM1.[UserInfoID] " _
 , False)

            ' The configured reader behavior is used only outside a transaction; inside one,
            ' CommandBehavior.Default is passed instead.
            UserInfoSelect6 = cmUserInfoSelect6.ExecuteReader( _
                                                                IIf( _
                                                                        daCurrentTransaction Is Nothing, _
                                                                        Configuration.ReaderCommandBehavior, _
                                                                        CommandBehavior.Default _
                                                                    ) _
                                                                )


            ' The reader stays open on this instance's connection until Close or Dispose is
            ' called.
            Return UserInfoSelect6
        End Function

        '''<Summary>
        '''Opens the data reader by selecting the UserInfo entity given its primary key
        '''</Summary>
        Public Function OpenByUserInfoID(ByVal userInfoID As Long) As IDataReader
            init_reader()
            m_Closed = False

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            cmUserInfoSelect6 = connDefault.GetCommand("SELECT TM1.[UserInfoID], TM1.[UserInfoEmail], TM1.[UserInfoIsSendNotification], TM1.[UserInfoFirstName], TM1.[UserInfoLastName], TM1.[UserInfoEnableDesktopAlert], TM1.[UserID] FROM [UserInfo] TM1 WITH (NOLOCK) WHERE TM1.[UserInfoID] = @UserInfoID ORDER BY TM1.[UserInfoID] " _
 , False)
            ' The parameter is added only when the command has none, so a command already carrying
            ' @UserInfoID does not get a second one.
            If cmUserInfoSelect6.IDbCommand.Parameters.Count = 0 Then

                cmUserInfoSelect6.IDbCommand.Parameters.Add( _
                            dsDefault.GetDbParameter( _
                                        "@UserInfoID" _
                                        , DbType.Int64 _
                                )
                )
            End If
            ' Position 0 is the only parameter, @UserInfoID.
            cmUserInfoSelect6.SetParameter(0, userInfoID)
            UserInfoSelect6 = cmUserInfoSelect6.ExecuteReader( _
                                                                IIf( _
                                                                        daCurrentTransaction Is Nothing, _
                                                                        Configuration.ReaderCommandBehavior, _
                                                                        CommandBehavior.Default _
                                                                    ) _
                                                                )


            ' Filtering on the primary key yields zero or one row.
            Return UserInfoSelect6
        End Function

        '''<Summary>
        '''Opens the data reader by selecting the UserInfo entities given the UserID
        '''</Summary>
        Public Function OpenByUserID(ByVal userID As Long) As IDataReader
            init_reader()
            m_Closed = False

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' One user can have several UserInfo rows, so this reader can return many rows,
            ' ordered by UserInfoID.
            cmUserInfoSelect6 = connDefault.GetCommand("SELECT TM1.[UserInfoID], TM1.[UserInfoEmail], TM1.[UserInfoIsSendNotification], TM1.[UserInfoFirstName], TM1.[UserInfoLastName], TM1.[UserInfoEnableDesktopAlert], TM1.[UserID] FROM [UserInfo] TM1 WITH (NOLOCK) WHERE TM1.[UserID] = @UserID ORDER BY TM1.[UserInfoID] " _
 , False)
            If cmUserInfoSelect6.IDbCommand.Parameters.Count = 0 Then

                cmUserInfoSelect6.IDbCommand.Parameters.Add( _
                            dsDefault.GetDbParameter( _
                                        "@UserID" _
                                        , DbType.Int64 _
                                )
                )
            End If
            cmUserInfoSelect6.SetParameter(0, userID)
            UserInfoSelect6 = cmUserInfoSelect6.ExecuteReader( _
                                                                IIf( _
                                                                        daCurrentTransaction Is Nothing, _
                                                                        Configuration.ReaderCommandBehavior, _
                                                                        CommandBehavior.Default _
                                                                    ) _
                                                                )


            Return UserInfoSelect6
        End Function

        '''<Summary>
        ''' Deletes the UserInfo entity from the datastore and returns the number of records deleted.
        ''' </Summary>
        Public Function DeleteByUserID( _
                                        ByVal userID As Long _
                                      ) As Integer

            ' init_reader leaves m_Closed True here, since a delete produces no reader for Dispose
            ' to close.
            init_reader()
            Dim result As Integer = 0

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            cmUserInfoDelete2 = connDefault.GetCommand("DELETE FROM [UserInfo]  WHERE [UserID] = @UserID", False)
            If cmUserInfoDelete2.IDbCommand.Parameters.Count = 0 Then

                cmUserInfoDelete2.IDbCommand.Parameters.Add( _
                            dsDefault.GetDbParameter( _
                                        "@UserID" _
                                        , DbType.Int64 _
                                )
                )
            End If
            cmUserInfoDelete2.SetParameter(0, userID)
            ' Returns the affected row count, for example 0 when no row has this UserID; the
            ' connection stays open until Dispose.
            result = cmUserInfoDelete2.ExecuteStmt()
            Return result

        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not m_Disposed Then
                ' Marking first makes any further call return at once, even if a cleanup step
                ' below throws.
                m_Disposed = True

                ' The nested Try/Finally blocks make a failure closing the reader still close the
                ' connection, and a failure there still dispose the store.
                Try
                    ' The reader is closed before its connection, and only if an Open method
                    ' produced one.
                    If Not m_Closed AndAlso Not UserInfoSelect6 Is Nothing Then
                        m_Closed = True
                        UserInfoSelect6.Close()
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
            ' Close is the same as Dispose; a later Open or Delete rebuilds everything through
            ' init_reader.
            Dispose()
        End Sub
       
        Protected Sub Cleanup()
            If Not dsDefault Is Nothing Then dsDefault.Dispose()
        End Sub

        ''' <summary>
        ''' Resets the per-call state; called by init_reader before the DataStore is created.
        ''' </summary>
        Private Sub Initialize()
            m_Disposed = False
            m_Closed = False
            scmdbuf = ""

            If Transaction Is Nothing OrElse m_SlotTransaction Then

                ' When no transaction was set, the ambient one is taken from the thread's named
                ' data slot. This happens before a connection is requested, so that all commands
                ' of this call join it. Later calls on the same instance take it from the slot
                ' again.
                Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
                ' The property setter just cleared this flag, so it is set again to mark the
                ' transaction as slot-derived.
                m_SlotTransaction = True

            End If

        End Sub
        
    End Class

End Namespace
