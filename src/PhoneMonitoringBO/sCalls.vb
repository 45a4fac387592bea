' Presents one call row, with its date, customer, company ID and company name, as an object whose
' properties read and write that row directly. The wrapper holds no copy of the data: a change
' through it is a change to the row, and Remove deletes the row within its DataSet.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

	Public Class sCalls

		Private m_DataRow As sCallsDataSet.CallRow
		Private m_DataSet As sCallsDataSet

		Public Sub New( _
		ByVal dataRow As sCallsDataSet.CallRow)
			m_DataRow = dataRow
			' The row must belong to an sCallsDataSet, or the cast fails.
			m_DataSet = CType(dataRow.Table.DataSet, sCallsDataSet)
		End Sub

		Public Sub New()
			m_DataSet = New sCallsDataSet()
			' Creates a fresh DataSet and a detached row from its Call table; the row is not added
			' to that table.
			m_DataRow = m_DataSet.Call.NewCallRow()
		End Sub


		Public ReadOnly Property sCallsDataSet() As sCallsDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property

		Public ReadOnly Property CallRow() As sCallsDataSet.CallRow
			Get
				Return Me.m_DataRow
			End Get
		End Property

		Public Sub Remove()
			' Delete drops a newly added row at once but only marks a loaded one deleted.
			m_DataRow.Delete()
		End Sub


		Public Property callID() As Int64
			Get
				Return m_DataRow.callID
			End Get
			Set(ByVal Value As Int64)
				m_DataRow.callID = Value
			End Set
		End Property

		Public Property CallDate() As Date
			Get
				Return m_DataRow.CallDate
			End Get
			Set(ByVal Value As Date)
				m_DataRow.CallDate = Value
			End Set
		End Property

		Public Property CustomerID() As Int64
			Get
				Return m_DataRow.CustomerID
			End Get
			Set(ByVal Value As Int64)
				m_DataRow.CustomerID = Value
			End Set
		End Property

		Public Property CompanyID() As Int64
			Get
				Return m_DataRow.CompanyID
			End Get
			Set(ByVal Value As Int64)
				m_DataRow.CompanyID = Value
			End Set
		End Property

		Public Property CompanyName() As String
			Get
				Return m_DataRow.CompanyName
			End Get
			Set(ByVal Value As String)
				m_DataRow.CompanyName = Value
			End Set
		End Property
	End Class

End Namespace
