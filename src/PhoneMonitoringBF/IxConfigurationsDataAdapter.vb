Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxConfigurationsDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' There is no FillPage for a plain DataSet, so paging needs xConfigurationsDataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' The key is a String here, as in IxLicenseServerDataAdapter and IxLicensesDataAdapter;
        ''' every other own-key lookup in these interfaces takes a Long.
        ''' </summary>
        Function FillByConfigurationKey(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Boolean
        Function Fill(ByVal dataSet As xConfigurationsDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByConfigurationKey but returns Integer rather than
        ''' Boolean.
        ''' </summary>
        Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Integer
    End Interface 'IxConfigurationsDataAdapter

End Namespace
