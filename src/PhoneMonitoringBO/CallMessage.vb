	' Wraps one CallMessage row so callers can read and set its date, status, title, text and the
	' two user ID columns as properties, and save it through the adapter from
	' DataAdapterFactoryProxy. The wrapper either shares an existing row and that row's data set,
	' or owns a new data set with a new row that is still detached. Fill replaces both with the
	' row loaded by ID. Update and Delete send the whole data set to the adapter.
	Namespace PhoneMonitoringBO
		Public Class CallMessage
			
			Private m_DataRow As PhoneMonitoringBF.CallMessageDataSet.CallMessageRow
			Private m_DataSet As PhoneMonitoringBF.CallMessageDataSet
			
			Sub New (ByVal dataRow As PhoneMonitoringBF.CallMessageDataSet.CallMessageRow)
				m_DataRow = dataRow
				m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.CallMessageDataSet)
			End Sub
			
			Sub New ()
				Me.m_DataSet = New PhoneMonitoringBF.CallMessageDataSet()
				Me.m_DataRow = Me.m_DataSet.CallMessage.NewCallMessageRow()
			End Sub
			
			
			ReadOnly Property CallMessageDataSet() As PhoneMonitoringBF.CallMessageDataSet
				Get
					Return m_DataSet
				End Get
			End Property
			
			ReadOnly Property CallMessageRow() As PhoneMonitoringBF.CallMessageDataSet.CallMessageRow
				Get
					Return m_DataRow
				End Get
			End Property
			
			Public Sub Fill (ByVal _CallMessageID As Long)
				Me.m_DataSet = New PhoneMonitoringBF.CallMessageDataSet()
				Dim dataAdapter As PhoneMonitoringBF.ICallMessageDataAdapter = DataAdapterFactoryProxy.Instance.GetCallMessageDataAdapter()
				dataAdapter.Fill(Me.m_DataSet, _CallMessageID)
				' Throws when the adapter loaded nothing for the ID, since the table then has no
				' row 0.
				Me.m_DataRow = m_DataSet.CallMessage(0)
			End Sub
			
			Public Sub Update ()
				' A row made by the parameterless constructor is detached until here, and the
				' adapter only saves rows that are in the table.
				If Me.m_DataRow.RowState = System.Data.DataRowState.Detached Then
					Me.m_DataSet.CallMessage.AddCallMessageRow(m_DataRow)
				End If
				Dim dataAdapter As PhoneMonitoringBF.ICallMessageDataAdapter = DataAdapterFactoryProxy.Instance.GetCallMessageDataAdapter()
				dataAdapter.Update(Me.m_DataSet)
				
				' After updating the dataset, the DataRowState is Changed, and the m_DataRow may no longer be attached to any collection
				If Me.m_DataRow.RowState = System.Data.DataRowState.Detached AndAlso Me.m_DataSet.CallMessage.Rows.Count = 1 Then
					' The wrapper moves to row 0 only when exactly one row is left in the table.
					' With no rows or several rows, it keeps the detached row.
					Me.m_DataRow = Me.m_DataSet.CallMessage(0)
				End If
			End Sub
			
			Public Sub Delete ()
				If Me.m_DataRow.RowState <> DataRowState.Detached Then
					Me.m_DataRow.Delete()
					' A row that is only Added becomes detached as soon as it is deleted, so
					' Update runs only for rows that are already stored.
					If Me.m_DataRow.RowState <> DataRowState.Detached Then Update()
				End If
			End Sub
			
			Public ReadOnly Property CallMessageID () As Long
				Get
					Return m_DataRow.CallMessageID
				End Get
			End Property
			
			Public Property CallMessageDate () As System.DateTime
				Get
					Return m_DataRow.CallMessageDate
				End Get
				Set
					m_DataRow.CallMessageDate = Value
				End Set
			End Property
			
			Public Property CallStatusID () As Long
				Get
					Return m_DataRow.CallStatusID
				End Get
				Set
					m_DataRow.CallStatusID = Value
				End Set
			End Property
			
			Public Property CallMessage () As System.String
				Get
					Return m_DataRow.CallMessage
				End Get
				Set
					m_DataRow.CallMessage = Value
				End Set
			End Property
			
			Public Property CallMessageTitle () As System.String
				Get
					Return m_DataRow.CallMessageTitle
				End Get
				Set
					m_DataRow.CallMessageTitle = Value
				End Set
			End Property
			
			Public Property xUsersFromUserID () As Long
				Get
					Return m_DataRow.xUsersFromUserID
				End Get
				Set
					m_DataRow.xUsersFromUserID = Value
				End Set
			End Property
			
			Public Property xUsersToUserID () As Long
				Get
					Return m_DataRow.xUsersToUserID
				End Get
				Set
					m_DataRow.xUsersToUserID = Value
				End Set
			End Property
		End Class
	End Namespace
