Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xCompanies rows, with their type's name, that vwCompaniesDataAdapter
''' finds.
''' </summary>
Public Class vwCompaniesDataSet
    Inherits DataSet

    Public ReadOnly Property xCompanies() As xCompaniesDataTable
        Get
            ' Looked up by the name the nested table passes to its base. A missing name yields
            ' Nothing, and a table of another type under that name makes the cast throw
            ' InvalidCastException.
            Return CType(Me.Tables("xCompanies"), xCompaniesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwCompaniesDataSet")
        ' A DataTable can belong to only one DataSet, so every instance adds a new table of its
        ' own.
        Me.Tables.Add(New xCompaniesDataTable())
    End Sub

    Public Class xCompaniesDataTable
        Inherits TypedDataTable(Of xCompaniesRow)

        Public Sub New()
            ' Rows are created through this lambda, since xCompaniesRow's constructor is Friend
            ' and needs a DataRowBuilder from System.Data.
            MyBase.New("xCompanies", Function(builder) New xCompaniesRow(builder))
            ' The column order follows the adapter's names list and select list, from CompanyID
            ' through CompanyTypeID.
            Me.Columns.Add("CompanyID", GetType(Int64))
            Me.Columns.Add("CompanyCode", GetType(String))
            Me.Columns.Add("CompanyName", GetType(String))
            Me.Columns.Add("CompanyABN", GetType(String))
            ' CompanyDate is held as DateTime and read back through the Date property, which is
            ' the same type in Visual Basic.
            Me.Columns.Add("CompanyDate", GetType(DateTime))
            Me.Columns.Add("CompanyIsActive", GetType(Boolean))
            Me.Columns.Add("CompanyNote", GetType(String))
            Me.Columns.Add("CompanyTypeName", GetType(String))
            Me.Columns.Add("CompanyWebsite", GetType(String))
            Me.Columns.Add("CompanyTypeID", GetType(Int64))
        End Sub

        Public Sub AddxCompaniesRow(row As xCompaniesRow)
            ' DataRowCollection.Add throws ArgumentException for a row that already belongs to
            ' this or another table, so pass rows made by NewxCompaniesRow and not yet added.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCompaniesRow() As xCompaniesRow
            Return CType(Me.NewRow, xCompaniesRow)
        End Function
    End Class

    Public Class xCompaniesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CompanyID() As Int64
            Get
                ' With DBNull in the column, as on a new row, CType to Int64 throws
                ' InvalidCastException.
                Return CType(Me("CompanyID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyID") = value
            End Set
        End Property

        Public Property CompanyCode() As String
            Get
                Return CType(Me("CompanyCode"), String)
            End Get
            Set(value As String)
                Me("CompanyCode") = value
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

        Public Property CompanyABN() As String
            Get
                Return CType(Me("CompanyABN"), String)
            End Get
            Set(value As String)
                Me("CompanyABN") = value
            End Set
        End Property

        Public Property CompanyDate() As Date
            Get
                Return CType(Me("CompanyDate"), Date)
            End Get
            Set(value As Date)
                Me("CompanyDate") = value
            End Set
        End Property

        Public Property CompanyIsActive() As Boolean
            Get
                Return CType(Me("CompanyIsActive"), Boolean)
            End Get
            Set(value As Boolean)
                Me("CompanyIsActive") = value
            End Set
        End Property

        Public Property CompanyNote() As String
            Get
                Return CType(Me("CompanyNote"), String)
            End Get
            Set(value As String)
                Me("CompanyNote") = value
            End Set
        End Property

        Public Property CompanyTypeName() As String
            Get
                ' The adapter's LEFT JOIN gives a company with no matching type a null type name.
                ' If that arrives as DBNull, this getter throws InvalidCastException rather than
                ' returning Nothing.
                Return CType(Me("CompanyTypeName"), String)
            End Get
            Set(value As String)
                Me("CompanyTypeName") = value
            End Set
        End Property

        Public Property CompanyWebsite() As String
            Get
                Return CType(Me("CompanyWebsite"), String)
            End Get
            Set(value As String)
                Me("CompanyWebsite") = value
            End Set
        End Property

        Public Property CompanyTypeID() As Int64
            Get
                ' Read from TM1, not the joined table, so it can hold a value whose type row is
                ' absent while CompanyTypeName is null.
                Return CType(Me("CompanyTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyTypeID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
