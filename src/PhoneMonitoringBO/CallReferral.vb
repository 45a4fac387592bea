' Wraps one CallReferral row and loads, saves or deletes it through the adapter from
' DataAdapterFactoryProxy. The row and its dataset are the shared state. Fill replaces both,
' Update first adds a detached row to its table, and Delete marks the row and saves unless the row
' was never stored.
Namespace PhoneMonitoringBO
Public Class CallReferral
    Private m_DataRow As PhoneMonitoringBF.CallReferralDataSet.CallReferralRow
    Private m_DataSet As PhoneMonitoringBF.CallReferralDataSet
    ''' <summary>
    ''' Shares the row's dataset, so a row from a collection's NewCallReferral is saved together
    ''' with every other pending change in that collection.
    ''' </summary>
    Sub New(ByVal dataRow As PhoneMonitoringBF.CallReferralDataSet.CallReferralRow)
        m_DataRow = dataRow
        m_DataSet = dataRow.Table.DataSet
    End Sub
    Sub New()
        m_DataSet = New PhoneMonitoringBF.CallReferralDataSet
        m_DataRow = m_DataSet.CallReferral.NewCallReferralRow
    End Sub
    ReadOnly Property CallReferralDataSet() As PhoneMonitoringBF.CallReferralDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    ReadOnly Property CallReferralRow() As PhoneMonitoringBF.CallReferralDataSet.CallReferralRow
        Get
            Return m_DataRow
        End Get
    End Property
    ''' <summary>
    ''' Drops the old dataset and any unsaved edits; if the adapter loads no row, indexing row 0
    ''' fails.
    ''' </summary>
    Sub Fill(ByVal _CallReferralID As Int64)
        m_DataSet = New PhoneMonitoringBF.CallReferralDataSet
        DataAdapterFactoryProxy.Instance.GetCallReferralDataAdapter.Fill(m_DataSet, _CallReferralID)
        m_DataRow = m_DataSet.CallReferral(0)
    End Sub
    Sub Update()
        If m_DataRow.RowState = DataRowState.Detached Then m_DataSet.CallReferral.AddCallReferralRow(m_DataRow)
        ' Read before the save, because a saved delete also leaves the row detached and would
        ' otherwise look like the rebind case below.
        Dim deleting As Boolean = m_DataRow.RowState = DataRowState.Deleted
        DataAdapterFactoryProxy.Instance.GetCallReferralDataAdapter.Update(m_DataSet)
        ' The row is rebound only when the save took it out of the table other than by a delete.
        ' When the save leaves the table empty, or after a delete, the old row is kept.
        If Not deleting AndAlso m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.CallReferral.Rows.Count > 0 Then m_DataRow = m_DataSet.CallReferral(0)
    End Sub
    Sub Delete()
        If m_DataRow.RowState <> DataRowState.Detached Then
            m_DataRow.Delete()
            ' Deleting a row that was added but never saved detaches it, so no save follows.
            If m_DataRow.RowState <> DataRowState.Detached Then Update()
        End If
    End Sub
    ReadOnly Property CallReferralID() As System.Int64
        Get
            Return m_DataRow.CallReferralID
        End Get
    End Property
    Property CallReferralSource() As System.String
        Get
            Return m_DataRow.CallReferralSource
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.CallReferralSource = Value
        End Set
    End Property

End Class
End Namespace
