Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xLicenseServer table, keyed by a name the caller sets.
''' </summary>
Public Class xLicenseServerDataSet
    Inherits DataSet

    ''' <summary>
    ''' Returns Nothing if the table name here and the one in the table constructor ever differ.
    ''' </summary>
    Public ReadOnly Property xLicenseServer() As xLicenseServerDataTable
        Get
            Return CType(Me.Tables("xLicenseServer"), xLicenseServerDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xLicenseServerDataSet")
        Me.Tables.Add(New xLicenseServerDataTable())
    End Sub

    Public Class xLicenseServerDataTable
        Inherits TypedDataTable(Of xLicenseServerRow)

        Public Sub New()
            MyBase.New("xLicenseServer", Function(builder) New xLicenseServerRow(builder))
            ' The caller sets the key; the store does not assign it.
            Dim columnLicenseServerKey As DataColumn = Me.Columns.Add("LicenseServerKey", GetType(String))
            ' A DataTable compares strings case-insensitively by default, so under Unique a key of
            ' "Alpha" and one of "ALPHA" collide, and the second add throws ConstraintException.
            columnLicenseServerKey.AllowDBNull = False
            columnLicenseServerKey.Unique = True
            Me.Columns.Add("LicenseServerValue", GetType(String))
            ' Date is the VB name for DateTime, which matches the DbType.DateTime the adapter
            ' lists for this column.
            Me.Columns.Add("LicenseServerDate", GetType(Date))
            Me.PrimaryKey = New DataColumn() {columnLicenseServerKey}
        End Sub

        Public Sub AddxLicenseServerRow(row As xLicenseServerRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByLicenseServerKey(licenseServerKey As String) As xLicenseServerRow
            ' Matches keys with the same case rule as the Unique check, so "alpha" finds the
            ' "Alpha" row; a missing key gives Nothing.
            Return CType(Me.Rows.Find(New Object() {licenseServerKey}), xLicenseServerRow)
        End Function

        Public Function NewxLicenseServerRow() As xLicenseServerRow
            ' The new row has no key yet and the key column has no default, so the key must be set
            ' before AddxLicenseServerRow, or the add fails on the null check.
            Return CType(Me.NewRow, xLicenseServerRow)
        End Function
    End Class

    Public Class xLicenseServerRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property LicenseServerKey() As String
            Get
                Return CType(Me("LicenseServerKey"), String)
            End Get
            Set(value As String)
                Me("LicenseServerKey") = value
            End Set
        End Property

        Public Property LicenseServerValue() As String
            Get
                ' Value and date accept DBNull; reading an unset one through these getters throws
                ' InvalidCastException.
                Return CType(Me("LicenseServerValue"), String)
            End Get
            Set(value As String)
                Me("LicenseServerValue") = value
            End Set
        End Property

        Public Property LicenseServerDate() As Date
            Get
                Return CType(Me("LicenseServerDate"), Date)
            End Get
            Set(value As Date)
                Me("LicenseServerDate") = value
            End Set
        End Property
    End Class
End Class
End Namespace
