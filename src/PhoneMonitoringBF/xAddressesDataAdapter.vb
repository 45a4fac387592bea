Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xAddresses table through an xAddressesDataSet. An address belongs to a company
''' and refers to its address type, suburb, state, postcode and country.
''' </summary>
Public Class xAddressesDataAdapter
    Inherits TableDataAdapter
    Implements IxAddressesDataAdapter

    Public Sub New()
        ' Passes the table name, a flag, then nine column names and nine DbTypes paired by
        ' position, so AddressID goes as Int64 and AddressLine1 as AnsiString. Adding or moving a
        ' column means editing both arrays in the same order, which also matches the column order
        ' xAddressesDataTable declares. Each third-array entry has the form Column=Table and names
        ' the table a key column points at. The empty fourth array lists no table as pointing back
        ' at xAddresses, unlike xCompaniesDataAdapter, whose fourth array names xAddresses.
        MyBase.New("xAddresses", True, New String() {"AddressID", "AddressLine1", "AddressLine2", "AddressTypeID", "SuburbID", "StateID", "PostcodeID", "CountryID", "CompanyID"},
                   New DbType() {DbType.Int64, DbType.AnsiString, DbType.AnsiString, DbType.Int64, DbType.Int64, DbType.Int64, DbType.Int64, DbType.Int64, DbType.Int64},
                   New String() {"AddressTypeID=xAddressTypes", "SuburbID=xSuburbs", "StateID=xStates", "PostcodeID=xPostcodes", "CountryID=xCountries", "CompanyID=xCompanies"}, New String() {})
    End Sub

    ''' <summary>
    ''' Takes a plain DataSet rather than xAddressesDataSet because it overrides the base signature;
    ''' saving and the returned count are left to UpdateRows.
    ''' </summary>
    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxAddressesDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxAddressesDataAdapter.GetRecordCount
        ' Nothing for both the column and the value means no filter, so this counts the whole
        ' table; the By counters below pass a column name and key instead.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xAddressesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPage
        ' Same unfiltered call as Fill, but passes the caller's startRow and maxRows through
        ' unchanged; GetRecordCount gives the total a pager needs alongside it.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxAddressesDataAdapter.Fill
        ' Start 0 with maxRows -1 is what every non-paged fill in this class passes, where the
        ' paged versions pass the caller's limit.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByCompanyID
        ' Each foreign key column gets the same trio of count, paged fill and full fill, all
        ' naming the column as a string that has to match an entry in the constructor's column
        ' list.
        Return CountRows("CompanyID", companyID)
    End Function

    Public Function FillPageByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByCompanyID
        Return FillRows(dataSet, "CompanyID", companyID, startRow, maxRows)
    End Function

    Public Function FillByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long) As Integer Implements IxAddressesDataAdapter.FillByCompanyID
        Return FillRows(dataSet, "CompanyID", companyID, 0, -1)
    End Function

    Public Function GetRecordCountByCountryID(ByVal countryID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByCountryID
        Return CountRows("CountryID", countryID)
    End Function

    Public Function FillPageByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByCountryID
        Return FillRows(dataSet, "CountryID", countryID, startRow, maxRows)
    End Function

    Public Function FillByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long) As Integer Implements IxAddressesDataAdapter.FillByCountryID
        ' Full fill filtered on CountryID, with the same start 0 and maxRows -1 as Fill.
        Return FillRows(dataSet, "CountryID", countryID, 0, -1)
    End Function

    Public Function GetRecordCountBySuburbID(ByVal suburbID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountBySuburbID
        Return CountRows("SuburbID", suburbID)
    End Function

    Public Function FillPageBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageBySuburbID
        Return FillRows(dataSet, "SuburbID", suburbID, startRow, maxRows)
    End Function

    Public Function FillBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long) As Integer Implements IxAddressesDataAdapter.FillBySuburbID
        Return FillRows(dataSet, "SuburbID", suburbID, 0, -1)
    End Function

    Public Function GetRecordCountByStateID(ByVal stateID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByStateID
        Return CountRows("StateID", stateID)
    End Function

    Public Function FillPageByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByStateID
        Return FillRows(dataSet, "StateID", stateID, startRow, maxRows)
    End Function

    Public Function FillByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long) As Integer Implements IxAddressesDataAdapter.FillByStateID
        Return FillRows(dataSet, "StateID", stateID, 0, -1)
    End Function

    Public Function GetRecordCountByAddressTypeID(ByVal addressTypeID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByAddressTypeID
        Return CountRows("AddressTypeID", addressTypeID)
    End Function

    Public Function FillPageByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByAddressTypeID
        ' AddressTypeID filter with paging, built the same way as the CompanyID, CountryID,
        ' SuburbID, StateID and PostcodeID variants.
        Return FillRows(dataSet, "AddressTypeID", addressTypeID, startRow, maxRows)
    End Function

    Public Function FillByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long) As Integer Implements IxAddressesDataAdapter.FillByAddressTypeID
        Return FillRows(dataSet, "AddressTypeID", addressTypeID, 0, -1)
    End Function

    Public Function GetRecordCountByPostcodeID(ByVal postcodeID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByPostcodeID
        Return CountRows("PostcodeID", postcodeID)
    End Function

    Public Function FillPageByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByPostcodeID
        Return FillRows(dataSet, "PostcodeID", postcodeID, startRow, maxRows)
    End Function

    Public Function FillByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long) As Integer Implements IxAddressesDataAdapter.FillByPostcodeID
        Return FillRows(dataSet, "PostcodeID", postcodeID, 0, -1)
    End Function

    Public Function FillByAddressID(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Boolean Implements IxAddressesDataAdapter.FillByAddressID
        ' Reports the primary key lookup as a Boolean, where the Fill overload taking an address
        ' ID throws instead.
        Return FillByKey(dataSet, addressID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xAddressesDataSet) As Integer Implements IxAddressesDataAdapter.Fill
        ' VB picks this overload when the argument is typed as xAddressesDataSet; it makes the
        ' same unfiltered call as the DataSet override, so both read the same rows.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no address has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Integer Implements IxAddressesDataAdapter.Fill
        ' Same key lookup as FillByAddressID, but it answers with a row count rather than a
        ' Boolean.
        Return FillOrThrow(dataSet, addressID)
    End Function
End Class
End Namespace
