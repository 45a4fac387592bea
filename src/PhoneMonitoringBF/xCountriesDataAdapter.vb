Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xCountries table through an xCountriesDataSet. Addresses refer to a country.
''' </summary>
Public Class xCountriesDataAdapter
    Inherits TableDataAdapter
    Implements IxCountriesDataAdapter

    Public Sub New()
        ' The three names and DbTypes pair by position: CountryID is Int64, and CountryCode and
        ' CountryName are AnsiString, matching the columns of xCountriesDataSet. True matches the
        ' auto-incremented key. "xAddresses=CountryID" names the table and column that point at
        ' this one.
        MyBase.New("xCountries", True, New String() {"CountryID", "CountryCode", "CountryName"}, New DbType() {DbType.Int64, DbType.AnsiString, DbType.AnsiString},
                   New String() {}, New String() {"xAddresses=CountryID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxCountriesDataAdapter.Update
        ' The DataSet is handed to UpdateRows unchanged.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxCountriesDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCountriesDataAdapter.FillPage
        ' No filter column or value is passed, so this pages the whole table. GetRecordCount gives
        ' the matching total.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxCountriesDataAdapter.Fill
        ' The start row is 0 and the row limit is -1, the unpaged pair.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByCountryID(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Boolean Implements IxCountriesDataAdapter.FillByCountryID
        ' The Boolean comes straight from FillByKey; the keyed Fill overload is the one documented
        ' to throw.
        Return FillByKey(dataSet, countryID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xCountriesDataSet) As Integer Implements IxCountriesDataAdapter.Fill
        ' This overload is chosen over Fill(DataSet) for an xCountriesDataSet argument. Both calls
        ' are identical.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no country has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Integer Implements IxCountriesDataAdapter.Fill
        Return FillOrThrow(dataSet, countryID)
    End Function
End Class
End Namespace
