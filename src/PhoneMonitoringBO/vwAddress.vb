' Wraps one xAddresses row of a vwAddressDataSet and exposes its address columns as properties
' that read or write that row. The row comes from an existing table, such as one a
' vwAddressCollection filled, or from a new private dataset made by the parameterless constructor.
' Nothing here loads or saves data. Edits and Remove change only the in-memory row, and storing
' them is left to whoever holds the dataset.
Imports PhoneMonitoringBF
Namespace PhoneMonitoringBO
Public Class vwAddress
    Private m_DataRow As vwAddressDataSet.xAddressesRow
    Private m_DataSet As vwAddressDataSet

    Public Sub New(ByVal dataRow As vwAddressDataSet.xAddressesRow)
        m_DataRow = dataRow
        ' DataRow.Table still names the creating table for a detached row, so a wrapper over a new
        ' row also finds its dataset.
        m_DataSet = dataRow.Table.dataSet
    End Sub
    Public Sub New()
        m_DataSet = New vwAddressDataSet
        ' This row belongs to a private dataset, so adding it to another table, such as a
        ' vwAddressCollection's, throws.
        m_DataRow = m_DataSet.xAddresses.NewxAddressesRow
    End Sub
    Public ReadOnly Property vwAddressDataSet() As vwAddressDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    Public ReadOnly Property xAddressesRow() As vwAddressDataSet.xAddressesRow
        Get
            Return m_DataRow
        End Get
    End Property
    Public Sub Remove()
        ' A saved row is marked Deleted and stays in its table, while a row added since the last
        ' save is removed at once.
        m_DataRow.Delete()
    End Sub

    Public Property AddressID() As Int64
        Get
            Return m_DataRow.AddressID
        End Get
        Set(ByVal value As Int64)
            m_DataRow.AddressID = value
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
    Public Property AddressLine1() As String
        Get
            Return m_DataRow.AddressLine1
        End Get
        Set(ByVal value As String)
            m_DataRow.AddressLine1 = value
        End Set
    End Property
    Public Property AddressLine2() As String
        Get
            Return m_DataRow.AddressLine2
        End Get
        Set(ByVal value As String)
            m_DataRow.AddressLine2 = value
        End Set
    End Property
    Public Property SuburbName() As String
        Get
            Return m_DataRow.SuburbName
        End Get
        Set(ByVal value As String)
            m_DataRow.SuburbName = value
        End Set
    End Property
    Public Property PostcodeNumber() As String
        Get
            Return m_DataRow.PostcodeNumber
        End Get
        Set(ByVal value As String)
            m_DataRow.PostcodeNumber = value
        End Set
    End Property
    Public Property StateName() As String
        Get
            Return m_DataRow.StateName
        End Get
        Set(ByVal value As String)
            m_DataRow.StateName = value
        End Set
    End Property
    Public Property CountryName() As String
        Get
            Return m_DataRow.CountryName
        End Get
        Set(ByVal value As String)
            m_DataRow.CountryName = value
        End Set
    End Property
    ''' <summary>
    ''' The type ID and AddressTypeName are separate columns of this row, so setting one leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property AddressTypeID() As Int64
        Get
            Return m_DataRow.AddressTypeID
        End Get
        Set(ByVal value As Int64)
            m_DataRow.AddressTypeID = value
        End Set
    End Property
End Class
End Namespace
