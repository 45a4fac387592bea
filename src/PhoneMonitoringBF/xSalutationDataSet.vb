Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xSalutation table.
''' </summary>
Public Class xSalutationDataSet
    Inherits DataSet

    Public ReadOnly Property xSalutation() As xSalutationDataTable
        Get
            Return CType(Me.Tables("xSalutation"), xSalutationDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xSalutationDataSet")
        Me.Tables.Add(New xSalutationDataTable())
    End Sub

    Public Class xSalutationDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New("xSalutation")
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnSalutationID As DataColumn = Me.Columns.Add("SalutationID", GetType(Int64))
            columnSalutationID.AllowDBNull = False
            columnSalutationID.Unique = True
            columnSalutationID.AutoIncrement = True
            columnSalutationID.AutoIncrementSeed = -1
            columnSalutationID.AutoIncrementStep = -1
            Me.Columns.Add("SalutationName", GetType(String))
            Me.PrimaryKey = New DataColumn() {columnSalutationID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xSalutationRow
            Get
                Return CType(Me.Rows(index), xSalutationRow)
            End Get
        End Property

        Public Sub AddxSalutationRow(row As xSalutationRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindBySalutationID(salutationID As Int64) As xSalutationRow
            Return CType(Me.Rows.Find(New Object() {salutationID}), xSalutationRow)
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewxSalutationRow() As xSalutationRow
            Return CType(Me.NewRow, xSalutationRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New xSalutationRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSalutationRow)
        End Function
    End Class

    Public Class xSalutationRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property SalutationID() As Int64
            Get
                Return CType(Me("SalutationID"), Int64)
            End Get
            Set(value As Int64)
                Me("SalutationID") = value
            End Set
        End Property

        Public Property SalutationName() As String
            Get
                Return CType(Me("SalutationName"), String)
            End Get
            Set(value As String)
                Me("SalutationName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
