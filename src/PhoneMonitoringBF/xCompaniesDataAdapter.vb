Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xCompanies table through an xCompaniesDataSet. Each company has a company
''' type; contacts, addresses and trading names refer to a company.
''' </summary>
Public Class xCompaniesDataAdapter
    Inherits TableDataAdapter
    Implements IxCompaniesDataAdapter

    Public Sub New()
        ' Nine columns paired by position with nine DbTypes, with CompanyDate sent as DateTime and
        ' CompanyIsActive as Boolean. CompanyTypeID points at xCompanyTypes. The last array lists
        ' xContacts, xAddresses and CompanyTradeAs as tables referring here through CompanyID, the
        ' counterpart of xAddressesDataAdapter listing CompanyID=xCompanies.
        MyBase.New("xCompanies", True,
                   New String() {"CompanyID", "CompanyCode", "CompanyName", "CompanyABN", "CompanyDate", "CompanyIsActive", "CompanyNote",
                                 "CompanyTypeID", "CompanyWebsite"},
                   New DbType() {DbType.Int64, DbType.AnsiString, DbType.AnsiString, DbType.AnsiString, DbType.DateTime, DbType.Boolean, DbType.AnsiString,
                                 DbType.Int64, DbType.AnsiString},
                   New String() {"CompanyTypeID=xCompanyTypes"}, New String() {"xContacts=CompanyID", "xAddresses=CompanyID", "CompanyTradeAs=CompanyID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxCompaniesDataAdapter.Update
        ' Takes any DataSet to fit the base override; the save and its count come from UpdateRows.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxCompaniesDataAdapter.GetRecordCount
        ' Nothing for both column and value counts every company without a filter.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCompaniesDataAdapter.FillPage
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxCompaniesDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function GetRecordCountByCompanyTypeID(ByVal companyTypeID As Long) As Integer Implements IxCompaniesDataAdapter.GetRecordCountByCompanyTypeID
        ' CompanyTypeID is the only filter column here, mirroring the single Column=Table entry in
        ' the constructor.
        Return CountRows("CompanyTypeID", companyTypeID)
    End Function

    Public Function FillPageByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCompaniesDataAdapter.FillPageByCompanyTypeID
        Return FillRows(dataSet, "CompanyTypeID", companyTypeID, startRow, maxRows)
    End Function

    Public Function FillByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long) As Integer Implements IxCompaniesDataAdapter.FillByCompanyTypeID
        ' Full fill filtered on CompanyTypeID, with start 0 and maxRows -1 like Fill.
        Return FillRows(dataSet, "CompanyTypeID", companyTypeID, 0, -1)
    End Function

    Public Function FillByCompanyID(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Boolean Implements IxCompaniesDataAdapter.FillByCompanyID
        ' Reports the key lookup as a Boolean; the Fill overload taking a company ID throws
        ' instead.
        Return FillByKey(dataSet, companyID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xCompaniesDataSet) As Integer Implements IxCompaniesDataAdapter.Fill
        ' VB chooses this typed overload for an xCompaniesDataSet argument; it makes the same call
        ' as the DataSet override.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no company has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Integer Implements IxCompaniesDataAdapter.Fill
        ' Row count from the same key lookup as FillByCompanyID.
        Return FillOrThrow(dataSet, companyID)
    End Function
End Class
End Namespace
