	' Wraps one CallPriority row so callers can read its ID, set its text and save it through the
	' adapter from DataAdapterFactoryProxy. The wrapper either shares an existing row and its data
	' set, or owns a new data set with a detached row. Fill replaces both with the row loaded by
	' ID, and Update and Delete send the whole data set.
	Namespace PhoneMonitoringBO
		Public Class CallPriority
			
			Private m_DataRow As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityRow
			Private m_DataSet As PhoneMonitoringBF.CallPriorityDataSet
			
			Sub New (ByVal dataRow As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityRow)
				m_DataRow = dataRow
				m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.CallPriorityDataSet)
			End Sub
			
			Sub New ()
				Me.m_DataSet = New PhoneMonitoringBF.CallPriorityDataSet()
				Me.m_DataRow = Me.m_DataSet.CallPriority.NewCallPriorityRow()
			End Sub
			
			
			ReadOnly Property CallPriorityDataSet() As PhoneMonitoringBF.CallPriorityDataSet
				Get
					Return m_DataSet
				End Get
			End Property
			
			ReadOnly Property CallPriorityRow() As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityRow
				Get
					Return m_DataRow
				End Get
			End Property
			
			Public Sub Fill (ByVal _CallPriorityID As Long)
				Me.m_DataSet = New PhoneMonitoringBF.CallPriorityDataSet()
				Dim dataAdapter As PhoneMonitoringBF.ICallPriorityDataAdapter = DataAdapterFactoryProxy.Instance.GetCallPriorityDataAdapter()
				dataAdapter.Fill(Me.m_DataSet, _CallPriorityID)
				' Throws if no row was loaded for the ID, since index 0 does not exist then.
				Me.m_DataRow = m_DataSet.CallPriority(0)
			End Sub
			
			Public Sub Update ()
				' A new wrapper's row is detached until it is added here, and the adapter only
				' saves rows in the table.
				If Me.m_DataRow.RowState = System.Data.DataRowState.Detached Then
					Me.m_DataSet.CallPriority.AddCallPriorityRow(m_DataRow)
				End If
				Dim dataAdapter As PhoneMonitoringBF.ICallPriorityDataAdapter = DataAdapterFactoryProxy.Instance.GetCallPriorityDataAdapter()
				dataAdapter.Update(Me.m_DataSet)
				
				' After updating the dataset, the DataRowState is Changed, and the m_DataRow may no longer be attached to any collection
				If Me.m_DataRow.RowState = System.Data.DataRowState.Detached AndAlso Me.m_DataSet.CallPriority.Rows.Count > 0 Then
					' Reached when this row is detached after saving and the table still has at
					' least one row. The wrapper then moves to row 0, whichever record that is.
					Me.m_DataRow = Me.m_DataSet.CallPriority(0)
				End If
			End Sub
			
			Public Sub Delete ()
				If Me.m_DataRow.RowState <> DataRowState.Detached Then
					Me.m_DataRow.Delete()
					' Deleting a row that is only Added detaches it immediately, so only stored
					' rows go through Update as deletions.
					If Me.m_DataRow.RowState <> DataRowState.Detached Then Update()
				End If
			End Sub
			
			Public ReadOnly Property CallPriorityID () As Long
				Get
					Return m_DataRow.CallPriorityID
				End Get
			End Property
			
			Public Property CallPriority () As System.String
				Get
					Return m_DataRow.CallPriority
				End Get
				Set
					m_DataRow.CallPriority = Value
				End Set
			End Property
		End Class
	End Namespace
