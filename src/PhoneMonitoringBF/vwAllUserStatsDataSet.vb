Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding one row of call counts per user, as vwAllUserStatsDataAdapter reads them.
''' </summary>
Public Class vwAllUserStatsDataSet
    Inherits DataSet

    Public ReadOnly Property vwAllUserStats() As vwAllUserStatsDataTable
        Get
            ' Returns Nothing if no table has this name. Keep it equal to the name in
            ' vwAllUserStatsDataTable's constructor.
            Return CType(Me.Tables("vwAllUserStats"), vwAllUserStatsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwAllUserStatsDataSet")
        ' The constructor adds the only table, so vwAllUserStats can be used right after
        ' construction.
        Me.Tables.Add(New vwAllUserStatsDataTable())
    End Sub

    Public Class vwAllUserStatsDataTable
        Inherits TypedDataTable(Of vwAllUserStatsRow)

        Public Sub New()
            ' The lambda makes NewRow build vwAllUserStatsRow objects, which
            ' NewvwAllUserStatsRow's cast depends on.
            MyBase.New("vwAllUserStats", Function(builder) New vwAllUserStatsRow(builder))
            ' Name is the only text column. The five columns after it are Int32 counts.
            Me.Columns.Add("Name", GetType(String))
            Me.Columns.Add("Unprocessed", GetType(Int32))
            Me.Columns.Add("Completed", GetType(Int32))
            Me.Columns.Add("Pending", GetType(Int32))
            Me.Columns.Add("FollowUp", GetType(Int32))
            ' Nothing in this table works out All from the other four counts. It holds whatever
            ' value is loaded or set.
            Me.Columns.Add("All", GetType(Int32))
        End Sub

        ''' <summary>
        ''' Rows.Add throws if the row already belongs to a table.
        ''' </summary>
        Public Sub AddvwAllUserStatsRow(row As vwAllUserStatsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewvwAllUserStatsRow() As vwAllUserStatsRow
            ' The result is detached until AddvwAllUserStatsRow adds it.
            Return CType(Me.NewRow, vwAllUserStatsRow)
        End Function
    End Class

    Public Class vwAllUserStatsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Name() As String
            Get
                ' The cast throws InvalidCastException on DBNull. Test IsNull("Name") if a name
                ' may be empty.
                Return CType(Me("Name"), String)
            End Get
            Set(value As String)
                Me("Name") = value
            End Set
        End Property

        Public Property Unprocessed() As Int32
            Get
                ' Every count getter casts to Int32 and throws on DBNull, so a user row with an
                ' empty count must be checked with IsNull before it is read.
                Return CType(Me("Unprocessed"), Int32)
            End Get
            Set(value As Int32)
                Me("Unprocessed") = value
            End Set
        End Property

        Public Property Completed() As Int32
            Get
                Return CType(Me("Completed"), Int32)
            End Get
            Set(value As Int32)
                Me("Completed") = value
            End Set
        End Property

        Public Property Pending() As Int32
            Get
                Return CType(Me("Pending"), Int32)
            End Get
            Set(value As Int32)
                Me("Pending") = value
            End Set
        End Property

        Public Property FollowUp() As Int32
            Get
                Return CType(Me("FollowUp"), Int32)
            End Get
            Set(value As Int32)
                Me("FollowUp") = value
            End Set
        End Property

        Public Property All() As Int32
            Get
                Return CType(Me("All"), Int32)
            End Get
            Set(value As Int32)
                ' Setting All changes only this column. The other counts stay as they are.
                Me("All") = value
            End Set
        End Property
    End Class
End Class
End Namespace
