	' Wraps one CallEnquiryType row so callers can read and set its columns as properties and save
	' it through the adapter from DataAdapterFactoryProxy. The wrapper either shares an existing
	' row and that row's data set, or owns a new data set with a new row that is still detached.
	' Fill replaces both with the row loaded by ID. Update and Delete send the whole data set to
	' the adapter.
	Namespace PhoneMonitoringBO
		Public Class CallEnquiryType
			
			Private m_DataRow As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeRow
			Private m_DataSet As PhoneMonitoringBF.CallEnquiryTypeDataSet
			
			Sub New (ByVal dataRow As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeRow)
				m_DataRow = dataRow
				m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.CallEnquiryTypeDataSet)
			End Sub
			
			Sub New ()
				Me.m_DataSet = New PhoneMonitoringBF.CallEnquiryTypeDataSet()
				Me.m_DataRow = Me.m_DataSet.CallEnquiryType.NewCallEnquiryTypeRow()
			End Sub
			
			
			ReadOnly Property CallEnquiryTypeDataSet() As PhoneMonitoringBF.CallEnquiryTypeDataSet
				Get
					Return m_DataSet
				End Get
			End Property
			
			ReadOnly Property CallEnquiryTypeRow() As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeRow
				Get
					Return m_DataRow
				End Get
			End Property
			
			Public Sub Fill (ByVal _CallEnquiryTypeID As Long)
				Me.m_DataSet = New PhoneMonitoringBF.CallEnquiryTypeDataSet()
				Dim dataAdapter As PhoneMonitoringBF.ICallEnquiryTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetCallEnquiryTypeDataAdapter()
				dataAdapter.Fill(Me.m_DataSet, _CallEnquiryTypeID)
				' Throws when nothing was loaded for the ID, because the table then has no row 0.
				Me.m_DataRow = m_DataSet.CallEnquiryType(0)
			End Sub
			
			Public Sub Update ()
				' A row from the parameterless constructor stays detached until this point, and
				' the adapter only sees rows that are in the table.
				If Me.m_DataRow.RowState = System.Data.DataRowState.Detached Then
					Me.m_DataSet.CallEnquiryType.AddCallEnquiryTypeRow(m_DataRow)
				End If
				Dim dataAdapter As PhoneMonitoringBF.ICallEnquiryTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetCallEnquiryTypeDataAdapter()
				dataAdapter.Update(Me.m_DataSet)
				
				' After updating the dataset, the DataRowState is Changed, and the m_DataRow may no longer be attached to any collection
				If Me.m_DataRow.RowState = System.Data.DataRowState.Detached AndAlso Me.m_DataSet.CallEnquiryType.Rows.Count > 0 Then
					Me.m_DataRow = Me.m_DataSet.CallEnquiryType(0)
				End If
			End Sub
			
			Public Sub Delete ()
				If Me.m_DataRow.RowState <> DataRowState.Detached Then
					Me.m_DataRow.Delete()
					' Deleting a row that is only Added detaches it at once, so only rows that
					' were already saved reach Update as deletions.
					If Me.m_DataRow.RowState <> DataRowState.Detached Then Update()
				End If
			End Sub
			
			Public ReadOnly Property CallEnquiryTypeID () As Long
				Get
					Return m_DataRow.CallEnquiryTypeID
				End Get
			End Property
			
			Public Property CallEnquiryType () As System.String
				Get
					Return m_DataRow.CallEnquiryType
				End Get
				Set
					m_DataRow.CallEnquiryType = Value
				End Set
			End Property
		End Class
	End Namespace
