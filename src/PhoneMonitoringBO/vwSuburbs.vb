' Wraps one typed suburbs row so that SuburbID and SuburbName are read and written through
' properties that go straight to that row. The wrapper keeps the row's DataSet alongside it as
' well.
Namespace PhoneMonitoringBO
Public Class vwSuburbs

	Private m_DataRow As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsRow
	Private m_DataSet As PhoneMonitoringBF.vwSuburbsDataSet

	Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsRow)
		m_DataRow = dataRow
		' The DataSet comes from the row's table, so this wrapper shares its rows with whatever
		' filled them. Property writes change that row.
		m_DataSet = dataRow.Table.DataSet
	End Sub

	Public Sub New()
	 	m_DataSet = New PhoneMonitoringBF.vwSuburbsDataSet
		' NewxSuburbsRow creates a detached row that belongs to no table's Rows until something
		' adds it.
		m_DataRow = m_DataSet.xSuburbs.NewxSuburbsRow
	End Sub

	Public ReadOnly Property vwSuburbsDataSet() As PhoneMonitoringBF.vwSuburbsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

	Public ReadOnly Property xSuburbsRow() As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsRow
        Get
            Return m_DataRow
        End Get
    End Property

    Public Sub Remove()
        m_DataRow.Delete()
    End Sub

	Public Property SuburbID() As Long
		Get
				Return m_DataRow.SuburbID 
		End Get
		Set(ByVal Value As Long)
				m_DataRow.SuburbID = Value
		End Set
	End Property
	Public Property SuburbName() As String
		Get
				Return m_DataRow.SuburbName 
		End Get
		Set(ByVal Value As String)
				m_DataRow.SuburbName = Value
		End Set
	End Property
End Class
End Namespace
