Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single CallMessage table.
''' </summary>
Public Class CallMessageDataSet
    Inherits DataSet

    ''' <summary>
    ''' Fetches the table by name each time; it is the one the constructor added, and Nothing comes
    ''' back only if it was removed from Tables.
    ''' </summary>
    Public ReadOnly Property CallMessage() As CallMessageDataTable
        Get
            Return CType(Me.Tables("CallMessage"), CallMessageDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("CallMessageDataSet")
        Me.Tables.Add(New CallMessageDataTable())
    End Sub

    Public Class CallMessageDataTable
        Inherits TypedDataTable(Of CallMessageRow)

        Public Sub New()
            ' The lambda makes a CallMessageRow from the DataRowBuilder; the casts in
            ' NewCallMessageRow and FindByCallMessageID rely on the table's rows being that type.
            MyBase.New("CallMessage", Function(builder) New CallMessageRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnCallMessageID As DataColumn = Me.Columns.Add("CallMessageID", GetType(Int64))
            columnCallMessageID.AllowDBNull = False
            ' With Unique set, adding a row whose key is already present throws a
            ' ConstraintException.
            columnCallMessageID.Unique = True
            columnCallMessageID.AutoIncrement = True
            columnCallMessageID.AutoIncrementSeed = -1
            columnCallMessageID.AutoIncrementStep = -1
            ' An unset column holds the value the store reads a null as, so that it round-trips.
            Me.Columns.Add("CallMessageDate", GetType(DateTime)).DefaultValue = Date.MinValue
            Me.Columns.Add("CallMessage", GetType(String)).DefaultValue = ""
            Me.Columns.Add("CallMessageTitle", GetType(String)).DefaultValue = ""
            ' The status and both user links start at 0, so a row nobody filled in carries 0 for
            ' each until real IDs are assigned.
            Me.Columns.Add("CallStatusID", GetType(Int64)).DefaultValue = 0L
            ' From and to are separate user links; nothing here keeps them apart, so both may hold
            ' the same user ID.
            Me.Columns.Add("xUsersFromUserID", GetType(Int64)).DefaultValue = 0L
            Me.Columns.Add("xUsersToUserID", GetType(Int64)).DefaultValue = 0L
            ' Rows.Find in FindByCallMessageID needs this key and throws without it.
            Me.PrimaryKey = New DataColumn() {columnCallMessageID}
        End Sub

        Public Sub AddCallMessageRow(row As CallMessageRow)
            ' Rows.Add is where the key rules are checked, and a row already belonging to a table
            ' cannot be added again.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByCallMessageID(callMessageID As Int64) As CallMessageRow
            ' Nothing is returned when no message has this key.
            Return CType(Me.Rows.Find(New Object() {callMessageID}), CallMessageRow)
        End Function

        Public Function NewCallMessageRow() As CallMessageRow
            ' The new row sits outside the table, with the defaults above, until AddCallMessageRow
            ' adds it.
            Return CType(Me.NewRow, CallMessageRow)
        End Function
    End Class

    Public Class CallMessageRow
        Inherits DataRow

        ''' <summary>
        ''' Only code in this assembly can build a row directly; others go through
        ''' NewCallMessageRow.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CallMessageID() As Int64
            Get
                ' Once the row is added and before the store assigns its key, this reads a
                ' negative number.
                Return CType(Me("CallMessageID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallMessageID") = value
            End Set
        End Property

        Public Property CallMessageDate() As DateTime
            Get
                ' A date that was never set reads Date.MinValue, which callers must tell apart
                ' from a real date.
                Return CType(Me("CallMessageDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("CallMessageDate") = value
            End Set
        End Property

        Public Property CallMessage() As String
            Get
                ' A cell explicitly set to DBNull makes this cast throw; the empty default only
                ' covers a column left unset.
                Return CType(Me("CallMessage"), String)
            End Get
            Set(value As String)
                Me("CallMessage") = value
            End Set
        End Property

        Public Property CallMessageTitle() As String
            Get
                Return CType(Me("CallMessageTitle"), String)
            End Get
            Set(value As String)
                Me("CallMessageTitle") = value
            End Set
        End Property

        Public Property CallStatusID() As Int64
            Get
                ' A value of 0 means no status was set, following the default given above.
                Return CType(Me("CallStatusID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallStatusID") = value
            End Set
        End Property

        Public Property xUsersFromUserID() As Int64
            Get
                Return CType(Me("xUsersFromUserID"), Int64)
            End Get
            Set(value As Int64)
                Me("xUsersFromUserID") = value
            End Set
        End Property

        Public Property xUsersToUserID() As Int64
            Get
                Return CType(Me("xUsersToUserID"), Int64)
            End Get
            Set(value As Int64)
                Me("xUsersToUserID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
