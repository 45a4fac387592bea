' Wraps one CallStatusRow of a typed CallStatusDataSet so callers read and write a call status
' through properties instead of through the row. The row comes from a caller's dataset, from a
' fresh empty dataset, or from Fill, which swaps in a dataset loaded by ID. Update and Delete then
' hand the whole dataset to the adapter from DataAdapterFactoryProxy, and edits stay only in
' memory until then.
Option Strict On
Option Explicit On

Imports System

Namespace PhoneMonitoringBO

	Public Class CallStatus

#Region "Member Variables"

Private m_DataRow As PhoneMonitoringBF.CallStatusDataSet.CallStatusRow
Private m_DataSet As PhoneMonitoringBF.CallStatusDataSet

#End Region

#Region "Constructors"

Public Sub New (ByVal dataRow As PhoneMonitoringBF.CallStatusDataSet.CallStatusRow)
            m_DataRow = dataRow
            ' Shares the caller's dataset, so a later Update sends every pending change in it, not
            ' only this row.
            m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.CallStatusDataSet)
End Sub

Public Sub New ()
			m_DataSet = New PhoneMonitoringBF.CallStatusDataSet
			m_DataRow = m_DataSet.CallStatus.NewCallStatusRow
End Sub

#End Region

		Public ReadOnly Property CallStatusDataSet() As PhoneMonitoringBF.CallStatusDataSet
				Get
					Return m_DataSet
				End Get
		End Property

		Public ReadOnly Property CallStatusRow() As PhoneMonitoringBF.CallStatusDataSet.CallStatusRow
				Get
					Return m_DataRow
				End Get
		End Property

		Public Sub Fill(ByVal _CallStatusID As Long)
			m_DataSet = New PhoneMonitoringBF.CallStatusDataSet
			DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter().Fill(m_DataSet, _CallStatusID)
			' Fill discards the previous dataset and row, and if the adapter loads no row, index 0
			' throws.
			m_DataRow = m_DataSet.CallStatus(0)
		End Sub

		''' <summary>
		''' A row from New() is detached and must join the table before the adapter can see it.
		''' Afterwards, if m_DataRow has left the table, it points at the table's first row, when one exists.
		''' </summary>
		Public Sub Update()
			If m_DataRow.RowState = DataRowState.Detached Then
				m_DataSet.CallStatus.AddCallStatusRow(m_DataRow)
			End If
			DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter().Update(m_DataSet)
			If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.CallStatus.Rows.Count > 0 Then
				m_DataRow = m_DataSet.CallStatus(0)
			End If
		End Sub

Public Sub Delete()

	If Not m_DataRow.RowState = DataRowState.Detached Then
		m_DataRow.Delete()
		' Deleting a never-saved Added row removes it outright and leaves it Detached. Update()
		' would add it back, so the adapter is called directly instead.
		If m_DataRow.RowState = DataRowState.Detached Then
			DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter().Update(m_DataSet)
		Else
			Update()
		End If
	End If

End Sub

Public ReadOnly Property CallStatusID() As Long
		Get
        Return m_DataRow.CallStatusID
		End Get
End Property

Public Property CallStatus() As String
		Get
        Return m_DataRow.CallStatus
		End Get
		Set
        m_DataRow.CallStatus = value
		End Set
End Property

End Class

End Namespace
