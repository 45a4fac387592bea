' Presents one attachment row as an object whose properties read and write the row's columns
' directly, keeping the row's DataSet alongside it. Changes live only in that row until the owning
' DataSet is saved.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

	Public Class sAttachment

		Private m_DataRow As sAttachmentDataSet.xAttachmentRow
		Private m_DataSet As sAttachmentDataSet

		Public Sub New(ByVal dataRow As sAttachmentDataSet.xAttachmentRow)
			m_DataRow = dataRow
			' The row must sit in a table of an sAttachmentDataSet; the cast gives the containing
			' DataSet.
			m_DataSet = CType(dataRow.Table.DataSet, sAttachmentDataSet)
		End Sub

		'Empty initialisation
		Public Sub New()
			m_DataSet = New sAttachmentDataSet()
			' The new row is created by the fresh DataSet's table but not added to it, so it stays
			' detached.
			m_DataRow = m_DataSet.xAttachment.NewxAttachmentRow()
		End Sub


		Public ReadOnly Property sAttachmentDataSet() As sAttachmentDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property

		Public ReadOnly Property xAttachmentRow() As sAttachmentDataSet.xAttachmentRow
			Get
				Return Me.m_DataRow
			End Get
		End Property

		Public Sub Remove()
			m_DataRow.Delete()
		End Sub


		Public Property AttachmentID() As Int64
			Get
				Return m_DataRow.AttachmentID
			End Get
			Set(ByVal Value As Int64)
				m_DataRow.AttachmentID = Value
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


		Public Property AttachmentTypeDescription() As String
			Get
				Return m_DataRow.AttachmentTypeDescription
			End Get
			Set(ByVal Value As String)
				m_DataRow.AttachmentTypeDescription = Value
			End Set
		End Property

	End Class

End Namespace
