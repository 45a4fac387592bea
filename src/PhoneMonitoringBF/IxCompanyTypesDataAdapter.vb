Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxCompanyTypesDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet, while most fills here take
        ''' xCompanyTypesDataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxCompaniesDataAdapter has a FillByCompanyTypeID that returns Integer
        ''' and sits beside a count and a paged fill by the same key.
        ''' </summary>
        Function FillByCompanyTypeID(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Boolean
        Function Fill(ByVal dataSet As xCompanyTypesDataSet) As Integer
        Function Fill(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Integer
    End Interface 'IxCompanyTypesDataAdapter

End Namespace
