Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwAllUserStatsDataAdapter

        ''' <summary>
        ''' Returns the number of records matching the last query parameters.
        ''' </summary>
        ''' <returns>The number of records matching the query.</returns>
        ''' <remarks>In a scenario where there is a large number of records, this method allows you to 
        ''' know the total number of records before calling FillPage.</remarks>
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' This adapter takes no search values and has no Filter, so callers cannot narrow the
        ''' result through this contract; FillPage and the parameterless GetRecordCount are the only
        ''' sizing tools.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwAllUserStatsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwAllUserStatsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer


    End Interface 'IvwAllUserStatsDataAdapter 
End Namespace
