' Wraps one typed attachment-type row and exposes its ID and description columns as read/write
' properties that act directly on that row. The row comes from an existing table, or from a new
' private data set in which it stays detached. Remove deletes the same row.
Option Explicit On
Option Strict On
Imports System
Namespace PhoneMonitoringBO
    Public Class vwAttachmentType

#Region "Member Variables"
        Private m_DataRow As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeRow
        Private m_DataSet As PhoneMonitoringBF.vwAttachmentTypeDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Stores the row together with the data set of the row's table, so both describe the same
        ''' data.
        ''' </summary>
        Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwAttachmentTypeDataSet)
        End Sub

        ''' <summary>
        ''' Creates a detached row. Nothing is added to the new table here.
        ''' </summary>
        Public Sub New()
            m_DataSet = New PhoneMonitoringBF.vwAttachmentTypeDataSet
            m_DataRow = m_DataSet.xAttachmentType.NewxAttachmentTypeRow
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property vwAttachmentTypeDataSet() As PhoneMonitoringBF.vwAttachmentTypeDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xAttachmentTypeRow() As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeRow
            Get
                Return m_DataRow
            End Get
        End Property

#End Region

#Region "Remove Methods"

        ''' <summary>
        ''' Removes a row added since the last accept, and marks a loaded row deleted until changes
        ''' are accepted.
        ''' </summary>
        Public Sub Remove()
            m_DataRow.Delete()
        End Sub

#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Both properties pass values straight to and from the typed row, with no checks here.
        ''' </summary>
        Public Property AttachmentTypeID() As Long
            Get
                Return m_DataRow.AttachmentTypeID
            End Get
            Set(ByVal Value As Long)
                m_DataRow.AttachmentTypeID = Value
            End Set
        End Property

        Public Property AttachmentTypeDescription() As String
            Get
                Return m_DataRow.AttachmentTypeDescription
            End Get
            Set(ByVal Value As String)
                m_DataRow.AttachmentTypeDescription = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
