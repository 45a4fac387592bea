Namespace PhoneMonitoringBO
''' <summary>
''' Wraps one xUsers row and the dataset that owns it. Every property reads or writes that row
''' directly.
''' </summary>
Public Class xUsers
	Private m_DataRow As PhoneMonitoringBF.xUsersDataSet.xUsersRow
	Private m_DataSet As PhoneMonitoringBF.xUsersDataSet


	Public Sub New(ByVal dataRow As PhoneMonitoringBF.xUsersDataSet.xUsersRow)
		m_DataRow = dataRow
		' The dataset is taken from the row's table, so a row made by a collection shares that
		' collection's dataset.
		m_DataSet = dataRow.Table.DataSet
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xUsersDataSet
		' NewxUsersRow leaves the row Detached. It joins the table only when Update runs.
		m_DataRow = m_DataSet.xUsers.NewxUsersRow
	End Sub

	Public ReadOnly Property xUsersDataSet() As PhoneMonitoringBF.xUsersDataSet
		Get
			Return m_DataSet
		End Get
	End Property


	Public ReadOnly Property xUsersRow() As PhoneMonitoringBF.xUsersDataSet.xUsersRow
		Get
			Return m_DataRow
		End Get
	End Property

	Public Sub Fill(ByVal _UserID As Long)
		' A fresh dataset is built, so rows handed out before this call stay with the old dataset.
		m_DataSet = New PhoneMonitoringBF.xUsersDataSet
		DataAdapterFactoryProxy.Instance.GetxUsersDataAdapter.Fill(m_DataSet, _UserID)
		' Throws when no user matched the id, because the table is then empty.
		m_DataRow = m_DataSet.xUsers(0)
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
			m_DataSet.xUsers.AddxUsersRow(m_DataRow)
		End If

		DataAdapterFactoryProxy.Instance.GetxUsersDataAdapter.Update(m_DataSet)

		' The count check keeps an empty table from throwing here; only a row that has left the
		' table is rebound.
		If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xUsers.Rows.Count > 0 Then
			m_DataRow = m_DataSet.xUsers(0)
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
			Dim wasAdded As Boolean = (m_DataRow.RowState = DataRowState.Added)
			m_DataRow.Delete()
			If wasAdded Then
				' An Added row is discarded by Delete, so only the other pending changes are saved.
				DataAdapterFactoryProxy.Instance.GetxUsersDataAdapter.Update(m_DataSet)
			Else
				Update()
			End If
		End If
	End Sub

    ''' <summary>
    ''' No setter, so the id cannot be changed through this object.
    ''' </summary>
    Public ReadOnly Property UserID() As Long
		Get
			Return m_DataRow.UserID
		End Get
	End Property


	Public Property UserName() As String
		Get
			Return m_DataRow.UserName
		End Get
		Set(ByVal Value As String)
			m_DataRow.UserName = Value
		End Set
	End Property


	Public Property UserPassword() As String
		Get
			Return m_DataRow.UserPassword
		End Get
		Set(ByVal Value As String)
			m_DataRow.UserPassword = Value
		End Set
	End Property


	Public Property UserIsActive() As Boolean
		Get
			Return m_DataRow.UserIsActive
		End Get
		Set(ByVal Value As Boolean)
			m_DataRow.UserIsActive = Value
		End Set
	End Property


	Public Property PrivilegeID() As Long
		Get
			Return m_DataRow.PrivilegeID
		End Get
		Set(ByVal Value As Long)
			m_DataRow.PrivilegeID = Value
		End Set
	End Property


End Class
End Namespace
