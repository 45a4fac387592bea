' Wraps one typed states row so that StateID and StateName are read and written through properties
' backed directly by that row. It also keeps the row's DataSet for callers that need the whole
' set.
Namespace PhoneMonitoringBO
Public Class vwStates

	Private m_DataRow As PhoneMonitoringBF.vwStatesDataSet.xStatesRow
	Private m_DataSet As PhoneMonitoringBF.vwStatesDataSet

	Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwStatesDataSet.xStatesRow)
		m_DataRow = dataRow
		' The DataSet is the one owning the row's table, so this wrapper and its loader share one
		' set of rows. Property writes change that row.
		m_DataSet = dataRow.Table.DataSet
	End Sub

	Public Sub New()
	 	m_DataSet = New PhoneMonitoringBF.vwStatesDataSet
		' NewxStatesRow yields a detached row. It belongs to no table until a collection's Add or
		' Insert attaches it.
		m_DataRow = m_DataSet.xStates.NewxStatesRow
	End Sub

	Public ReadOnly Property vwStatesDataSet() As PhoneMonitoringBF.vwStatesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

	Public ReadOnly Property xStatesRow() As PhoneMonitoringBF.vwStatesDataSet.xStatesRow
        Get
            Return m_DataRow
        End Get
    End Property

    Public Sub Remove()
        m_DataRow.Delete()
    End Sub

	Public Property StateID() As Long
		Get
				Return m_DataRow.StateID 
		End Get
		Set(ByVal Value As Long)
				m_DataRow.StateID = Value
		End Set
	End Property
	Public Property StateName() As String
		Get
				Return m_DataRow.StateName 
		End Get
		Set(ByVal Value As String)
				m_DataRow.StateName = Value
		End Set
	End Property
End Class
End Namespace
