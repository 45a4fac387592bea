Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xContacts rows, with their salutation's name, that
''' vwCompanyInfoContactsDataAdapter finds.
''' </summary>
Public Class vwCompanyInfoContactsDataSet
    Inherits DataSet

    Public ReadOnly Property xContacts() As xContactsDataTable
        Get
            ' Resolved by the name string xContactsDataTable passes to its base; a name with no
            ' table gives Nothing.
            Return CType(Me.Tables("xContacts"), xContactsDataTable)
        End Get
    End Property

    Public Sub New()
        ' This name becomes DataSetName, the root element name when the DataSet is written as XML.
        MyBase.New("vwCompanyInfoContactsDataSet")
        ' Each DataSet adds a new table, since a DataTable can belong to only one DataSet.
        Me.Tables.Add(New xContactsDataTable())
    End Sub

    Public Class xContactsDataTable
        Inherits TypedDataTable(Of xContactsRow)

        Public Sub New()
            ' The lambda is how the table builds xContactsRow rows. The row constructor is Friend
            ' and takes a DataRowBuilder, which only System.Data makes.
            MyBase.New("xContacts", Function(builder) New xContactsRow(builder))
            ' The thirteen columns follow the order of vwCompanyInfoContactsDataAdapter's names
            ' and select list. All but ContactID and ContactIsActive are strings.
            Me.Columns.Add("ContactID", GetType(Int64))
            Me.Columns.Add("ContactCode", GetType(String))
            Me.Columns.Add("ContactPosition", GetType(String))
            ' SalutationName comes from the adapter's joined xSalutation table and is null for a
            ' contact whose salutation has no row there.
            Me.Columns.Add("SalutationName", GetType(String))
            Me.Columns.Add("ContactFirstName", GetType(String))
            Me.Columns.Add("ContactLastName", GetType(String))
            Me.Columns.Add("ContactPhone1", GetType(String))
            Me.Columns.Add("ContactPhone2", GetType(String))
            Me.Columns.Add("ContactMobile", GetType(String))
            Me.Columns.Add("ContactFax", GetType(String))
            Me.Columns.Add("ContactEmail", GetType(String))
            Me.Columns.Add("ContactNote", GetType(String))
            Me.Columns.Add("ContactIsActive", GetType(Boolean))
        End Sub

        Public Sub AddxContactsRow(row As xContactsRow)
            ' Rows.Add throws ArgumentException when the row already belongs to this or another
            ' table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxContactsRow() As xContactsRow
            ' Every column of the new row starts as DBNull, so any getter below throws
            ' InvalidCastException until its value is set.
            Return CType(Me.NewRow, xContactsRow)
        End Function
    End Class

    Public Class xContactsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property ContactID() As Int64
            Get
                ' CType from DBNull to Int64 fails with InvalidCastException.
                Return CType(Me("ContactID"), Int64)
            End Get
            Set(value As Int64)
                Me("ContactID") = value
            End Set
        End Property

        Public Property ContactCode() As String
            Get
                Return CType(Me("ContactCode"), String)
            End Get
            Set(value As String)
                Me("ContactCode") = value
            End Set
        End Property

        Public Property ContactPosition() As String
            Get
                Return CType(Me("ContactPosition"), String)
            End Get
            Set(value As String)
                Me("ContactPosition") = value
            End Set
        End Property

        Public Property SalutationName() As String
            Get
                ' If stored as DBNull, a null salutation from the join reaches this getter as a
                ' failed cast, not as Nothing.
                Return CType(Me("SalutationName"), String)
            End Get
            Set(value As String)
                Me("SalutationName") = value
            End Set
        End Property

        Public Property ContactFirstName() As String
            Get
                Return CType(Me("ContactFirstName"), String)
            End Get
            Set(value As String)
                Me("ContactFirstName") = value
            End Set
        End Property

        Public Property ContactLastName() As String
            Get
                ' Last name is the first sort key the adapter uses, ahead of first name and ID.
                Return CType(Me("ContactLastName"), String)
            End Get
            Set(value As String)
                Me("ContactLastName") = value
            End Set
        End Property

        Public Property ContactPhone1() As String
            Get
                Return CType(Me("ContactPhone1"), String)
            End Get
            Set(value As String)
                Me("ContactPhone1") = value
            End Set
        End Property

        Public Property ContactPhone2() As String
            Get
                Return CType(Me("ContactPhone2"), String)
            End Get
            Set(value As String)
                Me("ContactPhone2") = value
            End Set
        End Property

        Public Property ContactMobile() As String
            Get
                Return CType(Me("ContactMobile"), String)
            End Get
            Set(value As String)
                Me("ContactMobile") = value
            End Set
        End Property

        Public Property ContactFax() As String
            Get
                Return CType(Me("ContactFax"), String)
            End Get
            Set(value As String)
                Me("ContactFax") = value
            End Set
        End Property

        Public Property ContactEmail() As String
            Get
                ' ContactEmail, like the other string columns, has no format check, so any string
                ' is stored as given.
                Return CType(Me("ContactEmail"), String)
            End Get
            Set(value As String)
                Me("ContactEmail") = value
            End Set
        End Property

        Public Property ContactNote() As String
            Get
                Return CType(Me("ContactNote"), String)
            End Get
            Set(value As String)
                Me("ContactNote") = value
            End Set
        End Property

        Public Property ContactIsActive() As Boolean
            Get
                ' CType from DBNull to Boolean throws rather than giving False.
                Return CType(Me("ContactIsActive"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ContactIsActive") = value
            End Set
        End Property
    End Class
End Class
End Namespace
