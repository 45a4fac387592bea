Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxLicenseServerDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' Paging takes only the typed set.
        ''' </summary>
        Function FillPage(ByVal dataSet As xLicenseServerDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' The key is a String, like configurationKey and licenseKey in the other two interfaces
        ''' keyed by text, rather than a Long ID.
        ''' </summary>
        Function FillByLicenseServerKey(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Boolean
        Function Fill(ByVal dataSet As xLicenseServerDataSet) As Integer
        ''' <summary>
        ''' Has the same parameters as FillByLicenseServerKey but returns Integer instead of
        ''' Boolean.
        ''' </summary>
        Function Fill(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Integer
    End Interface 'IxLicenseServerDataAdapter

End Namespace
