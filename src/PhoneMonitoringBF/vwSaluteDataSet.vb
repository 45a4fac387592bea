Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xSalutation rows that vwSaluteDataAdapter finds.
''' </summary>
Public Class vwSaluteDataSet
    Inherits DataSet

    Public ReadOnly Property xSalutation() As xSalutationDataTable
        Get
            ' "xSalutation" must match the name in xSalutationDataTable's constructor. A name not
            ' in Tables makes the cast return Nothing.
            Return CType(Me.Tables("xSalutation"), xSalutationDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwSaluteDataSet")
        ' The table is added only here, so each new vwSaluteDataSet holds exactly this one table.
        Me.Tables.Add(New xSalutationDataTable())
    End Sub

    Public Class xSalutationDataTable
        Inherits TypedDataTable(Of xSalutationRow)

        Public Sub New()
            ' The lambda gives TypedDataTable a way to build xSalutationRow through its Friend
            ' constructor. NewxSalutationRow's cast relies on that.
            MyBase.New("xSalutation", Function(builder) New xSalutationRow(builder))
            Me.Columns.Add("SalutationID", GetType(Int64))
            Me.Columns.Add("SalutationName", GetType(String))
        End Sub

        Public Sub AddxSalutationRow(row As xSalutationRow)
            ' Rows.Add throws an ArgumentException for a row that already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxSalutationRow() As xSalutationRow
            ' NewRow returns a detached row with this table's columns. It has to be added with
            ' AddxSalutationRow.
            Return CType(Me.NewRow, xSalutationRow)
        End Function
    End Class

    Public Class xSalutationRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property SalutationID() As Int64
            Get
                ' If the column holds DBNull, this conversion throws InvalidCastException, so test
                ' IsNull("SalutationID") before reading.
                Return CType(Me("SalutationID"), Int64)
            End Get
            Set(value As Int64)
                Me("SalutationID") = value
            End Set
        End Property

        Public Property SalutationName() As String
            Get
                ' A DBNull SalutationName throws on read instead of returning Nothing.
                Return CType(Me("SalutationName"), String)
            End Get
            Set(value As String)
                Me("SalutationName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
