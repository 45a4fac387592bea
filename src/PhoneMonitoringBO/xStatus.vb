' Wraps one status row and its dataset as a business object that loads by key and saves or deletes
' itself through an adapter from DataAdapterFactoryProxy. It begins from a given row or a new
' detached row in its own dataset; Fill installs a freshly loaded dataset, Update attaches a
' detached row before saving, and Delete goes to the store only for rows already stored.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class xStatus

        Private m_DataRow As xStatusDataSet.xStatusRow
        Private m_DataSet As xStatusDataSet

        Public Sub New(ByVal dataRow As xStatusDataSet.xStatusRow)
            m_DataRow = dataRow
            ' A detached row still has its table, so this dataset is the one Update later adds the
            ' row to and sends in full.
            m_DataSet = dataRow.Table.DataSet
        End Sub

        Public Sub New()
            m_DataSet = New xStatusDataSet
            m_DataRow = m_DataSet.xStatus.NewxStatusRow()
        End Sub

        Public ReadOnly Property xStatusDataSet() As xStatusDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xStatusRow() As xStatusDataSet.xStatusRow
            Get
                Return m_DataRow
            End Get
        End Property

        ''' <summary>
        ''' The dataset is replaced, so the wrapper no longer shares rows with a collection. When no
        ''' row matches, reading row 0 throws, with the new empty dataset already in place.
        ''' </summary>
        Public Sub Fill(ByVal _StatusID As Int64)
            m_DataSet = New xStatusDataSet
            Dim DA As IxStatusDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatusDataAdapter()
            DA.Fill(m_DataSet, _StatusID)
            m_DataRow = m_DataSet.xStatus(0)
        End Sub

        Public Sub Update()
            ' Attaching a detached row on its first save makes the adapter insert it.
            If m_DataRow.RowState = DataRowState.Detached Then
                m_DataSet.xStatus.AddxStatusRow(m_DataRow)
            End If

            Dim DA As IxStatusDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatusDataAdapter()
            DA.Update(m_DataSet)
            ' The wrapper moves to the remaining row only when exactly one is left after a saved
            ' deletion; otherwise m_DataRow stays on the detached row.
            If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xStatus.Rows.Count = 1 Then
                m_DataRow = m_DataSet.xStatus(0)
            End If
        End Sub

        Public Sub Delete()
            If m_DataRow.RowState <> DataRowState.Detached Then
                m_DataRow.Delete()
                ' Delete on an Added row removes it and leaves it Detached, so this check
                ' separates a never-saved row, needing no save, from a stored row now marked
                ' Deleted.
                If m_DataRow.RowState <> DataRowState.Detached Then
                    Update()
                End If
            End If
        End Sub


        Public ReadOnly Property StatusID() As Int64
            Get
                Return m_DataRow.StatusID
            End Get
        End Property

        Public Property StatusName() As String
            Get
                Return CType(m_DataRow.StatusName, String)
            End Get
            Set(ByVal Value As String)
                m_DataRow.StatusName = Value
            End Set
        End Property


    End Class

End Namespace
