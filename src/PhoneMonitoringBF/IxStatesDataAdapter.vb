Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxStatesDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' No overload pages a plain DataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxAddressesDataAdapter.FillByStateID returns Integer.
        ''' </summary>
        Function FillByStateID(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Boolean
        Function Fill(ByVal dataSet As xStatesDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByStateID above but returns Integer rather than
        ''' Boolean.
        ''' </summary>
        Function Fill(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Integer
    End Interface 'IxStatesDataAdapter

End Namespace
