' Wraps one defaults row of a typed xDefaults dataset, with DefaultKey and DefaultValue editable
' and DefaultID read-only. Fill loads one record into a new dataset and binds to its first row;
' Update attaches a detached row and sends the dataset's pending changes through the adapter from
' DataAdapterFactoryProxy. Delete decides from the row's state before deleting whether storage
' needs an Update.
Option Strict On
Option Explicit On

Namespace PhoneMonitoringBO
    Public Class xDefaults

        Private m_DataRow As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsRow
        Private m_DataSet As PhoneMonitoringBF.xDefaultsDataSet

        Public Sub New(ByVal dataRow As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsRow)

            m_DataRow = dataRow
            m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.xDefaultsDataSet)

        End Sub

        Public Sub New()

            'create new dataset
            m_DataSet = New PhoneMonitoringBF.xDefaultsDataSet()
            'create new row
            m_DataRow = m_DataSet.xDefaults.NewxDefaultsRow()

        End Sub

        Public ReadOnly Property xDefaultsDataSet As PhoneMonitoringBF.xDefaultsDataSet

            Get
                Return m_DataSet
            End Get

        End Property

        Public ReadOnly Property xDefaultsRow As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsRow

            Get
                Return m_DataRow
            End Get

        End Property

        ''' <summary>
        ''' An empty result leaves no row 0, so the read after loading throws.
        ''' </summary>
        Public Sub Fill(ByVal _DefaultID As Long)

            'Re-create dataset
            m_DataSet = New PhoneMonitoringBF.xDefaultsDataSet()
            'Load dataset
            DataAdapterFactoryProxy.Instance.GetxDefaultsDataAdapter().Fill(m_DataSet, _DefaultID)
            'Assign the row from the dataset to data row
            m_DataRow = m_DataSet.xDefaults(0)

        End Sub


        Public Sub Update()

            If m_DataRow.RowState = DataRowState.Detached Then
                'add the row to the dataset
                m_DataSet.xDefaults.AddxDefaultsRow(m_DataRow)
            End If

            'Update the database (all changes) through database adapter from the dataset
            DataAdapterFactoryProxy.Instance.GetxDefaultsDataAdapter().Update(m_DataSet)

            'Reload the row from the dataset
            If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xDefaults.Rows.Count > 0 Then
                ' Rebinds to the first remaining row once the current row has been removed, as
                ' happens after a stored row's delete is accepted.
                m_DataRow = m_DataSet.xDefaults(0)
            End If

        End Sub

        Public Sub Delete()

            If Not m_DataRow.RowState = DataRowState.Detached Then
                ' The state is captured before Delete because deleting an Added row detaches it,
                ' after which it could no longer be told from a never-added row. Such a row was
                ' never stored, so no Update follows; for an Unchanged or Modified row, Update
                ' sends the delete.
                Dim wasAdded As Boolean = (m_DataRow.RowState = DataRowState.Added)
                'Delete the row
                m_DataRow.Delete()
                'Update
                If Not wasAdded Then Update()
            End If

        End Sub

        Public ReadOnly Property DefaultID() As Long
            Get
                Return m_DataRow.DefaultID
            End Get
        End Property

        Public Property DefaultKey() As String
            Get
                Return m_DataRow.DefaultKey
            End Get
            Set(ByVal Value As String)
                m_DataRow.DefaultKey = Value
            End Set
        End Property


        Public Property DefaultValue() As String
            Get
                Return m_DataRow.DefaultValue
            End Get
            Set(ByVal Value As String)
                m_DataRow.DefaultValue = Value
            End Set
        End Property


    End Class

End Namespace
