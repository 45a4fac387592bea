' Wraps one xAddressTypes row of a vwAddressTypesDataSet and exposes its type ID, name and show
' flag as properties that read and write the row directly. The row comes from an existing table or
' from a fresh private dataset. Loading and saving are not done here.
Imports PhoneMonitoringBF
Namespace PhoneMonitoringBO
Public Class vwAddressTypes
    Private m_DataRow As vwAddressTypesDataSet.xAddressTypesRow
    Private m_DataSet As vwAddressTypesDataSet

    Public Sub New(ByVal dataRow As vwAddressTypesDataSet.xAddressTypesRow)
        m_DataRow = dataRow
        m_DataSet = dataRow.Table.dataSet
    End Sub
    Public Sub New()
        m_DataSet = New vwAddressTypesDataSet
        ' The new row is detached and belongs to this private dataset, so it can be added only to
        ' that dataset's own table.
        m_DataRow = m_DataSet.xAddressTypes.NewxAddressTypesRow
    End Sub
    Public ReadOnly Property vwAddressTypesDataSet() As vwAddressTypesDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    Public ReadOnly Property xAddressTypesRow() As vwAddressTypesDataSet.xAddressTypesRow
        Get
            Return m_DataRow
        End Get
    End Property
    Public Sub Remove()
        ' Changes only the row in memory: a saved row is marked Deleted, and a row added since the
        ' last save leaves its table.
        m_DataRow.Delete()
    End Sub

    Public Property AddressTypeID() As Int64
        Get
            Return m_DataRow.AddressTypeID
        End Get
        Set(ByVal value As Int64)
            m_DataRow.AddressTypeID = value
        End Set
    End Property
    Public Property AddressTypeName() As String
        Get
            Return m_DataRow.AddressTypeName
        End Get
        Set(ByVal value As String)
            m_DataRow.AddressTypeName = value
        End Set
    End Property
    Public Property AddressTypeShow() As Boolean
        Get
            Return m_DataRow.AddressTypeShow
        End Get
        Set(ByVal value As Boolean)
            m_DataRow.AddressTypeShow = value
        End Set
    End Property
End Class
End Namespace
