Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xAttachment table. ForeignID is the 16-bit key of the record the file belongs to.
''' </summary>
Public Class xAttachmentDataSet
    Inherits DataSet

    Public ReadOnly Property xAttachment() As xAttachmentDataTable
        Get
            ' The string must equal the name the table passes to its base constructor.
            Return CType(Me.Tables("xAttachment"), xAttachmentDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xAttachmentDataSet")
        Me.Tables.Add(New xAttachmentDataTable())
    End Sub

    Public Class xAttachmentDataTable
        Inherits TypedDataTable(Of xAttachmentRow)

        Public Sub New()
            ' The factory lambda is what lets the results of NewRow and Rows.Find be cast to
            ' xAttachmentRow.
            MyBase.New("xAttachment", Function(builder) New xAttachmentRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnAttachmentID As DataColumn = Me.Columns.Add("AttachmentID", GetType(Int64))
            columnAttachmentID.AllowDBNull = False
            columnAttachmentID.Unique = True
            columnAttachmentID.AutoIncrement = True
            columnAttachmentID.AutoIncrementSeed = -1
            columnAttachmentID.AutoIncrementStep = -1
            ' Int16 holds only -32768 to 32767, so a ForeignID outside that range cannot be
            ' stored; the adapter sends it as DbType.Int16 as well.
            Me.Columns.Add("ForeignID", GetType(Int16))
            Me.Columns.Add("AttachmentFileName", GetType(String))
            Me.Columns.Add("AttachmentTypeID", GetType(Int64))
            ' A primary key on AttachmentID alone, which FindByAttachmentID needs.
            Me.PrimaryKey = New DataColumn() {columnAttachmentID}
        End Sub

        Public Sub AddxAttachmentRow(row As xAttachmentRow)
            ' Adding a row with a duplicate AttachmentID throws ConstraintException, since the key
            ' column is unique.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByAttachmentID(attachmentID As Int64) As xAttachmentRow
            ' Returns Nothing when no row has the key.
            Return CType(Me.Rows.Find(New Object() {attachmentID}), xAttachmentRow)
        End Function

        Public Function NewxAttachmentRow() As xAttachmentRow
            ' The new row already carries the next negative key but stays detached until
            ' AddxAttachmentRow.
            Return CType(Me.NewRow, xAttachmentRow)
        End Function
    End Class

    Public Class xAttachmentRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property AttachmentID() As Int64
            Get
                Return CType(Me("AttachmentID"), Int64)
            End Get
            Set(value As Int64)
                Me("AttachmentID") = value
            End Set
        End Property

        Public Property ForeignID() As Int16
            Get
                ' CType to Int16 throws InvalidCastException while ForeignID holds DBNull, since
                ' only AttachmentID refuses nulls.
                Return CType(Me("ForeignID"), Int16)
            End Get
            Set(value As Int16)
                Me("ForeignID") = value
            End Set
        End Property

        Public Property AttachmentFileName() As String
            Get
                Return CType(Me("AttachmentFileName"), String)
            End Get
            Set(value As String)
                Me("AttachmentFileName") = value
            End Set
        End Property

        Public Property AttachmentTypeID() As Int64
            Get
                Return CType(Me("AttachmentTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("AttachmentTypeID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
