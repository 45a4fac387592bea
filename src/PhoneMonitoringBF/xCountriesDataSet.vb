Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xCountries table.
''' </summary>
Public Class xCountriesDataSet
    Inherits DataSet

    Public ReadOnly Property xCountries() As xCountriesDataTable
        Get
            ' Yields Nothing if the xCountries table is absent, since DataTableCollection returns
            ' Nothing for an unknown name.
            Return CType(Me.Tables("xCountries"), xCountriesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xCountriesDataSet")
        ' The table is created here, so the property works before any fill.
        Me.Tables.Add(New xCountriesDataTable())
    End Sub

    Public Class xCountriesDataTable
        Inherits TypedDataTable(Of xCountriesRow)

        Public Sub New()
            ' Each row is built as an xCountriesRow, which the casts in FindByCountryID and
            ' NewxCountriesRow need.
            MyBase.New("xCountries", Function(builder) New xCountriesRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnCountryID As DataColumn = Me.Columns.Add("CountryID", GetType(Int64))
            columnCountryID.AllowDBNull = False
            columnCountryID.Unique = True
            columnCountryID.AutoIncrement = True
            columnCountryID.AutoIncrementSeed = -1
            columnCountryID.AutoIncrementStep = -1
            Me.Columns.Add("CountryCode", GetType(String))
            Me.Columns.Add("CountryName", GetType(String))
            ' FindByCountryID's Rows.Find needs this key. A duplicate CountryID throws
            ' ConstraintException.
            Me.PrimaryKey = New DataColumn() {columnCountryID}
        End Sub

        Public Sub AddxCountriesRow(row As xCountriesRow)
            ' Rows.Add throws for a row that is already in a table or came from another table.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByCountryID(countryID As Int64) As xCountriesRow
            ' Returns Nothing when no row has this CountryID.
            Return CType(Me.Rows.Find(New Object() {countryID}), xCountriesRow)
        End Function

        Public Function NewxCountriesRow() As xCountriesRow
            ' The row gets its negative CountryID now and joins the table only through
            ' AddxCountriesRow.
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
                Return CType(Me("CountryID"), Int64)
            End Get
            Set(value As Int64)
                Me("CountryID") = value
            End Set
        End Property

        Public Property CountryCode() As String
            Get
                ' CountryCode and CountryName throw InvalidCastException when they hold DBNull, as
                ' they do on a new row before they are set.
                Return CType(Me("CountryCode"), String)
            End Get
            Set(value As String)
                Me("CountryCode") = value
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
    End Class
End Class
End Namespace
