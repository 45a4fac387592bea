Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the Call rows that sCallsDataAdapter finds, with the company of each call's contact.
''' </summary>
Public Class sCallsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Bracketed because Call is a Visual Basic keyword; returns Nothing if the Call table has been
    ''' removed.
    ''' </summary>
    Public ReadOnly Property [Call]() As CallDataTable
        Get
            Return CType(Me.Tables("Call"), CallDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("sCallsDataSet")
        Me.Tables.Add(New CallDataTable())
    End Sub

    Public Class CallDataTable
        Inherits TypedDataTable(Of CallRow)

        Public Sub New()
            MyBase.New("Call", Function(builder) New CallRow(builder))
            ' No column disallows DBNull or has a default, so a new row starts with DBNull in
            ' every field; there is no primary key, so nothing here looks rows up by callID.
            Me.Columns.Add("callID", GetType(Int64))
            Me.Columns.Add("CallDate", GetType(DateTime))
            Me.Columns.Add("CustomerID", GetType(Int64))
            Me.Columns.Add("CompanyID", GetType(Int64))
            Me.Columns.Add("CompanyName", GetType(String))
        End Sub

        Public Sub AddCallRow(row As CallRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewCallRow() As CallRow
            ' The cast holds because the row function given to TypedDataTable builds a CallRow;
            ' the row is detached until AddCallRow, which throws ArgumentException for a row of
            ' another table.
            Return CType(Me.NewRow, CallRow)
        End Function
    End Class

    Public Class CallRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property callID() As Int64
            Get
                Return CType(Me("callID"), Int64)
            End Get
            Set(value As Int64)
                Me("callID") = value
            End Set
        End Property

        Public Property CallDate() As DateTime
            Get
                ' Each getter's cast throws InvalidCastException when the field holds DBNull, as
                ' on a new row before it is set.
                Return CType(Me("CallDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("CallDate") = value
            End Set
        End Property

        Public Property CustomerID() As Int64
            Get
                Return CType(Me("CustomerID"), Int64)
            End Get
            Set(value As Int64)
                Me("CustomerID") = value
            End Set
        End Property

        Public Property CompanyID() As Int64
            Get
                ' No relation or constraint in this DataSet ties CompanyID to CompanyName; both
                ' are only values copied into the row.
                Return CType(Me("CompanyID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyID") = value
            End Set
        End Property

        Public Property CompanyName() As String
            Get
                Return CType(Me("CompanyName"), String)
            End Get
            Set(value As String)
                Me("CompanyName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
