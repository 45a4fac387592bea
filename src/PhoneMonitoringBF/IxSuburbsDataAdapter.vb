Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxSuburbsDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' Paging needs xSuburbsDataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' This is the only fill that takes a plain DataSet.
        ''' </summary>
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxAddressesDataAdapter.FillBySuburbID returns Integer and fills
        ''' xAddressesDataSet.
        ''' </summary>
        Function FillBySuburbID(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Boolean
        Function Fill(ByVal dataSet As xSuburbsDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillBySuburbID above but returns Integer.
        ''' </summary>
        Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Integer
    End Interface 'IxSuburbsDataAdapter

End Namespace
