Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxLicensesDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' This is the only fill that takes a plain DataSet.
        ''' </summary>
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Takes the key as a String, as IxConfigurationsDataAdapter and IxLicenseServerDataAdapter
        ''' do. It returns Boolean, while the Fill with the same key returns Integer.
        ''' </summary>
        Function FillByLicenseKey(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Boolean
        Function Fill(ByVal dataSet As xLicensesDataSet) As Integer
        Function Fill(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Integer
    End Interface 'IxLicensesDataAdapter

End Namespace
