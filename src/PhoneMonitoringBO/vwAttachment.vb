' Wraps one typed attachment row and exposes its ID, foreign ID, type ID and file-name columns as
' read/write properties that go straight to the row. The wrapper either takes an existing row or
' creates a detached row in a new data set of its own. Remove deletes that same row.
Option Explicit On
Option Strict On
Imports System
Namespace PhoneMonitoringBO
    Public Class vwAttachment

#Region "Member Variables"
        Private m_DataRow As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentRow
        Private m_DataSet As PhoneMonitoringBF.vwAttachmentDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Keeps the row and its owning data set together, so changes made through this wrapper
        ''' show up in the table the row came from.
        ''' </summary>
        Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwAttachmentDataSet)
        End Sub

        ''' <summary>
        ''' The new row is detached. Its table does not contain it until something adds it.
        ''' </summary>
        Public Sub New()
            m_DataSet = New PhoneMonitoringBF.vwAttachmentDataSet
            m_DataRow = m_DataSet.xAttachment.NewxAttachmentRow
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property vwAttachmentDataSet() As PhoneMonitoringBF.vwAttachmentDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xAttachmentRow() As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentRow
            Get
                Return m_DataRow
            End Get
        End Property

#End Region

#Region "Remove Methods"

        ''' <summary>
        ''' Delete removes a row added since the last accept outright, and marks a loaded row
        ''' deleted until changes are accepted.
        ''' </summary>
        Public Sub Remove()
            m_DataRow.Delete()
        End Sub

#End Region

#Region "Public Methods"
        ''' <summary>
        ''' The ID properties use Long, except ForeignID, which uses Short. Each one reads and
        ''' writes its typed column directly.
        ''' </summary>
        Public Property AttachmentID() As Long
            Get
                Return m_DataRow.AttachmentID
            End Get
            Set(ByVal Value As Long)
                m_DataRow.AttachmentID = Value
            End Set
        End Property

        Public Property ForeignID() As Short
            Get
                Return m_DataRow.ForeignID
            End Get
            Set(ByVal Value As Short)
                m_DataRow.ForeignID = Value
            End Set
        End Property

        Public Property AttachmentTypeID() As Long
            Get
                Return m_DataRow.AttachmentTypeID
            End Get
            Set(ByVal Value As Long)
                m_DataRow.AttachmentTypeID = Value
            End Set
        End Property

        Public Property AttachmentFileName() As String
            Get
                Return m_DataRow.AttachmentFileName
            End Get
            Set(ByVal Value As String)
                m_DataRow.AttachmentFileName = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
