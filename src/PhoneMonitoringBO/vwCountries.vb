Imports System

Namespace PhoneMonitoringBO

''' <summary>
''' Wraps one typed country row. Reads and writes go straight to the row, so changes are held as
''' pending edits in its DataSet.
''' </summary>
Public Class vwCountries

#Region "Constructors"
    ''' <summary>
    ''' Creates a new CountrysList using the specified DataRow
    ''' </summary>
    Private m_DataRow As PhoneMonitoringBF.vwCountriesDataSet.xCountriesRow
    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwCountriesDataSet.xCountriesRow)
        m_DataRow = dataRow

        ' The row's table must belong to a vwCountriesDataSet. Any other DataSet type makes this
        ' cast throw, and a table outside any DataSet leaves m_DataSet Nothing.
        m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwCountriesDataSet)
    End Sub

    ''' <summary>
    ''' Creates a new CountriesCollection
    ''' </summary>
    Public Sub New()
        m_DataSet = New PhoneMonitoringBF.vwCountriesDataSet
        ' The row is created detached and is in no table's Rows until added.
        m_DataRow = m_DataSet.xCountries.NewxCountriesRow
    End Sub
#End Region

#Region "Public Properties"
    Private m_DataSet As PhoneMonitoringBF.vwCountriesDataSet

    Public ReadOnly Property vwCountriesDataSet() As PhoneMonitoringBF.vwCountriesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xCountriesRow() As PhoneMonitoringBF.vwCountriesDataSet.xCountriesRow
        Get
            Return m_DataRow
        End Get
    End Property
#End Region

#Region "Inherited from DataRow"
    Public Sub Remove()
        m_DataRow.Delete()
    End Sub
#End Region

#Region "Columns"
    ''' <summary>
    ''' Set/get the value for the property CountryID
    ''' </summary>
    Public Property CountryID() As Long
        Get
            Return m_DataRow.CountryID
        End Get
        Set(ByVal Value As Long)
            m_DataRow.CountryID = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property CountryCode
    ''' </summary>
    Public Property CountryCode() As String
        Get
            Return m_DataRow.CountryCode
        End Get
        Set(ByVal Value As String)
            m_DataRow.CountryCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property CountryName
    ''' </summary>
    Public Property CountryName() As String
        Get
            Return m_DataRow.CountryName
        End Get
        Set(ByVal Value As String)
            m_DataRow.CountryName = Value
        End Set
    End Property
#End Region

End Class

End Namespace
