Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xErrorLogging table.
''' </summary>
Public Class xErrorLoggingDataSet
    Inherits DataSet

    ''' <summary>
    ''' Finds the table by the name the table constructor passes to its base; if the two names drift
    ''' apart, this returns Nothing rather than throwing.
    ''' </summary>
    Public ReadOnly Property xErrorLogging() As xErrorLoggingDataTable
        Get
            Return CType(Me.Tables("xErrorLogging"), xErrorLoggingDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xErrorLoggingDataSet")
        ' The table is added in the constructor, so the xErrorLogging property works as soon as
        ' construction ends.
        Me.Tables.Add(New xErrorLoggingDataTable())
    End Sub

    Public Class xErrorLoggingDataTable
        Inherits TypedDataTable(Of xErrorLoggingRow)

        Public Sub New()
            MyBase.New("xErrorLogging", Function(builder) New xErrorLoggingRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnLogId As DataColumn = Me.Columns.Add("LogId", GetType(Int64))
            ' With Unique on the next line, a row without a LogId throws NoNullAllowedException,
            ' and a second row with an existing LogId throws ConstraintException once it is in the
            ' table.
            columnLogId.AllowDBNull = False
            columnLogId.Unique = True
            columnLogId.AutoIncrement = True
            columnLogId.AutoIncrementSeed = -1
            columnLogId.AutoIncrementStep = -1
            ' A number despite its name: the callers read and write it as an Integer.
            Me.Columns.Add("LogDescription", GetType(Int32))
            Me.Columns.Add("LogDate", GetType(DateTime))
            ' UserID is a plain Int64 column. This DataSet holds no relation to a users table, so
            ' any value is accepted here.
            Me.Columns.Add("UserID", GetType(Int64))
            Me.PrimaryKey = New DataColumn() {columnLogId}
        End Sub

        Public Sub AddxErrorLoggingRow(row As xErrorLoggingRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByLogId(logId As Int64) As xErrorLoggingRow
            ' Returns Nothing when no row in Rows has that LogId. Rows made by NewxErrorLoggingRow
            ' but not yet added are not searched.
            Return CType(Me.Rows.Find(New Object() {logId}), xErrorLoggingRow)
        End Function

        Public Function NewxErrorLoggingRow() As xErrorLoggingRow
            Return CType(Me.NewRow, xErrorLoggingRow)
        End Function
    End Class

    Public Class xErrorLoggingRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property LogId() As Int64
            Get
                Return CType(Me("LogId"), Int64)
            End Get
            Set(value As Int64)
                Me("LogId") = value
            End Set
        End Property

        Public Property LogDescription() As Int32
            Get
                Return CType(Me("LogDescription"), Int32)
            End Get
            Set(value As Int32)
                Me("LogDescription") = value
            End Set
        End Property

        Public Property LogDate() As DateTime
            Get
                ' LogDate and UserID stay DBNull until set, and casting DBNull here throws
                ' InvalidCastException instead of returning a default.
                Return CType(Me("LogDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("LogDate") = value
            End Set
        End Property

        Public Property UserID() As Int64
            Get
                Return CType(Me("UserID"), Int64)
            End Get
            Set(value As Int64)
                Me("UserID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
