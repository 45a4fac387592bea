Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxStatusDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' Paging takes only xStatusDataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' This is the only fill that takes a plain DataSet.
        ''' </summary>
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean, while the Fill with the same statusID returns Integer. No other
        ''' interface here has FillByStatusID.
        ''' </summary>
        Function FillByStatusID(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Boolean
        Function Fill(ByVal dataSet As xStatusDataSet) As Integer
        Function Fill(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Integer
    End Interface 'IxStatusDataAdapter

End Namespace
