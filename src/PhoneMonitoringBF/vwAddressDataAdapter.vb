Namespace PhoneMonitoringBF

''' <summary>
''' Lists a company's addresses with the names of their address type, suburb, postcode, state and
''' country, in address order. An address that lacks one of them is still listed.
''' </summary>
Public Class vwAddressDataAdapter
    Inherits SearchDataAdapter
    Implements IvwAddressDataAdapter

    ''' <summary>
    ''' The nine names match the nine select expressions position by position. AddressTypeID is last
    ''' in both lists, so when a column is added or moved, change both lists together.
    ''' </summary>
    Public Sub New()
        ' All five lookups are LEFT JOINs. When no lookup row matches, its name column comes back
        ' as DBNull while the address row stays. NOLOCK reads without shared locks, so rows from
        ' uncommitted changes can be seen.
        MyBase.New("xAddresses", New String() {"AddressID", "AddressTypeName", "AddressLine1", "AddressLine2", "SuburbName", "PostcodeNumber", "StateName", "CountryName", "AddressTypeID"},
                   "TM1.[AddressID], T2.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T3.[SuburbName], T4.[PostcodeNumber], T5.[StateName], T6.[CountryName], TM1.[AddressTypeID]",
                   "[xAddresses] TM1 WITH (NOLOCK) LEFT JOIN [xAddressTypes] T2 WITH (NOLOCK) ON T2.[AddressTypeID] = TM1.[AddressTypeID]" &
                   " LEFT JOIN [xSuburbs] T3 WITH (NOLOCK) ON T3.[SuburbID] = TM1.[SuburbID]" &
                   " LEFT JOIN [xPostcodes] T4 WITH (NOLOCK) ON T4.[PostcodeID] = TM1.[PostcodeID]" &
                   " LEFT JOIN [xStates] T5 WITH (NOLOCK) ON T5.[StateID] = TM1.[StateID]" &
                   " LEFT JOIN [xCountries] T6 WITH (NOLOCK) ON T6.[CountryID] = TM1.[CountryID]",
                   "TM1.[AddressID]")
    End Sub

    ''' <summary>
    ''' Passes straight through to the base so that the interface can expose Filter.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwAddressDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' This typed overload only narrows the parameter and ends in the same base FillPage.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAddressDataSet) As Integer Implements IvwAddressDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwAddressDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' intCompanyID picks the company whose addresses are listed.
    ''' </summary>
    Public Function GetRecordCount(ByVal intCompanyID As Integer) As Integer Implements IvwAddressDataAdapter.GetRecordCount
        ' Search builds a new condition on each call, so for the same intCompanyID the count
        ' matches the rows that the fill overloads below load.
        Return CountRows(Search(intCompanyID))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        ' startRow and maxRows pass to FillRows unchanged.
        Return FillRows(dataSet, Search(intCompanyID), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer) As Integer Implements IvwAddressDataAdapter.Fill
        ' Differs from the FillPage above only in passing 0 and -1 as startRow and maxRows.
        Return FillRows(dataSet, Search(intCompanyID), 0, -1)
    End Function

    Private Shared Function Search(ByVal intCompanyID As Integer) As SearchCondition
        ' Only TM1.[CompanyID] is tested. That column is not in the select list, so the loaded
        ' rows do not carry the company ID.
        Return New SearchCondition().Equal("TM1.[CompanyID]", intCompanyID)
    End Function
End Class
End Namespace
