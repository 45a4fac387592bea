Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xAddressTypes table.
''' </summary>
Public Class xAddressTypesDataSet
    Inherits DataSet

    Public ReadOnly Property xAddressTypes() As xAddressTypesDataTable
        Get
            ' Found by "xAddressTypes", the name xAddressTypesDataTable's constructor sets; a
            ' mismatch makes this Nothing.
            Return CType(Me.Tables("xAddressTypes"), xAddressTypesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xAddressTypesDataSet")
        ' Each instance owns its table.
        Me.Tables.Add(New xAddressTypesDataTable())
    End Sub

    Public Class xAddressTypesDataTable
        Inherits TypedDataTable(Of xAddressTypesRow)

        Public Sub New()
            ' The lambda builds xAddressTypesRow objects, which NewxAddressTypesRow's cast relies
            ' on.
            MyBase.New("xAddressTypes", Function(builder) New xAddressTypesRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnAddressTypeID As DataColumn = Me.Columns.Add("AddressTypeID", GetType(Int64))
            ' With AllowDBNull False and Unique True, adding a row whose key is DBNull or repeats
            ' another row's key throws.
            columnAddressTypeID.AllowDBNull = False
            columnAddressTypeID.Unique = True
            columnAddressTypeID.AutoIncrement = True
            columnAddressTypeID.AutoIncrementSeed = -1
            columnAddressTypeID.AutoIncrementStep = -1
            Me.Columns.Add("AddressTypeName", GetType(String))
            Me.Columns.Add("AddressTypeShow", GetType(Boolean))
            ' Setting the primary key is what lets FindByAddressTypeID call Rows.Find; without it
            ' Find throws MissingPrimaryKeyException.
            Me.PrimaryKey = New DataColumn() {columnAddressTypeID}
        End Sub

        Public Sub AddxAddressTypesRow(row As xAddressTypesRow)
            ' Throws ArgumentException if the row is already in a table, and a constraint
            ' exception on a null or duplicate key.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByAddressTypeID(addressTypeID As Int64) As xAddressTypesRow
            ' The key has one column, so Find takes a one-element array; it returns Nothing when
            ' no row has the key, and the cast keeps that Nothing.
            Return CType(Me.Rows.Find(New Object() {addressTypeID}), xAddressTypesRow)
        End Function

        Public Function NewxAddressTypesRow() As xAddressTypesRow
            ' NewRow fills AddressTypeID from the auto-increment counter at once, but the row
            ' stays detached until AddxAddressTypesRow.
            Return CType(Me.NewRow, xAddressTypesRow)
        End Function
    End Class

    Public Class xAddressTypesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property AddressTypeID() As Int64
            Get
                Return CType(Me("AddressTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("AddressTypeID") = value
            End Set
        End Property

        Public Property AddressTypeName() As String
            Get
                ' CType throws InvalidCastException when the name holds DBNull, as in a new row
                ' whose name was never set.
                Return CType(Me("AddressTypeName"), String)
            End Get
            Set(value As String)
                Me("AddressTypeName") = value
            End Set
        End Property

        Public Property AddressTypeShow() As Boolean
            Get
                ' Throws on DBNull, as in a new row whose AddressTypeShow was never set.
                Return CType(Me("AddressTypeShow"), Boolean)
            End Get
            Set(value As Boolean)
                Me("AddressTypeShow") = value
            End Set
        End Property
    End Class
End Class
End Namespace
