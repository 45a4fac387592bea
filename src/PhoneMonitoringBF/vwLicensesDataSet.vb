Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xLicenses rows that vwLicensesDataAdapter finds.
''' </summary>
Public Class vwLicensesDataSet
    Inherits DataSet

    Public ReadOnly Property xLicenses() As xLicensesDataTable
        Get
            ' The lookup name must equal the name given in xLicensesDataTable's constructor. A
            ' name not in Tables returns Nothing, and CType then also yields Nothing.
            Return CType(Me.Tables("xLicenses"), xLicensesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwLicensesDataSet")
        ' The table is added only here, so every new vwLicensesDataSet holds exactly this one
        ' table.
        Me.Tables.Add(New xLicensesDataTable())
    End Sub

    Public Class xLicensesDataTable
        Inherits TypedDataTable(Of xLicensesRow)

        Public Sub New()
            ' The lambda gives TypedDataTable a way to build an xLicensesRow from a
            ' DataRowBuilder. NewxLicensesRow's cast depends on NewRow producing that type.
            MyBase.New("xLicenses", Function(builder) New xLicensesRow(builder))
            Me.Columns.Add("LicenseKey", GetType(String))
            Me.Columns.Add("LicenseValue", GetType(String))
        End Sub

        Public Sub AddxLicensesRow(row As xLicensesRow)
            ' Rows.Add throws an ArgumentException if the row already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxLicensesRow() As xLicensesRow
            ' NewRow gives a detached row with this table's columns. It joins the table only
            ' through AddxLicensesRow.
            Return CType(Me.NewRow, xLicensesRow)
        End Function
    End Class

    Public Class xLicensesRow
        Inherits DataRow

        ''' <summary>
        ''' Friend keeps row creation inside this assembly, where the table's builder lambda calls
        ''' it.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property LicenseKey() As String
            Get
                ' If the column holds DBNull, this cast throws InvalidCastException, so check
                ' IsNull("LicenseKey") before reading.
                Return CType(Me("LicenseKey"), String)
            End Get
            Set(value As String)
                Me("LicenseKey") = value
            End Set
        End Property

        Public Property LicenseValue() As String
            Get
                ' A DBNull value throws here, just as in LicenseKey.
                Return CType(Me("LicenseValue"), String)
            End Get
            Set(value As String)
                Me("LicenseValue") = value
            End Set
        End Property
    End Class
End Class
End Namespace
