Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxDefaultsDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' There is no FillPage for a plain DataSet, so paging needs xDefaultsDataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean, while the Fill with the same defaultID returns Integer. No other
        ''' interface here has a member of this name.
        ''' </summary>
        Function FillByDefaultID(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Boolean
        Function Fill(ByVal dataSet As xDefaultsDataSet) As Integer
        Function Fill(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Integer
    End Interface 'IxDefaultsDataAdapter

End Namespace
