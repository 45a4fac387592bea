Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xSuburbs rows that vwSuburbsDataAdapter finds.
''' </summary>
Public Class vwSuburbsDataSet
    Inherits DataSet

    Public ReadOnly Property xSuburbs() As xSuburbsDataTable
        Get
            Return CType(Me.Tables("xSuburbs"), xSuburbsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwSuburbsDataSet")
        Me.Tables.Add(New xSuburbsDataTable())
    End Sub

    Public Class xSuburbsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New("xSuburbs")
            Me.Columns.Add("SuburbID", GetType(Int64))
            Me.Columns.Add("SuburbName", GetType(String))
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xSuburbsRow
            Get
                Return CType(Me.Rows(index), xSuburbsRow)
            End Get
        End Property

        Public Sub AddxSuburbsRow(row As xSuburbsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewxSuburbsRow() As xSuburbsRow
            Return CType(Me.NewRow, xSuburbsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New xSuburbsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSuburbsRow)
        End Function
    End Class

    Public Class xSuburbsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property SuburbID() As Int64
            Get
                Return CType(Me("SuburbID"), Int64)
            End Get
            Set(value As Int64)
                Me("SuburbID") = value
            End Set
        End Property

        Public Property SuburbName() As String
            Get
                Return CType(Me("SuburbName"), String)
            End Get
            Set(value As String)
                Me("SuburbName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
