Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxPostcodesDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' Paging needs xPostcodesDataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxAddressesDataAdapter has a FillByPostcodeID that returns Integer and
        ''' sits beside a count and a paged fill by postcode.
        ''' </summary>
        Function FillByPostcodeID(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Boolean
        Function Fill(ByVal dataSet As xPostcodesDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByPostcodeID above and differs only by name; this
        ''' one returns Integer.
        ''' </summary>
        Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Integer
    End Interface 'IxPostcodesDataAdapter

End Namespace
