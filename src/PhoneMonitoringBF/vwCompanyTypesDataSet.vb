Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xCompanyTypes rows that vwCompanyTypesDataAdapter finds.
''' </summary>
Public Class vwCompanyTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Finds the table by the "xCompanyTypes" name that xCompanyTypesDataTable's constructor gives
    ''' it, so the two strings must stay equal; if that table is removed from Tables, the lookup
    ''' gives Nothing and so does this property.
    ''' </summary>
    Public ReadOnly Property xCompanyTypes() As xCompanyTypesDataTable
        Get
            Return CType(Me.Tables("xCompanyTypes"), xCompanyTypesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwCompanyTypesDataSet")
        ' This is the only table the set holds from construction on, and the xCompanyTypes
        ' property relies on it being here.
        Me.Tables.Add(New xCompanyTypesDataTable())
    End Sub

    Public Class xCompanyTypesDataTable
        Inherits TypedDataTable(Of xCompanyTypesRow)

        Public Sub New()
            ' The lambda lets the base class build an xCompanyTypesRow from a DataRowBuilder; the
            ' cast in NewxCompanyTypesRow holds only for rows made this way.
            MyBase.New("xCompanyTypes", Function(builder) New xCompanyTypesRow(builder))
            Me.Columns.Add("CompanyTypeID", GetType(Int64))
            Me.Columns.Add("CompanyTypeName", GetType(String))
        End Sub

        Public Sub AddxCompanyTypesRow(row As xCompanyTypesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCompanyTypesRow() As xCompanyTypesRow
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
                ' Read this only after a value is set or loaded: a fresh row holds DBNull here,
                ' and CType cannot turn DBNull into Int64.
                Return CType(Me("CompanyTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyTypeID") = value
            End Set
        End Property

        Public Property CompanyTypeName() As String
            Get
                Return CType(Me("CompanyTypeName"), String)
            End Get
            Set(value As String)
                Me("CompanyTypeName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
