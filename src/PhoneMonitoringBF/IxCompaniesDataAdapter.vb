Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxCompaniesDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' Paging takes only the typed set; FillPage has no overload for a plain DataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByCompanyTypeID(ByVal companyTypeID As Long) As Integer
        Function FillPageByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' Returns Integer. The same name on IxCompanyTypesDataAdapter returns Boolean and takes
        ''' xCompanyTypesDataSet.
        ''' </summary>
        Function FillByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long) As Integer

        ''' <summary>
        ''' Returns Boolean. IxAddressesDataAdapter and IxContactsDataAdapter each have a
        ''' FillByCompanyID that returns Integer and takes its own dataset type.
        ''' </summary>
        Function FillByCompanyID(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Boolean
        Function Fill(ByVal dataSet As xCompaniesDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByCompanyID but returns Integer.
        ''' </summary>
        Function Fill(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Integer
    End Interface 'IxCompaniesDataAdapter

End Namespace
