Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the Call rows that vwLoggedByUserDataAdapter finds, with the name of the user who logged each call.
''' </summary>
Public Class vwLoggedByUserDataSet
    Inherits DataSet

    Public ReadOnly Property [Call]() As CallDataTable
        Get
            ' "Call" must match the name passed in CallDataTable's constructor, or the cast
            ' returns Nothing.
            Return CType(Me.Tables("Call"), CallDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwLoggedByUserDataSet")
        ' This is the only place the table is added, so every new vwLoggedByUserDataSet holds one
        ' Call table.
        Me.Tables.Add(New CallDataTable())
    End Sub

    Public Class CallDataTable
        Inherits TypedDataTable(Of CallRow)

        Public Sub New()
            ' The factory lambda is how TypedDataTable reaches CallRow's Friend constructor.
            ' NewCallRow's cast relies on it.
            MyBase.New("Call", Function(builder) New CallRow(builder))
            Me.Columns.Add("callID", GetType(Int64))
            Me.Columns.Add("UserName", GetType(String))
            ' The three columns are callID, UserName and xUserLoggedByUserID. Their types match
            ' the CallRow property types, so each getter's CType unboxes without converting.
            Me.Columns.Add("xUserLoggedByUserID", GetType(Int64))
        End Sub

        Public Sub AddCallRow(row As CallRow)
            ' Rows.Add throws an ArgumentException for a row that already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewCallRow() As CallRow
            ' The row returned is detached and must be passed to AddCallRow to join the table.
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
                ' If callID is DBNull, converting to Int64 throws InvalidCastException. Check
                ' IsNull("callID") first.
                Return CType(Me("callID"), Int64)
            End Get
            Set(value As Int64)
                Me("callID") = value
            End Set
        End Property

        Public Property UserName() As String
            Get
                ' A DBNull UserName makes this cast throw rather than return Nothing.
                Return CType(Me("UserName"), String)
            End Get
            Set(value As String)
                Me("UserName") = value
            End Set
        End Property

        Public Property xUserLoggedByUserID() As Int64
            Get
                ' This behaves like callID: a DBNull here throws on read.
                Return CType(Me("xUserLoggedByUserID"), Int64)
            End Get
            Set(value As Int64)
                Me("xUserLoggedByUserID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
