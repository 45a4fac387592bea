Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xAddresses table.
''' </summary>
Public Class xAddressesDataSet
    Inherits DataSet

    Public ReadOnly Property xAddresses() As xAddressesDataTable
        Get
            ' Looks the table up by the name the table's constructor passes to its base, so the
            ' two strings must stay equal; if no table had that name, the cast would give Nothing.
            Return CType(Me.Tables("xAddresses"), xAddressesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xAddressesDataSet")
        ' The dataset is built with its only table already in place, so the xAddresses property
        ' works straight after New.
        Me.Tables.Add(New xAddressesDataTable())
    End Sub

    Public Class xAddressesDataTable
        Inherits TypedDataTable(Of xAddressesRow)

        Public Sub New()
            ' The lambda lets the base table build xAddressesRow objects from a DataRowBuilder;
            ' the casts in NewxAddressesRow and FindByAddressID hold only while rows come from
            ' this factory.
            MyBase.New("xAddresses", Function(builder) New xAddressesRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnAddressID As DataColumn = Me.Columns.Add("AddressID", GetType(Int64))
            columnAddressID.AllowDBNull = False
            ' Unique is enforced again by the primary key set at the end of the constructor;
            ' adding a row whose AddressID matches an existing one throws ConstraintException.
            columnAddressID.Unique = True
            columnAddressID.AutoIncrement = True
            columnAddressID.AutoIncrementSeed = -1
            columnAddressID.AutoIncrementStep = -1
            Me.Columns.Add("AddressLine1", GetType(String))
            Me.Columns.Add("AddressLine2", GetType(String))
            ' Only AddressID refuses DBNull; these key columns may stay empty, and the typed
            ' getters below throw InvalidCastException when they read DBNull.
            Me.Columns.Add("AddressTypeID", GetType(Int64))
            Me.Columns.Add("SuburbID", GetType(Int64))
            Me.Columns.Add("StateID", GetType(Int64))
            Me.Columns.Add("PostcodeID", GetType(Int64))
            Me.Columns.Add("CountryID", GetType(Int64))
            Me.Columns.Add("CompanyID", GetType(Int64))
            ' Setting the primary key is what lets Rows.Find in FindByAddressID work; without it,
            ' Find throws MissingPrimaryKeyException.
            Me.PrimaryKey = New DataColumn() {columnAddressID}
        End Sub

        Public Sub AddxAddressesRow(row As xAddressesRow)
            ' The row should come from NewxAddressesRow on this table; adding a row that already
            ' belongs to a table throws ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByAddressID(addressID As Int64) As xAddressesRow
            ' Returns Nothing when no row has the key; unsaved rows can be found by their negative
            ' temporary key.
            Return CType(Me.Rows.Find(New Object() {addressID}), xAddressesRow)
        End Function

        Public Function NewxAddressesRow() As xAddressesRow
            ' NewRow gives a detached row that already carries the next temporary key; it joins
            ' the table only when passed to AddxAddressesRow.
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
                ' Every getter in this class converts with CType and so fails on DBNull; the
                ' setters store the value as given.
                Return CType(Me("AddressID"), Int64)
            End Get
            Set(value As Int64)
                Me("AddressID") = value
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
                Return CType(Me("AddressLine2"), String)
            End Get
            Set(value As String)
                Me("AddressLine2") = value
            End Set
        End Property

        Public Property AddressTypeID() As Int64
            Get
                Return CType(Me("AddressTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("AddressTypeID") = value
            End Set
        End Property

        Public Property SuburbID() As Int64
            Get
                Return CType(Me("SuburbID"), Int64)
            End Get
            Set(value As Int64)
                Me("SuburbID") = value
            End Set
        End Property

        Public Property StateID() As Int64
            Get
                Return CType(Me("StateID"), Int64)
            End Get
            Set(value As Int64)
                Me("StateID") = value
            End Set
        End Property

        Public Property PostcodeID() As Int64
            Get
                Return CType(Me("PostcodeID"), Int64)
            End Get
            Set(value As Int64)
                Me("PostcodeID") = value
            End Set
        End Property

        Public Property CountryID() As Int64
            Get
                Return CType(Me("CountryID"), Int64)
            End Get
            Set(value As Int64)
                Me("CountryID") = value
            End Set
        End Property

        Public Property CompanyID() As Int64
            Get
                Return CType(Me("CompanyID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
