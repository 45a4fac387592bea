Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xContacts table.
''' </summary>
Public Class xContactsDataSet
    Inherits DataSet

    Public ReadOnly Property xContacts() As xContactsDataTable
        Get
            ' Returns Nothing if the xContacts table has been removed from Tables.
            Return CType(Me.Tables("xContacts"), xContactsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xContactsDataSet")
        ' The only table is added here, so the property above works on a new DataSet.
        Me.Tables.Add(New xContactsDataTable())
    End Sub

    Public Class xContactsDataTable
        Inherits TypedDataTable(Of xContactsRow)

        Public Sub New()
            ' The lambda makes each row an xContactsRow, which the casts in FindByContactID and
            ' NewxContactsRow rely on.
            MyBase.New("xContacts", Function(builder) New xContactsRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnContactID As DataColumn = Me.Columns.Add("ContactID", GetType(Int64))
            columnContactID.AllowDBNull = False
            columnContactID.Unique = True
            columnContactID.AutoIncrement = True
            columnContactID.AutoIncrementSeed = -1
            columnContactID.AutoIncrementStep = -1
            Me.Columns.Add("ContactCode", GetType(String))
            Me.Columns.Add("ContactPosition", GetType(String))
            Me.Columns.Add("ContactFirstName", GetType(String))
            Me.Columns.Add("ContactLastName", GetType(String))
            Me.Columns.Add("ContactInitials", GetType(String))
            Me.Columns.Add("ContactPhone1", GetType(String))
            Me.Columns.Add("ContactPhone2", GetType(String))
            Me.Columns.Add("ContactMobile", GetType(String))
            Me.Columns.Add("ContactFax", GetType(String))
            Me.Columns.Add("ContactEmail", GetType(String))
            Me.Columns.Add("ContactNote", GetType(String))
            ' ContactIsActive is a Boolean column with no default, so a new row holds DBNull until
            ' it is set.
            Me.Columns.Add("ContactIsActive", GetType(Boolean))
            ' SalutationID, CompanyID and DepartmentID hold keys of the tables the adapter names.
            ' This DataSet has no other table or relation, so nothing here checks that the
            ' referenced row exists.
            Me.Columns.Add("SalutationID", GetType(Int64))
            Me.Columns.Add("CompanyID", GetType(Int64))
            Me.Columns.Add("DepartmentID", GetType(Int64))
            ' The picture is stored as raw bytes, matching DbType.Binary at the same position in
            ' the adapter's list.
            Me.Columns.Add("ContactPicture", GetType(Byte()))
            ' Rows.Find in FindByContactID needs this key. Giving a row a ContactID another row
            ' already has throws ConstraintException.
            Me.PrimaryKey = New DataColumn() {columnContactID}
        End Sub

        Public Sub AddxContactsRow(row As xContactsRow)
            ' Throws if the row is already in a table or came from another table; use a row from
            ' NewxContactsRow.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByContactID(contactID As Int64) As xContactsRow
            ' Returns Nothing when no row has this ContactID.
            Return CType(Me.Rows.Find(New Object() {contactID}), xContactsRow)
        End Function

        Public Function NewxContactsRow() As xContactsRow
            ' The returned row already has its negative ContactID but stays detached until
            ' AddxContactsRow.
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
                Return CType(Me("ContactID"), Int64)
            End Get
            Set(value As Int64)
                Me("ContactID") = value
            End Set
        End Property

        Public Property ContactCode() As String
            Get
                ' This and the other String properties below throw InvalidCastException when the
                ' column holds DBNull, as it does on a new row before it is set. Test IsNull with
                ' the column name first.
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
                Return CType(Me("ContactLastName"), String)
            End Get
            Set(value As String)
                Me("ContactLastName") = value
            End Set
        End Property

        Public Property ContactInitials() As String
            Get
                Return CType(Me("ContactInitials"), String)
            End Get
            Set(value As String)
                Me("ContactInitials") = value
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
                Return CType(Me("ContactIsActive"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ContactIsActive") = value
            End Set
        End Property

        Public Property SalutationID() As Int64
            Get
                ' The three Int64 reference properties throw InvalidCastException when the column
                ' is DBNull, for example on a new contact with no department set. Check IsNull
                ' before reading.
                Return CType(Me("SalutationID"), Int64)
            End Get
            Set(value As Int64)
                Me("SalutationID") = value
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

        Public Property DepartmentID() As Int64
            Get
                Return CType(Me("DepartmentID"), Int64)
            End Get
            Set(value As Int64)
                Me("DepartmentID") = value
            End Set
        End Property

        Public Property ContactPicture() As Byte()
            Get
                ' A contact with no picture holds DBNull, and this cast then throws
                ' InvalidCastException. Test IsNull("ContactPicture") first.
                Return CType(Me("ContactPicture"), Byte())
            End Get
            Set(value As Byte())
                Me("ContactPicture") = value
            End Set
        End Property
    End Class
End Class
End Namespace
