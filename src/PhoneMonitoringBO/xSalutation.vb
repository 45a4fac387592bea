' Wraps one salutation row and its dataset as a business object that loads itself by key and saves
' or deletes itself through an adapter from DataAdapterFactoryProxy. A wrapper starts from a given
' row or from a new detached row in its own dataset; Fill swaps in a freshly loaded dataset,
' Update attaches a detached row before saving, and Delete only goes to the store for rows that
' exist there.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class xSalutation

        Private m_DataRow As xSalutationDataSet.xSalutationRow
        Private m_DataSet As xSalutationDataSet

        Public Sub New(ByVal dataRow As xSalutationDataSet.xSalutationRow)
            m_DataRow = dataRow
            ' A detached row from NewxSalutationRow still knows its table, so Update later adds it
            ' there and sends that whole dataset.
            m_DataSet = dataRow.Table.DataSet
        End Sub

        Public Sub New()
            m_DataSet = New xSalutationDataSet
            m_DataRow = m_DataSet.xSalutation.NewxSalutationRow()
        End Sub

        Public ReadOnly Property xSalutationDataSet() As xSalutationDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xSalutationRow() As xSalutationDataSet.xSalutationRow
            Get
                Return m_DataRow
            End Get
        End Property

        ''' <summary>
        ''' Replaces the dataset, so the wrapper stops sharing rows with any collection it came
        ''' from. If the key matches no row, reading row 0 throws, with m_DataSet already empty.
        ''' </summary>
        Public Sub Fill(ByVal _SalutationID As Int64)
            m_DataSet = New xSalutationDataSet
            Dim DA As IxSalutationDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxSalutationDataAdapter()
            DA.Fill(m_DataSet, _SalutationID)
            m_DataRow = m_DataSet.xSalutation(0)
        End Sub

        Public Sub Update()
            ' Attaching on the first Update makes the adapter see the row as an insert.
            If m_DataRow.RowState = DataRowState.Detached Then
                m_DataSet.xSalutation.AddxSalutationRow(m_DataRow)
            End If

            Dim DA As IxSalutationDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxSalutationDataAdapter()
            DA.Update(m_DataSet)
            ' A deletion whose change was accepted leaves the row detached; the wrapper then moves
            ' to the table's first remaining row, if any.
            If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xSalutation.Rows.Count > 0 Then
                m_DataRow = m_DataSet.xSalutation(0)
            End If
        End Sub

        Public Sub Delete()
            If m_DataRow.RowState <> DataRowState.Detached Then
                ' State is read before Delete because deleting an Added row removes it outright,
                ' leaving nothing to send; only a stored row needs the Update round trip.
                Dim wasAdded As Boolean = (m_DataRow.RowState = DataRowState.Added)
                m_DataRow.Delete()
                If Not wasAdded Then
                    Update()
                End If
            End If
        End Sub


        Public ReadOnly Property SalutationID() As Int64
            Get
                Return m_DataRow.SalutationID
            End Get
        End Property

        Public Property SalutationName() As String
            Get
                Return CType(m_DataRow.SalutationName, String)
            End Get
            Set(ByVal Value As String)
                m_DataRow.SalutationName = Value
            End Set
        End Property


    End Class

End Namespace
