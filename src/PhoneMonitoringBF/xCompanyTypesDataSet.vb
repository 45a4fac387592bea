Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xCompanyTypes table.
''' </summary>
Public Class xCompanyTypesDataSet
    Inherits DataSet

    Public ReadOnly Property xCompanyTypes() As xCompanyTypesDataTable
        Get
            ' DataTableCollection returns Nothing for an unknown name, so this property yields
            ' Nothing if the table was removed. The name must match the one the table constructor
            ' passes.
            Return CType(Me.Tables("xCompanyTypes"), xCompanyTypesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xCompanyTypesDataSet")
        ' The table is added in the constructor, so the xCompanyTypes property works on a freshly
        ' created DataSet before any fill.
        Me.Tables.Add(New xCompanyTypesDataTable())
    End Sub

    Public Class xCompanyTypesDataTable
        Inherits TypedDataTable(Of xCompanyTypesRow)

        Public Sub New()
            ' The factory lambda builds each row as an xCompanyTypesRow. This is what lets
            ' NewxCompanyTypesRow and FindByCompanyTypeID cast rows without an
            ' InvalidCastException.
            MyBase.New("xCompanyTypes", Function(builder) New xCompanyTypesRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnCompanyTypeID As DataColumn = Me.Columns.Add("CompanyTypeID", GetType(Int64))
            columnCompanyTypeID.AllowDBNull = False
            columnCompanyTypeID.Unique = True
            columnCompanyTypeID.AutoIncrement = True
            columnCompanyTypeID.AutoIncrementSeed = -1
            columnCompanyTypeID.AutoIncrementStep = -1
            Me.Columns.Add("CompanyTypeName", GetType(String))
            Me.Columns.Add("CompanyTypeShow", GetType(Boolean))
            ' Rows.Find in FindByCompanyTypeID needs this primary key; without it Find throws
            ' MissingPrimaryKeyException. Setting CompanyTypeID to a value another row already
            ' holds throws ConstraintException.
            Me.PrimaryKey = New DataColumn() {columnCompanyTypeID}
        End Sub

        Public Sub AddxCompanyTypesRow(row As xCompanyTypesRow)
            ' Rows.Add throws if the row already belongs to a table or was made by another table,
            ' so pass a row from NewxCompanyTypesRow on this table that has not been added yet.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByCompanyTypeID(companyTypeID As Int64) As xCompanyTypesRow
            ' Returns Nothing when no row has this key, so callers must test the result before
            ' using it.
            Return CType(Me.Rows.Find(New Object() {companyTypeID}), xCompanyTypesRow)
        End Function

        Public Function NewxCompanyTypesRow() As xCompanyTypesRow
            ' The new row is detached: it gets its negative CompanyTypeID at once, but it is not
            ' in the table until AddxCompanyTypesRow is called.
            Return CType(Me.NewRow, xCompanyTypesRow)
        End Function
    End Class

    Public Class xCompanyTypesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CompanyTypeID() As Int64
            Get
                Return CType(Me("CompanyTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyTypeID") = value
            End Set
        End Property

        Public Property CompanyTypeName() As String
            Get
                ' A new row whose name was never set holds DBNull, and this cast throws
                ' InvalidCastException on DBNull. Test IsNull("CompanyTypeName") first; the same
                ' applies to CompanyTypeShow.
                Return CType(Me("CompanyTypeName"), String)
            End Get
            Set(value As String)
                Me("CompanyTypeName") = value
            End Set
        End Property

        Public Property CompanyTypeShow() As Boolean
            Get
                Return CType(Me("CompanyTypeShow"), Boolean)
            End Get
            Set(value As Boolean)
                Me("CompanyTypeShow") = value
            End Set
        End Property
    End Class
End Class
End Namespace
