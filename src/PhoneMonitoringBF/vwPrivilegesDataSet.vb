Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xPrivileges rows that vwPrivilegesDataAdapter finds.
''' </summary>
Public Class vwPrivilegesDataSet
    Inherits DataSet

    Public ReadOnly Property xPrivileges() As xPrivilegesDataTable
        Get
            ' The lookup name must match the one in xPrivilegesDataTable's constructor, or the
            ' cast returns Nothing.
            Return CType(Me.Tables("xPrivileges"), xPrivilegesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwPrivilegesDataSet")
        ' Only this constructor adds the table, so every new vwPrivilegesDataSet holds exactly one
        ' table.
        Me.Tables.Add(New xPrivilegesDataTable())
    End Sub

    Public Class xPrivilegesDataTable
        Inherits TypedDataTable(Of xPrivilegesRow)

        Public Sub New()
            ' The factory lambda lets TypedDataTable create xPrivilegesRow through its Friend
            ' constructor. NewxPrivilegesRow's cast depends on it.
            MyBase.New("xPrivileges", Function(builder) New xPrivilegesRow(builder))
            Me.Columns.Add("PrivilegeID", GetType(Int64))
            ' PrivilegeLevel is Int32 while the ID is Int64. Each property's cast has to keep the
            ' same width as its column.
            Me.Columns.Add("PrivilegeLevel", GetType(Int32))
            Me.Columns.Add("PrivilegeDescription", GetType(String))
        End Sub

        Public Sub AddxPrivilegesRow(row As xPrivilegesRow)
            ' Rows.Add throws an ArgumentException if the row already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxPrivilegesRow() As xPrivilegesRow
            ' The row returned is detached and has to be added with AddxPrivilegesRow.
            Return CType(Me.NewRow, xPrivilegesRow)
        End Function
    End Class

    Public Class xPrivilegesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property PrivilegeID() As Int64
            Get
                ' If the column holds DBNull, the Int64 conversion throws InvalidCastException.
                ' Check IsNull("PrivilegeID") first.
                Return CType(Me("PrivilegeID"), Int64)
            End Get
            Set(value As Int64)
                Me("PrivilegeID") = value
            End Set
        End Property

        Public Property PrivilegeLevel() As Int32
            Get
                ' A DBNull level throws here just as the ID does. Int32 has no Nothing-like value
                ' to return.
                Return CType(Me("PrivilegeLevel"), Int32)
            End Get
            Set(value As Int32)
                Me("PrivilegeLevel") = value
            End Set
        End Property

        Public Property PrivilegeDescription() As String
            Get
                ' A DBNull description makes this cast throw rather than return Nothing.
                Return CType(Me("PrivilegeDescription"), String)
            End Get
            Set(value As String)
                Me("PrivilegeDescription") = value
            End Set
        End Property
    End Class
End Class
End Namespace
