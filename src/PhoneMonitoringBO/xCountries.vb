' Wraps one country row of a typed xCountries dataset, exposing CountryCode and CountryName as
' editable properties and CountryID as read-only. Fill replaces the dataset with a freshly loaded
' one and binds to its first row, Update attaches a detached row and sends all pending changes
' through the adapter, and Delete marks the row and calls Update only when it was already stored.
Option Strict On
Option Explicit On

Namespace PhoneMonitoringBO
    Public Class xCountries

        Private m_DataRow As PhoneMonitoringBF.xCountriesDataSet.xCountriesRow
        Private m_DataSet As PhoneMonitoringBF.xCountriesDataSet

        Public Sub New(ByVal dataRow As PhoneMonitoringBF.xCountriesDataSet.xCountriesRow)

            m_DataRow = dataRow
            m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.xCountriesDataSet)

        End Sub

        Public Sub New()

            'create new dataset
            m_DataSet = New PhoneMonitoringBF.xCountriesDataSet()
            'create new row
            m_DataRow = m_DataSet.xCountries.NewxCountriesRow()

        End Sub

        Public ReadOnly Property xCountriesDataSet As PhoneMonitoringBF.xCountriesDataSet

            Get
                Return m_DataSet
            End Get

        End Property

        Public ReadOnly Property xCountriesRow As PhoneMonitoringBF.xCountriesDataSet.xCountriesRow

            Get
                Return m_DataRow
            End Get

        End Property

        ''' <summary>
        ''' If the adapter loads no row, index 0 does not exist and the read throws; any earlier
        ''' dataset is simply dropped.
        ''' </summary>
        Public Sub Fill(ByVal _CountryID As Long)

            'Re-create dataset
            m_DataSet = New PhoneMonitoringBF.xCountriesDataSet()
            'Load dataset
            DataAdapterFactoryProxy.Instance.GetxCountriesDataAdapter().Fill(m_DataSet, _CountryID)
            'Assign the row from the dataset to data row
            m_DataRow = m_DataSet.xCountries(0)

        End Sub


        Public Sub Update()

            ' A row from the default constructor is detached, so it is added here to be sent as an
            ' insert.
            If m_DataRow.RowState = DataRowState.Detached Then
                'add the row to the dataset
                m_DataSet.xCountries.AddxCountriesRow(m_DataRow)
            End If

            'Update the database (all changes) through database adapter from the dataset
            DataAdapterFactoryProxy.Instance.GetxCountriesDataAdapter().Update(m_DataSet)

            'Reload the row from the dataset
            If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xCountries.Rows.Count > 0 Then
                ' After a stored row has been deleted and its change accepted it is detached, so
                ' the wrapper moves to the first row left, if any.
                m_DataRow = m_DataSet.xCountries(0)
            End If

        End Sub

        Public Sub Delete()

            ' Delete on an Added row removes it and leaves it detached, so Update is skipped; a
            ' stored row becomes Deleted and Update sends the delete.
            If Not m_DataRow.RowState = DataRowState.Detached Then
                'Delete the row
                m_DataRow.Delete()
                'Update
                If Not m_DataRow.RowState = DataRowState.Detached Then
                    Update()
                End If
            End If

        End Sub

        Public ReadOnly Property CountryID() As Long
            Get
                Return m_DataRow.CountryID
            End Get
        End Property

        Public Property CountryCode() As String
            Get
                Return m_DataRow.CountryCode
            End Get
            Set(ByVal Value As String)
                m_DataRow.CountryCode = Value
            End Set
        End Property


        Public Property CountryName() As String
            Get
                Return m_DataRow.CountryName
            End Get
            Set(ByVal Value As String)
                m_DataRow.CountryName = Value
            End Set
        End Property


    End Class

End Namespace
