Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xAttachment rows that sAttachmentDataAdapter finds, with their type's description.
''' </summary>
Public Class sAttachmentDataSet
    Inherits DataSet

    Public ReadOnly Property xAttachment() As xAttachmentDataTable
        Get
            ' Returns Nothing if the xAttachment table has been removed; the name must match the
            ' one the constructor adds.
            Return CType(Me.Tables("xAttachment"), xAttachmentDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("sAttachmentDataSet")
        Me.Tables.Add(New xAttachmentDataTable())
    End Sub

    Public Class xAttachmentDataTable
        Inherits TypedDataTable(Of xAttachmentRow)

        Public Sub New()
            MyBase.New("xAttachment", Function(builder) New xAttachmentRow(builder))
            ' No column sets AllowDBNull, a default or a key, so a new row holds DBNull in each
            ' field and the table has no Find by ID.
            Me.Columns.Add("AttachmentID", GetType(Int64))
            Me.Columns.Add("AttachmentFileName", GetType(String))
            Me.Columns.Add("AttachmentTypeDescription", GetType(String))
        End Sub

        Public Sub AddxAttachmentRow(row As xAttachmentRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxAttachmentRow() As xAttachmentRow
            ' The cast holds because the table's row function, run through
            ' TypedDataTable.NewRowFromBuilder, builds an xAttachmentRow; the row stays detached
            ' until AddxAttachmentRow.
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
                ' Throws InvalidCastException on a new row until the ID is set, since the field
                ' starts as DBNull.
                Return CType(Me("AttachmentID"), Int64)
            End Get
            Set(value As Int64)
                Me("AttachmentID") = value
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

        Public Property AttachmentTypeDescription() As String
            Get
                ' The cast throws InvalidCastException on DBNull, which the LEFT JOIN in
                ' sAttachmentDataAdapter yields for an attachment without a matching type.
                Return CType(Me("AttachmentTypeDescription"), String)
            End Get
            Set(value As String)
                Me("AttachmentTypeDescription") = value
            End Set
        End Property
    End Class
End Class
End Namespace
