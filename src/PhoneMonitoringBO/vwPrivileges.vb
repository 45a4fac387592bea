' Wraps one typed privileges row so that PrivilegeID, PrivilegeLevel and PrivilegeDescription are
' read and written through properties that go straight to that row. The wrapper also keeps the
' DataSet the row belongs to, so callers can reach the whole set from a single item.
Namespace PhoneMonitoringBO
Public Class vwPrivileges

	Private m_DataRow As PhoneMonitoringBF.vwPrivilegesDataSet.xPrivilegesRow
	Private m_DataSet As PhoneMonitoringBF.vwPrivilegesDataSet

	Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwPrivilegesDataSet.xPrivilegesRow)
		m_DataRow = dataRow
		' The DataSet comes from the row's own table, so this wrapper shares state with whatever
		' filled that table. Edits through the properties land in that same row.
		m_DataSet = dataRow.Table.DataSet
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.vwPrivilegesDataSet
		' NewxPrivilegesRow only creates the row. It stays detached, in no table's Rows, until a
		' collection's Add or Insert attaches it.
		m_DataRow = m_DataSet.xPrivileges.NewxPrivilegesRow
	End Sub

	Public ReadOnly Property vwPrivilegesDataSet() As PhoneMonitoringBF.vwPrivilegesDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xPrivilegesRow() As PhoneMonitoringBF.vwPrivilegesDataSet.xPrivilegesRow
		Get
			Return m_DataRow
		End Get
	End Property

	Public Sub Remove()
		m_DataRow.Delete()
	End Sub

	Public Property PrivilegeID() As Long
		Get
			Return m_DataRow.PrivilegeID
		End Get
		Set(ByVal Value As Long)
			m_DataRow.PrivilegeID = Value
		End Set
	End Property
	Public Property PrivilegeLevel() As Integer
		Get
			Return m_DataRow.PrivilegeLevel
		End Get
		Set(ByVal Value As Integer)
			m_DataRow.PrivilegeLevel = Value
		End Set
	End Property
	Public Property PrivilegeDescription() As String
		Get
			Return m_DataRow.PrivilegeDescription
		End Get
		Set(ByVal Value As String)
			m_DataRow.PrivilegeDescription = Value
		End Set
	End Property
End Class
End Namespace
