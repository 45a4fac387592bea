Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xAttachmentType rows that vwAttachmentTypeDataAdapter finds.
''' </summary>
Public Class vwAttachmentTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Finds the table by the same name string that xAttachmentTypeDataTable passes to its base
    ''' constructor. The DataTableCollection indexer gives Nothing for a name it does not hold, and
    ''' CType of Nothing stays Nothing.
    ''' </summary>
    Public ReadOnly Property xAttachmentType() As xAttachmentTypeDataTable
        Get
            Return CType(Me.Tables("xAttachmentType"), xAttachmentTypeDataTable)
        End Get
    End Property

    Public Sub New()
        ' The name passed here becomes DataSetName, which DataSet XML methods use as the root
        ' element.
        MyBase.New("vwAttachmentTypeDataSet")
        Me.Tables.Add(New xAttachmentTypeDataTable())
    End Sub

    Public Class xAttachmentTypeDataTable
        Inherits TypedDataTable(Of xAttachmentTypeRow)

        Public Sub New()
            ' The lambda is how rows of type xAttachmentTypeRow get built, since that class's
            ' constructor is Friend and needs a DataRowBuilder, which only System.Data creates.
            MyBase.New("xAttachmentType", Function(builder) New xAttachmentTypeRow(builder))
            Me.Columns.Add("AttachmentTypeID", GetType(Int64))
            Me.Columns.Add("AttachmentTypeDescription", GetType(String))
        End Sub

        Public Sub AddxAttachmentTypeRow(row As xAttachmentTypeRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxAttachmentTypeRow() As xAttachmentTypeRow
            ' The cast succeeds only when NewRow yields an xAttachmentTypeRow. Both columns of a
            ' fresh row hold DBNull, so the typed getters throw InvalidCastException until values
            ' are set.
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
    End Class
End Class
End Namespace
