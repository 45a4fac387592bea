' Presents one company row as an object exposing only its CompanyID, with Remove deleting the row
' within its DataSet. Reads and writes go straight to the row, so nothing is held apart from it.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

	Public Class sCompanies

        Private m_DataRow As sCompaniesDataSet.xCompaniesRow
        Private m_DataSet As sCompaniesDataSet

        Public Sub New(ByVal dataRow As sCompaniesDataSet.xCompaniesRow)
            m_DataRow = dataRow
            ' The row must sit in an sCompaniesDataSet.
            m_DataSet = CType(dataRow.Table.DataSet, sCompaniesDataSet)
		End Sub

        'Empty initialisation
		Public Sub New()
            m_DataSet = New sCompaniesDataSet()
            ' The new row is detached: created by the fresh table but not added to it.
            m_DataRow = m_DataSet.xCompanies.NewxCompaniesRow()
		End Sub


        Public ReadOnly Property sCompaniesDataSet() As sCompaniesDataSet
			Get
                Return m_DataSet
			End Get
		End Property

        Public ReadOnly Property xCompaniesRow() As sCompaniesDataSet.xCompaniesRow
			Get
                Return m_DataRow
			End Get
		End Property

		Public Sub Remove()
            m_DataRow.Delete()
		End Sub


		Public Property CompanyID() As Int64
			Get
                Return m_DataRow.CompanyID
			End Get
			Set(ByVal Value As Int64)
                m_DataRow.CompanyID = Value
			End Set
		End Property

	End Class

End Namespace
