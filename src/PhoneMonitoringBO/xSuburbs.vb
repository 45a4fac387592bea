Namespace PhoneMonitoringBO
''' <summary>
''' Wraps one xSuburbs row and the dataset that owns it. Every property reads or writes that row
''' directly.
''' </summary>
Public Class xSuburbs
	Private m_DataRow As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsRow
	Private m_DataSet As PhoneMonitoringBF.xSuburbsDataSet


	Public Sub New(ByVal dataRow As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsRow)
		m_DataRow = dataRow
		' The dataset is taken from the row's table, so a row made by a collection shares that
		' collection's dataset.
		m_DataSet = dataRow.Table.DataSet
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xSuburbsDataSet
		' NewxSuburbsRow leaves the row Detached. It joins the table only when Update runs.
		m_DataRow = m_DataSet.xSuburbs.NewxSuburbsRow
	End Sub

	Public ReadOnly Property xSuburbsDataSet() As PhoneMonitoringBF.xSuburbsDataSet
		Get
			Return m_DataSet
		End Get
	End Property


	Public ReadOnly Property xSuburbsRow() As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsRow
		Get
			Return m_DataRow
		End Get
	End Property

	Public Sub Fill(ByVal _SuburbID As Long)
		' A fresh dataset is built, so rows handed out before this call stay with the old dataset.
		m_DataSet = New PhoneMonitoringBF.xSuburbsDataSet
		DataAdapterFactoryProxy.Instance.GetxSuburbsDataAdapter.Fill(m_DataSet, _SuburbID)
		' Throws when no row matched the id, because the table is then empty.
		m_DataRow = m_DataSet.xSuburbs(0)
	End Sub

	'' <summary>
	''     Update the row in the Datastore
	''     Will INSERT or UPDATE as required.
	'' </summary>
	'' <remarks>
	'' </remarks>        
	Public Sub Update()
		' A Detached row must be added to the table before the adapter can see it as an insert.
		If m_DataRow.RowState = DataRowState.Detached Then
			m_DataSet.xSuburbs.AddxSuburbsRow(m_DataRow)
		End If

		DataAdapterFactoryProxy.Instance.GetxSuburbsDataAdapter.Update(m_DataSet)

		' The count check keeps an empty table from throwing here; only a row that has left the
		' table is rebound.
		If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xSuburbs.Rows.Count > 0 Then
			m_DataRow = m_DataSet.xSuburbs(0)
		End If

	End Sub

	''' <summary>
	'' Deletes the row from the DataStore. 
	''' </summary>
	''' <remarks>
	''' Note that the underlying datarow will still be present as
	''' there is no supported way to delete it. So a 'Detached' row
	''' will be present on the object. This should be contained in
	''' other logic if possible, such as preventing further access
	''' etc.
	''' </remarks>
	Public Sub Delete()
		' A Detached row was never stored, so there is nothing to delete.
		If Not m_DataRow.RowState = DataRowState.Detached Then
			m_DataRow.Delete()
			If Not m_DataRow.RowState = DataRowState.Detached Then
				Update()
			End If
		End If
	End Sub

    Public ReadOnly Property SuburbID() As Long
		Get
			Return m_DataRow.SuburbID
		End Get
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
