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
            Return CType(Me.Tables("xStates"), xStatesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwStatesDataSet")
        Me.Tables.Add(New xStatesDataTable())
    End Sub

    Public Class xStatesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New("xStates")
            Me.Columns.Add("StateID", GetType(Int64))
            Me.Columns.Add("StateName", GetType(String))
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xStatesRow
            Get
                Return CType(Me.Rows(index), xStatesRow)
            End Get
        End Property

        Public Sub AddxStatesRow(row As xStatesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewxStatesRow() As xStatesRow
            Return CType(Me.NewRow, xStatesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New xStatesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatesRow)
        End Function
    End Class

    Public Class xStatesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property StateID() As Int64
            Get
                Return CType(Me("StateID"), Int64)
            End Get
            Set(value As Int64)
                Me("StateID") = value
            End Set
        End Property

        Public Property StateName() As String
            Get
                Return CType(Me("StateName"), String)
            End Get
            Set(value As String)
                Me("StateName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
