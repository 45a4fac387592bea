' Wraps one typed status row so that StatusID and StatusName are read and written through
' properties that go straight to that row. The row's DataSet is kept beside it for callers.
Namespace PhoneMonitoringBO
Public Class vwStatus

	Private m_DataRow As PhoneMonitoringBF.vwStatusDataSet.xStatusRow
	Private m_DataSet As PhoneMonitoringBF.vwStatusDataSet

	Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwStatusDataSet.xStatusRow)
		m_DataRow = dataRow
		' Using the DataSet of the row's table makes this wrapper share rows with whatever loaded
		' them. Property edits alter that row.
		m_DataSet = dataRow.Table.DataSet
	End Sub

	Public Sub New()
	 	m_DataSet = New PhoneMonitoringBF.vwStatusDataSet
		' The row made here is detached. It joins no table until a collection's Add or Insert
		' attaches it.
		m_DataRow = m_DataSet.xStatus.NewxStatusRow
	End Sub

	Public ReadOnly Property vwStatusDataSet() As PhoneMonitoringBF.vwStatusDataSet
        Get
            Return m_DataSet
        End Get
    End Property

	Public ReadOnly Property xStatusRow() As PhoneMonitoringBF.vwStatusDataSet.xStatusRow
        Get
            Return m_DataRow
        End Get
    End Property

    Public Sub Remove()
        m_DataRow.Delete()
    End Sub

	Public Property StatusID() As Long
		Get
				Return m_DataRow.StatusID 
		End Get
		Set(ByVal Value As Long)
				m_DataRow.StatusID = Value
		End Set
	End Property
	Public Property StatusName() As String
		Get
				Return m_DataRow.StatusName 
		End Get
		Set(ByVal Value As String)
				m_DataRow.StatusName = Value
		End Set
	End Property
End Class
End Namespace
