' Wraps one state row and its dataset as a business object that loads by key and saves or deletes
' itself through an adapter from DataAdapterFactoryProxy. It starts from a supplied row or a new
' detached row in its own dataset; Fill replaces the dataset, Update attaches a detached row
' before saving, and Delete sends only deletions of stored rows.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class xStates

        Private m_DataRow As xStatesDataSet.xStatesRow
        Private m_DataSet As xStatesDataSet

        Public Sub New(ByVal dataRow As xStatesDataSet.xStatesRow)
            m_DataRow = dataRow
            ' Even a detached row knows its table, so the dataset found here is the one Update
            ' later adds it to and sends.
            m_DataSet = dataRow.Table.DataSet
        End Sub

        Public Sub New()
            m_DataSet = New xStatesDataSet
            m_DataRow = m_DataSet.xStates.NewxStatesRow()
        End Sub

        Public ReadOnly Property xStatesDataSet() As xStatesDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xStatesRow() As xStatesDataSet.xStatesRow
            Get
                Return m_DataRow
            End Get
        End Property

        ''' <summary>
        ''' Swaps in a new dataset, breaking any sharing with a collection. A key that matches no
        ''' row makes reading row 0 throw, after m_DataSet is already replaced.
        ''' </summary>
        Public Sub Fill(ByVal _StateID As Int64)
            m_DataSet = New xStatesDataSet
            Dim DA As IxStatesDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatesDataAdapter()
            DA.Fill(m_DataSet, _StateID)
            m_DataRow = m_DataSet.xStates(0)
        End Sub

        Public Sub Update()
            ' Attaching on the first save makes the adapter treat the row as an insert.
            If m_DataRow.RowState = DataRowState.Detached Then
                m_DataSet.xStates.AddxStatesRow(m_DataRow)
            End If

            Dim DA As IxStatesDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatesDataAdapter()
            DA.Update(m_DataSet)
            ' Only when exactly one row remains is the wrapper moved onto it; with none or
            ' several, m_DataRow stays on the detached row.
            If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xStates.Rows.Count = 1 Then
                m_DataRow = m_DataSet.xStates(0)
            End If
        End Sub

        Public Sub Delete()
            If m_DataRow.RowState <> DataRowState.Detached Then
                m_DataRow.Delete()
                ' Deleting an Added row removes it and leaves it Detached, so this check tells a
                ' never-saved row, with nothing to send, from a stored row now marked Deleted.
                If m_DataRow.RowState <> DataRowState.Detached Then
                    Update()
                End If
            End If
        End Sub


        Public ReadOnly Property StateID() As Int64
            Get
                Return m_DataRow.StateID
            End Get
        End Property

        Public Property StateName() As String
            Get
                Return CType(m_DataRow.StateName, String)
            End Get
            Set(ByVal Value As String)
                m_DataRow.StateName = Value
            End Set
        End Property


    End Class

End Namespace
