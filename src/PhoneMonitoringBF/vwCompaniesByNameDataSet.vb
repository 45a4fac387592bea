Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xCompanies rows that vwCompaniesByNameDataAdapter finds.
''' </summary>
Public Class vwCompaniesByNameDataSet
    Inherits DataSet

    Public ReadOnly Property xCompanies() As xCompaniesDataTable
        Get
            ' Resolves by the name the nested table gives its base; with no table of that name the
            ' result is Nothing.
            Return CType(Me.Tables("xCompanies"), xCompaniesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwCompaniesByNameDataSet")
        Me.Tables.Add(New xCompaniesDataTable())
    End Sub

    Public Class xCompaniesDataTable
        Inherits TypedDataTable(Of xCompaniesRow)

        Public Sub New()
            ' The two columns carry the names vwCompaniesByNameDataAdapter lists, in the same
            ' order.
            MyBase.New("xCompanies", Function(builder) New xCompaniesRow(builder))
            Me.Columns.Add("CompanyID", GetType(Int64))
            Me.Columns.Add("CompanyName", GetType(String))
        End Sub

        Public Sub AddxCompaniesRow(row As xCompaniesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCompaniesRow() As xCompaniesRow
            Return CType(Me.NewRow, xCompaniesRow)
        End Function
    End Class

    Public Class xCompaniesRow
        Inherits DataRow

        ''' <summary>
        ''' The constructor is Friend, and DataRowBuilder comes only from System.Data, so rows are
        ''' made through the table's factory lambda rather than by callers.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CompanyID() As Int64
            Get
                ' CType cannot turn DBNull into Int64, so reading this before it is set, as on a
                ' row fresh from NewxCompaniesRow, throws InvalidCastException.
                Return CType(Me("CompanyID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyID") = value
            End Set
        End Property

        Public Property CompanyName() As String
            Get
                ' DBNull does not convert to String either, so a null name throws here rather than
                ' giving Nothing.
                Return CType(Me("CompanyName"), String)
            End Get
            Set(value As String)
                Me("CompanyName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
