Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xAttachmentType table.
''' </summary>
Public Class xAttachmentTypeDataSet
    Inherits DataSet

    Public ReadOnly Property xAttachmentType() As xAttachmentTypeDataTable
        Get
            ' The string must equal the name the table passes to its base constructor.
            Return CType(Me.Tables("xAttachmentType"), xAttachmentTypeDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xAttachmentTypeDataSet")
        ' The table is added at construction, so the xAttachmentType property works straight after
        ' New.
        Me.Tables.Add(New xAttachmentTypeDataTable())
    End Sub

    Public Class xAttachmentTypeDataTable
        Inherits TypedDataTable(Of xAttachmentTypeRow)

        Public Sub New()
            ' The factory lambda lets the base table create xAttachmentTypeRow objects, so the
            ' casts in Find and NewxAttachmentTypeRow hold.
            MyBase.New("xAttachmentType", Function(builder) New xAttachmentTypeRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnAttachmentTypeID As DataColumn = Me.Columns.Add("AttachmentTypeID", GetType(Int64))
            columnAttachmentTypeID.AllowDBNull = False
            columnAttachmentTypeID.Unique = True
            columnAttachmentTypeID.AutoIncrement = True
            columnAttachmentTypeID.AutoIncrementSeed = -1
            columnAttachmentTypeID.AutoIncrementStep = -1
            Me.Columns.Add("AttachmentTypeDescription", GetType(String))
            ' Like the other non-key columns, this Boolean column allows DBNull, and its typed
            ' getter then throws InvalidCastException.
            Me.Columns.Add("AttachmentTypeIsActive", GetType(Boolean))
            ' The primary key on AttachmentTypeID is what FindByAttachmentTypeID relies on for
            ' Rows.Find.
            Me.PrimaryKey = New DataColumn() {columnAttachmentTypeID}
        End Sub

        Public Sub AddxAttachmentTypeRow(row As xAttachmentTypeRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByAttachmentTypeID(attachmentTypeID As Int64) As xAttachmentTypeRow
            ' Returns Nothing when no row has the key, including for a temporary negative key
            ' never added.
            Return CType(Me.Rows.Find(New Object() {attachmentTypeID}), xAttachmentTypeRow)
        End Function

        Public Function NewxAttachmentTypeRow() As xAttachmentTypeRow
            ' The row gets the next negative key now and joins the table only through
            ' AddxAttachmentTypeRow.
            Return CType(Me.NewRow, xAttachmentTypeRow)
        End Function
    End Class

    Public Class xAttachmentTypeRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property AttachmentTypeID() As Int64
            Get
                Return CType(Me("AttachmentTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("AttachmentTypeID") = value
            End Set
        End Property

        Public Property AttachmentTypeDescription() As String
            Get
                Return CType(Me("AttachmentTypeDescription"), String)
            End Get
            Set(value As String)
                Me("AttachmentTypeDescription") = value
            End Set
        End Property

        Public Property AttachmentTypeIsActive() As Boolean
            Get
                ' A row made with NewxAttachmentTypeRow starts with this column DBNull, so reading
                ' it before assigning a value throws InvalidCastException.
                Return CType(Me("AttachmentTypeIsActive"), Boolean)
            End Get
            Set(value As Boolean)
                Me("AttachmentTypeIsActive") = value
            End Set
        End Property
    End Class
End Class
End Namespace
