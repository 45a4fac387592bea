' Wraps one typed salutation row so that SalutationID and SalutationName are read and written
' through properties that pass straight to the row. The wrapper also keeps the row's DataSet
' alongside it.
Namespace PhoneMonitoringBO
Public Class vwSalute

	Private m_DataRow As PhoneMonitoringBF.vwSaluteDataSet.xSalutationRow
	Private m_DataSet As PhoneMonitoringBF.vwSaluteDataSet

	Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwSaluteDataSet.xSalutationRow)
		m_DataRow = dataRow
		' Taking the DataSet from the row's table ties the wrapper to whatever filled that table.
		' Property edits change that same row.
		m_DataSet = dataRow.Table.DataSet
	End Sub

	Public Sub New()
	 	m_DataSet = New PhoneMonitoringBF.vwSaluteDataSet
		' The new row is detached. It sits in no table's Rows until a collection's Add or Insert
		' attaches it.
		m_DataRow = m_DataSet.xSalutation.NewxSalutationRow
	End Sub

	Public ReadOnly Property vwSaluteDataSet() As PhoneMonitoringBF.vwSaluteDataSet
        Get
            Return m_DataSet
        End Get
    End Property

	Public ReadOnly Property xSalutationRow() As PhoneMonitoringBF.vwSaluteDataSet.xSalutationRow
        Get
            Return m_DataRow
        End Get
    End Property

    Public Sub Remove()
        m_DataRow.Delete()
    End Sub

	Public Property SalutationID() As Long
		Get
				Return m_DataRow.SalutationID 
		End Get
		Set(ByVal Value As Long)
				m_DataRow.SalutationID = Value
		End Set
	End Property
	Public Property SalutationName() As String
		Get
				Return m_DataRow.SalutationName 
		End Get
		Set(ByVal Value As String)
				m_DataRow.SalutationName = Value
		End Set
	End Property
End Class
End Namespace
