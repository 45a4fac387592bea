Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xCountries rows that vwCountriesDataAdapter finds.
''' </summary>
Public Class vwCountriesDataSet
    Inherits DataSet

    Public ReadOnly Property xCountries() As xCountriesDataTable
        Get
            ' The "xCountries" name must equal the one set in xCountriesDataTable's constructor; a
            ' removed table makes this return Nothing.
            Return CType(Me.Tables("xCountries"), xCountriesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwCountriesDataSet")
        Me.Tables.Add(New xCountriesDataTable())
    End Sub

    Public Class xCountriesDataTable
        Inherits TypedDataTable(Of xCountriesRow)

        Public Sub New()
            ' The lambda lets the base class create xCountriesRow objects, which the cast in
            ' NewxCountriesRow needs.
            MyBase.New("xCountries", Function(builder) New xCountriesRow(builder))
            ' The three columns match vwCountriesDataAdapter's column list in name and order.
            Me.Columns.Add("CountryID", GetType(Int64))
            Me.Columns.Add("CountryCode", GetType(String))
            Me.Columns.Add("CountryName", GetType(String))
        End Sub

        Public Sub AddxCountriesRow(row As xCountriesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCountriesRow() As xCountriesRow
            ' Returns a detached row with DBNull in every column; the row joins the table only
            ' through AddxCountriesRow.
            Return CType(Me.NewRow, xCountriesRow)
        End Function
    End Class

    Public Class xCountriesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CountryID() As Int64
            Get
                ' CType throws InvalidCastException if the column still holds DBNull, so set or
                ' load CountryID before reading it.
                Return CType(Me("CountryID"), Int64)
            End Get
            Set(value As Int64)
                Me("CountryID") = value
            End Set
        End Property

        Public Property CountryCode() As String
            Get
                Return CType(Me("CountryCode"), String)
            End Get
            Set(value As String)
                Me("CountryCode") = value
            End Set
        End Property

        Public Property CountryName() As String
            Get
                ' The same holds for the String columns: DBNull cannot be cast to String, so
                ' reading a name that was never loaded throws.
                Return CType(Me("CountryName"), String)
            End Get
            Set(value As String)
                Me("CountryName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
