' Stand-in for the DeKlarit runtime's data layer (Deklarit.Data). The code was written for SQL
' Server; here the data store hands the work on to SQLite through Microsoft.Data.Sqlite. The
' adapters' SQL stays as written: Translate drops the table hints and turns SELECT TOP n into
' LIMIT n, SCOPE_IDENTITY() is a function on the connection, and a stored procedure runs the
' parameterised body that the schema keeps in its StoredProcedure table.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.Data.Sqlite

Namespace Deklarit.Data
    ''' <summary>
    ''' What a command reports instead of throwing. The names that stand for one condition share
    ''' one value: 1 lets a read find no rows, 2 reports a foreign-key failure through
    ''' ForeignKeyError and 16 a duplicate key through DupKey.
    ''' </summary>
    <Flags()> Public Enum ErrorMask
        None = 0
        NoRecord = 1
        IgnoreNoRows = 1
        NotFound = 1
        EndOfData = 1
        MAL_STATEMENT_DOES_NOT_EXIST = 1
        ForeignKey = 2
        ForeignKeyError = 2
        Reference = 2
        DuplicateKey = 16
        DupKey = 16
        Duplicate = 16
        UniqueConstraint = 16
    End Enum

    Public Class SqlServer2005Handler
    End Class

    Public Interface IDeklaritTransaction
        Sub Commit()
        Sub Rollback()
    End Interface

    Public Class Helpers
        Public Shared Function IsRowChanged(row As DataRow) As Boolean
            Return row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified OrElse row.RowState = DataRowState.Deleted
        End Function
    End Class

    Public Class QueryHelper
        ''' <summary>
        ''' Turns a caller's filter into a condition that the adapters put before their own.
        ''' </summary>
        Public Shared Function AddFilterString(filterCondition As String) As String
            If String.IsNullOrWhiteSpace(filterCondition) Then
                Return ""
            End If
            Return "(" & filterCondition & ") AND "
        End Function
    End Class

    Public Class DataUtil
    End Class

    Public Class DataStore
        Implements IDisposable

        Private ReadOnly m_ConnectionString As String
        Private ReadOnly m_TransactionSlotName As String
        Private ReadOnly m_Connections As New List(Of ReadWriteConnection)
        Private ReadOnly m_Db As New DataStoreValues()

        Shared Sub New()
            RegisterProvider()
        End Sub

        ''' <summary>
        ''' The adapters ask DbProviderFactories for the provider by the SQL Server name.
        ''' </summary>
        Friend Shared Sub RegisterProvider()
            DbProviderFactories.RegisterFactory("System.Data.SqlClient", SqliteFactory.Instance)
        End Sub

        Public Sub New(handler As SqlServer2005Handler, providerInvariantName As String, connectionString As String, transactionSlotName As String)
            m_ConnectionString = connectionString
            m_TransactionSlotName = transactionSlotName
        End Sub

        Public ReadOnly Property Db() As DataStoreValues
            Get
                Return m_Db
            End Get
        End Property

        ''' <summary>
        ''' Joins the transaction handed in, or else the one on the thread's named data slot;
        ''' with neither, opens a connection of its own.
        ''' </summary>
        Public Function GetReadWriteConnection(transaction As IDbTransaction) As ReadWriteConnection
            If transaction Is Nothing Then
                transaction = TryCast(Thread.GetData(Thread.GetNamedDataSlot(m_TransactionSlotName)), IDbTransaction)
            End If
            Dim connection As ReadWriteConnection
            If transaction Is Nothing Then
                connection = New ReadWriteConnection(OpenConnection(m_ConnectionString), Nothing)
            Else
                connection = New ReadWriteConnection(CType(transaction.Connection, SqliteConnection), CType(transaction, SqliteTransaction))
            End If
            m_Connections.Add(connection)
            Return connection
        End Function

        ''' <summary>
        ''' Opens the database that the connection string names with foreign keys on. A database
        ''' that holds no tables yet is first built from the Schema.sql beside the program.
        ''' </summary>
        Public Shared Function OpenConnection(connectionString As String) As IDbConnection
            Dim connection As New SqliteConnection(connectionString)
            connection.Open()
            connection.CreateFunction("SCOPE_IDENTITY", Function() SQLitePCL.raw.sqlite3_last_insert_rowid(connection.Handle))
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = "PRAGMA foreign_keys = ON; SELECT COUNT(*) FROM sqlite_master WHERE type = 'table'"
                If CLng(command.ExecuteScalar()) = 0 Then
                    command.CommandText = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql"))
                    command.ExecuteNonQuery()
                End If
            End Using
            Return connection
        End Function

        Public Function GetDbParameter(name As String, type As DbType) As IDataParameter
            Return New SqliteParameter(name, Nothing) With {.DbType = type}
        End Function

        Public Function GetDbParameter(name As String, type As DbType, size As Integer) As IDataParameter
            Return New SqliteParameter(name, Nothing) With {.DbType = type, .Size = size}
        End Function

        Public Function GetDbParameter(name As String, value As Object) As IDataParameter
            Return New SqliteParameter(name, If(value, DBNull.Value))
        End Function

        ''' <summary>
        ''' Closes the connections this store opened; the store can be used again afterwards.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            For Each connection As ReadWriteConnection In m_Connections
                connection.Close()
            Next
            m_Connections.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Reads typed values; a null reads as 0, "", Date.MinValue or False.
    ''' </summary>
    Public Class DataStoreValues
        Public Function GetInt64(reader As IDataReader, ordinal As Integer) As Long
            Return If(reader.IsDBNull(ordinal), 0L, Convert.ToInt64(reader.GetValue(ordinal)))
        End Function

        Public Function GetInt64(reader As IDataReader, ordinal As Integer, ByRef isNull As Boolean) As Long
            isNull = reader.IsDBNull(ordinal)
            Return GetInt64(reader, ordinal)
        End Function

        Public Function GetString(reader As IDataReader, ordinal As Integer) As String
            Return If(reader.IsDBNull(ordinal), "", Convert.ToString(reader.GetValue(ordinal)))
        End Function

        Public Function GetString(reader As IDataReader, ordinal As Integer, ByRef isNull As Boolean) As String
            isNull = reader.IsDBNull(ordinal)
            Return GetString(reader, ordinal)
        End Function

        Public Function GetDateTime(reader As IDataReader, ordinal As Integer) As Date
            Return If(reader.IsDBNull(ordinal), Date.MinValue, reader.GetDateTime(ordinal))
        End Function

        Public Function GetDateTime(reader As IDataReader, ordinal As Integer, ByRef isNull As Boolean) As Date
            isNull = reader.IsDBNull(ordinal)
            Return GetDateTime(reader, ordinal)
        End Function

        Public Function GetBoolean(reader As IDataReader, ordinal As Integer) As Boolean
            Return Not reader.IsDBNull(ordinal) AndAlso Convert.ToBoolean(reader.GetValue(ordinal))
        End Function
    End Class

    Public Class ReadWriteConnection
        Private ReadOnly m_Connection As SqliteConnection
        Private ReadOnly m_Joined As Boolean
        Private m_Transaction As SqliteTransaction
        Private m_Depth As Integer

        Friend Sub New(connection As SqliteConnection, transaction As SqliteTransaction)
            m_Connection = connection
            m_Transaction = transaction
            m_Joined = transaction IsNot Nothing
        End Sub

        Friend ReadOnly Property Connection() As SqliteConnection
            Get
                Return m_Connection
            End Get
        End Property

        Friend ReadOnly Property Transaction() As SqliteTransaction
            Get
                Return m_Transaction
            End Get
        End Property

        Public Function GetCommand(sqlOrProcName As String, isStoredProcedure As Boolean) As ReadWriteCommand
            Return New ReadWriteCommand(Me, sqlOrProcName, isStoredProcedure)
        End Function

        ''' <summary>
        ''' Inside a transaction that was joined, a savepoint stands for the inner transaction, so
        ''' that its rollback undoes only its own work.
        ''' </summary>
        Public Sub BeginTransaction()
            If m_Transaction Is Nothing Then
                m_Transaction = m_Connection.BeginTransaction()
            Else
                m_Depth += 1
                m_Transaction.Save("dk" & m_Depth)
            End If
        End Sub

        Public Sub Commit()
            If m_Depth > 0 Then
                m_Transaction.Release("dk" & m_Depth)
                m_Depth -= 1
            ElseIf Not m_Joined AndAlso m_Transaction IsNot Nothing Then
                m_Transaction.Commit()
                m_Transaction = Nothing
            End If
        End Sub

        Public Sub Rollback()
            If m_Depth > 0 Then
                m_Transaction.Rollback("dk" & m_Depth)
                m_Transaction.Release("dk" & m_Depth)
                m_Depth -= 1
            ElseIf Not m_Joined AndAlso m_Transaction IsNot Nothing Then
                m_Transaction.Rollback()
                m_Transaction = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Closes only a connection of its own; a joined one belongs to its transaction.
        ''' </summary>
        Public Sub Close()
            If Not m_Joined Then
                m_Connection.Close()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A command that keeps the CommandType it is given; SQLite's own takes only Text.
    ''' </summary>
    Friend Class StoreCommand
        Inherits SqliteCommand

        Private m_CommandType As CommandType = CommandType.Text

        Public Overrides Property CommandType() As CommandType
            Get
                Return m_CommandType
            End Get
            Set(value As CommandType)
                m_CommandType = value
            End Set
        End Property
    End Class

    Public Class ReadWriteCommand
        Private ReadOnly m_Connection As ReadWriteConnection
        Private ReadOnly m_Text As String
        Private ReadOnly m_Command As New StoreCommand()
        Private m_ErrorMask As ErrorMask
        Private m_ForeignKeyError As Boolean
        Private m_DupKey As Boolean
        Private m_Locked As Boolean
        Private m_HasMoreRows As Boolean

        Friend Sub New(connection As ReadWriteConnection, text As String, isStoredProcedure As Boolean)
            m_Connection = connection
            m_Text = text
            m_Command.Connection = connection.Connection
            If isStoredProcedure Then
                m_Command.CommandType = CommandType.StoredProcedure
            End If
        End Sub

        Public ReadOnly Property IDbCommand() As IDbCommand
            Get
                Return m_Command
            End Get
        End Property

        Public Property ErrorMask() As ErrorMask
            Get
                Return m_ErrorMask
            End Get
            Set(value As ErrorMask)
                m_ErrorMask = value
            End Set
        End Property

        Public ReadOnly Property ForeignKeyError() As Boolean
            Get
                Return m_ForeignKeyError
            End Get
        End Property

        Public ReadOnly Property DupKey() As Boolean
            Get
                Return m_DupKey
            End Get
        End Property

        Public ReadOnly Property Locked() As Boolean
            Get
                Return m_Locked
            End Get
        End Property

        Public Property HasMoreRows() As Boolean
            Get
                Return m_HasMoreRows
            End Get
            Set(value As Boolean)
                m_HasMoreRows = value
            End Set
        End Property

        Public Sub SetParameter(index As Integer, value As Object)
            m_Command.Parameters(index).Value = If(value, DBNull.Value)
        End Sub

        ''' <summary>
        ''' Date.MinValue, the value a null date reads as, is stored as null again.
        ''' </summary>
        Public Sub SetParameterDateTimeObject(index As Integer, value As Object)
            If value Is Nothing OrElse (TypeOf value Is Date AndAlso CDate(value) = Date.MinValue) Then
                value = DBNull.Value
            End If
            m_Command.Parameters(index).Value = value
        End Sub

        ''' <summary>
        ''' Runs the command and leaves the reader on its first row, with HasMoreRows telling
        ''' whether there is one.
        ''' </summary>
        Public Function FetchData() As IDataReader
            Prepare()
            Dim reader As IDataReader
            Try
                reader = m_Command.ExecuteReader()
            Catch e As SqliteException When Reported(e, True)
                m_HasMoreRows = False
                Return New DataTable().CreateDataReader()
            End Try
            m_HasMoreRows = reader.Read()
            Return reader
        End Function

        Public Function ExecuteReader(behavior As CommandBehavior) As IDataReader
            Prepare()
            Return m_Command.ExecuteReader(behavior)
        End Function

        Public Function ExecuteStmt() As Integer
            Prepare()
            Try
                Return m_Command.ExecuteNonQuery()
            Catch e As SqliteException When Reported(e, False)
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' A constraint failure that the ErrorMask asks for sets its flag instead of throwing;
        ''' a busy database sets Locked on a read.
        ''' </summary>
        Private Function Reported(e As SqliteException, isRead As Boolean) As Boolean
            Const ForeignKeyFailed As Integer = 787, PrimaryKeyFailed As Integer = 1555, UniqueFailed As Integer = 2067
            Select Case e.SqliteExtendedErrorCode
                Case ForeignKeyFailed
                    m_ForeignKeyError = (m_ErrorMask And ErrorMask.ForeignKey) <> 0
                    Return m_ForeignKeyError
                Case PrimaryKeyFailed, UniqueFailed
                    m_DupKey = (m_ErrorMask And ErrorMask.DuplicateKey) <> 0
                    Return m_DupKey
            End Select
            m_Locked = isRead AndAlso (e.SqliteErrorCode = SQLitePCL.raw.SQLITE_BUSY OrElse e.SqliteErrorCode = SQLitePCL.raw.SQLITE_LOCKED)
            Return m_Locked
        End Function

        Private Sub Prepare()
            m_ForeignKeyError = False
            m_DupKey = False
            m_Locked = False
            m_Command.Transaction = m_Connection.Transaction
            If m_Command.CommandType = CommandType.StoredProcedure Then
                m_Command.CommandText = ProcedureBody(m_Text)
            Else
                m_Command.CommandText = Translate(m_Text)
            End If
        End Sub

        Private Function ProcedureBody(name As String) As String
            Using command As New SqliteCommand("SELECT ProcedureBody FROM StoredProcedure WHERE ProcedureName = @name", m_Connection.Connection, m_Connection.Transaction)
                command.Parameters.AddWithValue("@name", name)
                Return CStr(command.ExecuteScalar())
            End Using
        End Function

        ''' <summary>
        ''' The T-SQL forms that SQLite lacks: WITH (NOLOCK) and WITH (UPDLOCK) are dropped and a
        ''' SELECT TOP n becomes a LIMIT n at the end of its query, or of its subquery, which ends
        ''' at the bracket that closes around it. The innermost (last) one goes first.
        ''' </summary>
        Friend Shared Function Translate(sql As String) As String
            sql = Regex.Replace(sql, "\s*WITH\s*\(\s*(NOLOCK|UPDLOCK)\s*\)", " ", RegexOptions.IgnoreCase)
            Dim top As Match = Regex.Match(sql, "SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
            Do While top.Success
                Dim endAt As Integer = top.Index + top.Length
                Dim depth As Integer = 0
                Do While endAt < sql.Length AndAlso (depth > 0 OrElse sql(endAt) <> ")"c)
                    If sql(endAt) = "("c Then depth += 1
                    If sql(endAt) = ")"c Then depth -= 1
                    endAt += 1
                Loop
                sql = sql.Substring(0, top.Index) & "SELECT " & sql.Substring(top.Index + top.Length, endAt - top.Index - top.Length) & " LIMIT " & top.Groups(1).Value & sql.Substring(endAt)
                top = Regex.Match(sql, "SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
            Loop
            Return sql
        End Function
    End Class
End Namespace
