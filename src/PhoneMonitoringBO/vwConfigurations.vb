' Wraps one row of a typed configurations table, exposing its key, value and PC columns as
' properties that read and write that row directly. The wrapper either adopts a row given to it,
' together with that row's data set, or builds its own data set and a new row for it.
Imports System

Namespace PhoneMonitoringBO

Public Class vwConfigurations

#Region "Constructors"
    ''' <summary>
    ''' Creates a new ConfigurationsCollection using the specified DataRow
    ''' </summary>
    Private m_DataRow As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsRow
    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsRow)
        m_DataRow = dataRow

        ' The data set is taken from the row's table, so the row must already belong to a table in
        ' a vwConfigurationsDataSet.
        m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwConfigurationsDataSet)
    End Sub

    ''' <summary>
    ''' Creates a new Configurations
    ''' </summary>
    Public Sub New()
        m_DataSet = New PhoneMonitoringBF.vwConfigurationsDataSet
        ' The row is created for the new set's table; this constructor does not add it to the
        ' table's rows.
        m_DataRow = m_DataSet.xConfigurations.NewxConfigurationsRow
    End Sub
#End Region

#Region "Public Properties"
    Private m_DataSet As PhoneMonitoringBF.vwConfigurationsDataSet

    Public ReadOnly Property vwConfigurationsDataSet() As PhoneMonitoringBF.vwConfigurationsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xConfigurationsRow() As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsRow
        Get
            Return m_DataRow
        End Get
    End Property
#End Region

#Region "Inherited from DataRow"
    Public Sub Remove()
        ' Deletes the shared row, so any collection holding it sees the change.
        m_DataRow.Delete()
    End Sub
#End Region

#Region "Columns"
    ''' <summary>
    ''' Set/get the value for the property ConfigurationKey
    ''' </summary>
    Public Property ConfigurationKey() As String
        Get
            Return m_DataRow.ConfigurationKey
        End Get
        Set(ByVal Value As String)
            ' Writes straight into the row, with no copy kept in the wrapper.
            m_DataRow.ConfigurationKey = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ConfigurationValue
    ''' </summary>
    Public Property ConfigurationValue() As String
        Get
            Return m_DataRow.ConfigurationValue
        End Get
        Set(ByVal Value As String)
            m_DataRow.ConfigurationValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ConfigurationPC
    ''' </summary>
    Public Property ConfigurationPC() As String
        Get
            Return m_DataRow.ConfigurationPC
        End Get
        Set(ByVal Value As String)
            m_DataRow.ConfigurationPC = Value
        End Set
    End Property
#End Region
End Class

End Namespace
