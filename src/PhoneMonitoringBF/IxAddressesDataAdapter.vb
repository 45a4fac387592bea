Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxAddressesDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet, while most fills here take
        ''' xAddressesDataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xAddressesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
        ''' <summary>
        ''' Each of the six foreign keys (CompanyID, CountryID, SuburbID, StateID, AddressTypeID,
        ''' PostcodeID) gets the same three members: a count, a paged fill with the key placed
        ''' before startRow and maxRows, and a full fill.
        ''' </summary>
        Function FillPageByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' Returns Integer. IxCompaniesDataAdapter.FillByCompanyID, the lookup by that table's own
        ''' key, returns Boolean, so code moved between the two must read the result differently.
        ''' </summary>
        Function FillByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long) As Integer
        Function GetRecordCountByCountryID(ByVal countryID As Long) As Integer
        Function FillPageByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long) As Integer
        Function GetRecordCountBySuburbID(ByVal suburbID As Long) As Integer
        Function FillPageBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' IxSuburbsDataAdapter also has a FillBySuburbID, but it returns Boolean; this one returns
        ''' Integer. Since the names match, the interface type of the variable decides which one
        ''' runs.
        ''' </summary>
        Function FillBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long) As Integer
        Function GetRecordCountByStateID(ByVal stateID As Long) As Integer
        Function FillPageByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long) As Integer
        Function GetRecordCountByAddressTypeID(ByVal addressTypeID As Long) As Integer
        Function FillPageByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long) As Integer
        Function GetRecordCountByPostcodeID(ByVal postcodeID As Long) As Integer
        Function FillPageByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long) As Integer

        ''' <summary>
        ''' The lookup by this table's own key returns Boolean, while the Fill below, which takes
        ''' the same two parameters, returns Integer.
        ''' </summary>
        Function FillByAddressID(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Boolean
        Function Fill(ByVal dataSet As xAddressesDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as all seven FillBy members of this interface, so only the
        ''' method name tells them apart.
        ''' </summary>
        Function Fill(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Integer
    End Interface 'IxAddressesDataAdapter

End Namespace
