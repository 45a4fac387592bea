Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xContacts rows that vwcContactsDataAdapter finds.
''' </summary>
Public Class vwcContactsDataSet
    Inherits DataSet

    Public ReadOnly Property xContacts() As xContactsDataTable
        Get
            ' Found by the name "xContacts" set in xContactsDataTable's constructor; a mismatch
            ' makes this Nothing.
            Return CType(Me.Tables("xContacts"), xContactsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwcContactsDataSet")
        ' Each instance owns its table.
        Me.Tables.Add(New xContactsDataTable())
    End Sub

    Public Class xContactsDataTable
        Inherits TypedDataTable(Of xContactsRow)

        Public Sub New()
            ' The lambda builds xContactsRow objects; NewxContactsRow's cast depends on it. The
            ' table has no CompanyID column, matching the adapter's select list.
            MyBase.New("xContacts", Function(builder) New xContactsRow(builder))
            Me.Columns.Add("ContactID", GetType(Int64))
            Me.Columns.Add("ContactFirstName", GetType(String))
            Me.Columns.Add("ContactLastName", GetType(String))
        End Sub

        Public Sub AddxContactsRow(row As xContactsRow)
            ' Throws ArgumentException when the row already belongs to this or another table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxContactsRow() As xContactsRow
            ' Detached, with DBNull fields, until AddxContactsRow.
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
                ' CType throws InvalidCastException when the field holds DBNull.
                Return CType(Me("ContactID"), Int64)
            End Get
            Set(value As Int64)
                Me("ContactID") = value
            End Set
        End Property

        Public Property ContactFirstName() As String
            Get
                ' Throws InvalidCastException if the contact has no first name stored.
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
    End Class
End Class
End Namespace
