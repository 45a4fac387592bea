Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xStates rows that vwStatesDataAdapter finds.
''' </summary>
Public Class vwStatesDataSet
    Inherits DataSet

    Public ReadOnly Property xStates() As xStatesDataTable
        Get
            ' The name must equal the one in xStatesDataTable's constructor, or the cast returns
            ' Nothing.
            Return CType(Me.Tables("xStates"), xStatesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwStatesDataSet")
        ' Only the constructor adds the table, so every new vwStatesDataSet holds this one table.
        Me.Tables.Add(New xStatesDataTable())
    End Sub

    Public Class xStatesDataTable
        Inherits TypedDataTable(Of xStatesRow)

        Public Sub New()
            ' The factory lambda lets TypedDataTable create xStatesRow through its Friend
            ' constructor. NewxStatesRow's cast depends on it.
            MyBase.New("xStates", Function(builder) New xStatesRow(builder))
            Me.Columns.Add("StateID", GetType(Int64))
            Me.Columns.Add("StateName", GetType(String))
        End Sub

        Public Sub AddxStatesRow(row As xStatesRow)
            ' Rows.Add throws an ArgumentException if the row is already in a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxStatesRow() As xStatesRow
            ' The row is detached until it is passed to AddxStatesRow.
            Return CType(Me.NewRow, xStatesRow)
        End Function
    End Class

    Public Class xStatesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property StateID() As Int64
            Get
                ' A DBNull StateID makes the Int64 conversion throw InvalidCastException, so check
                ' IsNull("StateID") first.
                Return CType(Me("StateID"), Int64)
            End Get
            Set(value As Int64)
                Me("StateID") = value
            End Set
        End Property

        Public Property StateName() As String
            Get
                ' A DBNull StateName throws here instead of returning Nothing.
                Return CType(Me("StateName"), String)
            End Get
            Set(value As String)
                Me("StateName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
