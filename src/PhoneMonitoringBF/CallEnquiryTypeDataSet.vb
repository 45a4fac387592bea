Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single CallEnquiryType table.
''' </summary>
Public Class CallEnquiryTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Looks the table up by name on every call; Nothing comes back only if the table the
    ''' constructor added was taken out of Tables.
    ''' </summary>
    Public ReadOnly Property CallEnquiryType() As CallEnquiryTypeDataTable
        Get
            Return CType(Me.Tables("CallEnquiryType"), CallEnquiryTypeDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("CallEnquiryTypeDataSet")
        Me.Tables.Add(New CallEnquiryTypeDataTable())
    End Sub

    Public Class CallEnquiryTypeDataTable
        Inherits TypedDataTable(Of CallEnquiryTypeRow)

        Public Sub New()
            ' The lambda builds a CallEnquiryTypeRow from the DataRowBuilder it is given; the
            ' casts in NewCallEnquiryTypeRow and FindByCallEnquiryTypeID expect every row of this
            ' table to be of that type.
            MyBase.New("CallEnquiryType", Function(builder) New CallEnquiryTypeRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnCallEnquiryTypeID As DataColumn = Me.Columns.Add("CallEnquiryTypeID", GetType(Int64))
            columnCallEnquiryTypeID.AllowDBNull = False
            ' Adding a second row whose key is already in the table throws a ConstraintException.
            columnCallEnquiryTypeID.Unique = True
            columnCallEnquiryTypeID.AutoIncrement = True
            columnCallEnquiryTypeID.AutoIncrementSeed = -1
            columnCallEnquiryTypeID.AutoIncrementStep = -1
            ' An unset column holds the value the store reads a null as, so that it round-trips.
            Me.Columns.Add("CallEnquiryType", GetType(String)).DefaultValue = ""
            ' The primary key is what Rows.Find searches; without it Find throws
            ' MissingPrimaryKeyException.
            Me.PrimaryKey = New DataColumn() {columnCallEnquiryTypeID}
        End Sub

        Public Sub AddCallEnquiryTypeRow(row As CallEnquiryTypeRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByCallEnquiryTypeID(callEnquiryTypeID As Int64) As CallEnquiryTypeRow
            ' Find returns Nothing when no row has the key, and the cast passes Nothing on, so
            ' callers must check for it.
            Return CType(Me.Rows.Find(New Object() {callEnquiryTypeID}), CallEnquiryTypeRow)
        End Function

        Public Function NewCallEnquiryTypeRow() As CallEnquiryTypeRow
            ' The row is detached and holds the column defaults until it is passed to
            ' AddCallEnquiryTypeRow.
            Return CType(Me.NewRow, CallEnquiryTypeRow)
        End Function
    End Class

    Public Class CallEnquiryTypeRow
        Inherits DataRow

        ''' <summary>
        ''' Friend keeps construction inside the assembly, so rows come from NewCallEnquiryTypeRow.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CallEnquiryTypeID() As Int64
            Get
                Return CType(Me("CallEnquiryTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallEnquiryTypeID") = value
            End Set
        End Property

        Public Property CallEnquiryType() As String
            Get
                ' The text column still allows DBNull; a cell set to it makes this CType throw,
                ' since the empty-string default only covers a column never set.
                Return CType(Me("CallEnquiryType"), String)
            End Get
            Set(value As String)
                Me("CallEnquiryType") = value
            End Set
        End Property
    End Class
End Class
End Namespace
