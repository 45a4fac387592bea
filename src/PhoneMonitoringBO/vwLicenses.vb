' vwLicenses wraps one typed xLicenses row and reads and writes its key and value straight through
' it. It can wrap a row that already sits in a vwLicensesDataSet. It can also create its own
' dataset and a new row shaped by that dataset's table.
Namespace PhoneMonitoringBO
Public Class vwLicenses

    Private m_DataRow As PhoneMonitoringBF.vwLicensesDataSet.xLicensesRow
    Private m_DataSet As PhoneMonitoringBF.vwLicensesDataSet

    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwLicensesDataSet.xLicensesRow)
        m_DataRow = dataRow
        ' The row's table must belong to a vwLicensesDataSet, otherwise DirectCast throws.
        m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.vwLicensesDataSet)
    End Sub
    
    Public Sub New()
        
        m_DataSet = New PhoneMonitoringBF.vwLicensesDataSet
        ' The row has the table's columns but is not added to the table.
        m_DataRow = m_DataSet.xLicenses.NewxLicensesRow()
    End Sub
    
    Public ReadOnly Property vwLicensesDataSet() As PhoneMonitoringBF.vwLicensesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xLicensesRow() As PhoneMonitoringBF.vwLicensesDataSet.xLicensesRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Remove()
        ' Marks the row Deleted, and the wrapper still refers to it afterwards.
        m_DataRow.Delete()
    End Sub
    
    Public Property LicenseKey() As String
        Get
            Return m_DataRow.LicenseKey
        End Get
        Set(ByVal Value As String)
            m_DataRow.LicenseKey = Value
        End Set
    End Property
    
    Public Property LicenseValue() As String
        Get
            Return m_DataRow.LicenseValue
        End Get
        Set(ByVal Value As String)
            m_DataRow.LicenseValue = Value
        End Set
    End Property
    
End Class
End Namespace
