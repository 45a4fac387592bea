Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xAddresses rows of a company that vwAddressDataAdapter finds, with
''' the names of their address type, suburb, postcode, state and country.
''' </summary>
Public Class vwAddressDataSet
    Inherits DataSet

    ''' <summary>
    ''' Returns Nothing if no table has this name. Keep it equal to the name in
    ''' xAddressesDataTable's constructor.
    ''' </summary>
    Public ReadOnly Property xAddresses() As xAddressesDataTable
        Get
            Return CType(Me.Tables("xAddresses"), xAddressesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwAddressDataSet")
        ' The constructor adds the only table, so xAddresses can be used right after construction.
        Me.Tables.Add(New xAddressesDataTable())
    End Sub

    Public Class xAddressesDataTable
        Inherits TypedDataTable(Of xAddressesRow)

        Public Sub New()
            ' "xAddresses" is also the table name that vwAddressDataAdapter passes to its base.
            ' The lambda makes NewRow build xAddressesRow objects.
            MyBase.New("xAddresses", Function(builder) New xAddressesRow(builder))
            ' The nine columns match vwAddressDataAdapter's column array name for name and in the
            ' same order. Adding a column means changing both classes.
            Me.Columns.Add("AddressID", GetType(Int64))
            ' AddressTypeName, SuburbName, PostcodeNumber, StateName and CountryName all come from
            ' the adapter's LEFT JOINs. Each is DBNull when its lookup row is missing.
            Me.Columns.Add("AddressTypeName", GetType(String))
            Me.Columns.Add("AddressLine1", GetType(String))
            Me.Columns.Add("AddressLine2", GetType(String))
            Me.Columns.Add("SuburbName", GetType(String))
            ' PostcodeNumber is held as a String, not a number.
            Me.Columns.Add("PostcodeNumber", GetType(String))
            Me.Columns.Add("StateName", GetType(String))
            Me.Columns.Add("CountryName", GetType(String))
            ' AddressTypeID is read straight from xAddresses, not through the join. It can
            ' therefore hold a value while AddressTypeName is DBNull.
            Me.Columns.Add("AddressTypeID", GetType(Int64))
        End Sub

        ''' <summary>
        ''' Rows.Add throws if the row already belongs to a table.
        ''' </summary>
        Public Sub AddxAddressesRow(row As xAddressesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxAddressesRow() As xAddressesRow
            ' The result is detached until AddxAddressesRow adds it.
            Return CType(Me.NewRow, xAddressesRow)
        End Function
    End Class

    Public Class xAddressesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property AddressID() As Int64
            Get
                ' The cast to Int64 throws InvalidCastException on DBNull.
                Return CType(Me("AddressID"), Int64)
            End Get
            Set(value As Int64)
                Me("AddressID") = value
            End Set
        End Property

        Public Property AddressTypeName() As String
            Get
                ' The cast throws on DBNull, which the joined columns hold whenever no lookup row
                ' matched. Test IsNull("AddressTypeName") before reading.
                Return CType(Me("AddressTypeName"), String)
            End Get
            Set(value As String)
                Me("AddressTypeName") = value
            End Set
        End Property

        Public Property AddressLine1() As String
            Get
                Return CType(Me("AddressLine1"), String)
            End Get
            Set(value As String)
                Me("AddressLine1") = value
            End Set
        End Property

        Public Property AddressLine2() As String
            Get
                ' If AddressLine2 holds DBNull, this cast throws. Test IsNull first.
                Return CType(Me("AddressLine2"), String)
            End Get
            Set(value As String)
                Me("AddressLine2") = value
            End Set
        End Property

        Public Property SuburbName() As String
            Get
                ' Like AddressTypeName, this is a joined column, so it can be DBNull.
                Return CType(Me("SuburbName"), String)
            End Get
            Set(value As String)
                Me("SuburbName") = value
            End Set
        End Property

        Public Property PostcodeNumber() As String
            Get
                Return CType(Me("PostcodeNumber"), String)
            End Get
            Set(value As String)
                Me("PostcodeNumber") = value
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

        Public Property CountryName() As String
            Get
                Return CType(Me("CountryName"), String)
            End Get
            Set(value As String)
                Me("CountryName") = value
            End Set
        End Property

        Public Property AddressTypeID() As Int64
            Get
                ' The cast to Int64 throws on DBNull.
                Return CType(Me("AddressTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("AddressTypeID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
