Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxSalutationDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' Paging takes only the typed set.
        ''' </summary>
        Function FillPage(ByVal dataSet As xSalutationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxContactsDataAdapter.FillBySalutationID returns Integer and fills
        ''' xContactsDataSet.
        ''' </summary>
        Function FillBySalutationID(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Boolean
        Function Fill(ByVal dataSet As xSalutationDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillBySalutationID above but returns Integer; only the
        ''' name separates the two.
        ''' </summary>
        Function Fill(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Integer
    End Interface 'IxSalutationDataAdapter

End Namespace
