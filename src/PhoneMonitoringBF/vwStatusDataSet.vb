Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xStatus rows that vwStatusDataAdapter finds.
''' </summary>
Public Class vwStatusDataSet
    Inherits DataSet

    Public ReadOnly Property xStatus() As xStatusDataTable
        Get
            Return CType(Me.Tables("xStatus"), xStatusDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwStatusDataSet")
        Me.Tables.Add(New xStatusDataTable())
    End Sub

    Public Class xStatusDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New("xStatus")
            Me.Columns.Add("StatusID", GetType(Int64))
            Me.Columns.Add("StatusName", GetType(String))
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xStatusRow
            Get
                Return CType(Me.Rows(index), xStatusRow)
            End Get
        End Property

        Public Sub AddxStatusRow(row As xStatusRow)
            Me.Rows.Add(row)
        End Sub

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewxStatusRow() As xStatusRow
            Return CType(Me.NewRow, xStatusRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New xStatusRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatusRow)
        End Function
    End Class

    Public Class xStatusRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property StatusID() As Int64
            Get
                Return CType(Me("StatusID"), Int64)
            End Get
            Set(value As Int64)
                Me("StatusID") = value
            End Set
        End Property

        Public Property StatusName() As String
            Get
                Return CType(Me("StatusName"), String)
            End Get
            Set(value As String)
                Me("StatusName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
