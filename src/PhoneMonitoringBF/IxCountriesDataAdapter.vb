Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxCountriesDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxAddressesDataAdapter.FillByCountryID, the fill by this key on another
        ''' table, returns Integer.
        ''' </summary>
        Function FillByCountryID(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Boolean
        Function Fill(ByVal dataSet As xCountriesDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByCountryID above but returns Integer, so only the
        ''' method name chooses between the two.
        ''' </summary>
        Function Fill(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Integer
    End Interface 'IxCountriesDataAdapter

End Namespace
