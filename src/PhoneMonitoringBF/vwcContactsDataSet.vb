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
            Return CType(Me.Tables("xContacts"), xContactsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwcContactsDataSet")
        Me.Tables.Add(New xContactsDataTable())
    End Sub

    Public Class xContactsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New("xContacts")
            Me.Columns.Add("ContactID", GetType(Int64))
            Me.Columns.Add("ContactFirstName", GetType(String))
            Me.Columns.Add("ContactLastName", GetType(String))
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xContactsRow
            Get
                Return CType(Me.Rows(index), xContactsRow)
            End Get
        End Property

        Public Sub AddxContactsRow(row As xContactsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewxContactsRow() As xContactsRow
            Return CType(Me.NewRow, xContactsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New xContactsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xContactsRow)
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
    End Class
End Class
End Namespace
