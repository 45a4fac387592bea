Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xConfigurations table through an xConfigurationsDataSet. The key is the caller's.
''' </summary>
Public Class xConfigurationsDataAdapter
    Inherits TableDataAdapter
    Implements IxConfigurationsDataAdapter

    Public Sub New()
        ' False is passed here, where xConfigurationsDataSet gives the key no auto-increment and
        ' the caller sets it. The adapters with auto-incremented Int64 keys pass True. All three
        ' columns, the key included, are AnsiString and are matched to the names by position. Both
        ' reference arrays are empty, so no table is listed as pointing at this one.
        MyBase.New("xConfigurations", False, New String() {"ConfigurationKey", "ConfigurationValue", "ConfigurationPC"}, New DbType() {DbType.AnsiString, DbType.AnsiString, DbType.AnsiString},
                   New String() {}, New String() {})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxConfigurationsDataAdapter.Update
        ' The DataSet is passed to UpdateRows unchanged, with no check here that it holds an
        ' xConfigurations table.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxConfigurationsDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxConfigurationsDataAdapter.FillPage
        ' No filter column or value is passed, so paging runs over the whole table. Pair it with
        ' GetRecordCount to work out the number of pages.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxConfigurationsDataAdapter.Fill
        ' The start row is 0 and the row limit is -1, the same arguments as the typed Fill
        ' overload below.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByConfigurationKey(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Boolean Implements IxConfigurationsDataAdapter.FillByConfigurationKey
        ' The key is a String and is passed on exactly as the caller gives it. The Boolean comes
        ' straight from FillByKey, while the keyed Fill overload is the one documented to throw.
        Return FillByKey(dataSet, configurationKey)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xConfigurationsDataSet) As Integer Implements IxConfigurationsDataAdapter.Fill
        ' This overload is chosen over Fill(DataSet) when the argument is typed
        ' xConfigurationsDataSet. Both make the same FillRows call, so either gives the same rows.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no configuration has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Integer Implements IxConfigurationsDataAdapter.Fill
        Return FillOrThrow(dataSet, configurationKey)
    End Function
End Class
End Namespace
