Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xLicenseServer table through an xLicenseServerDataSet. It only stores the values; it checks none.
''' </summary>
Public Class xLicenseServerDataAdapter
    Inherits TableDataAdapter
    Implements IxLicenseServerDataAdapter

    Public Sub New()
        ' The flag is False here, as for xLicenses, whose keys are strings the caller supplies,
        ' and True for the adapters with auto-numbered keys. Both relation arrays are empty, so no
        ' other table is tied to this one. Names and DbTypes pair by position, key first.
        MyBase.New("xLicenseServer", False, New String() {"LicenseServerKey", "LicenseServerValue", "LicenseServerDate"}, New DbType() {DbType.AnsiString, DbType.AnsiString, DbType.DateTime},
                   New String() {}, New String() {})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxLicenseServerDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxLicenseServerDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xLicenseServerDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxLicenseServerDataAdapter.FillPage
        ' startRow and maxRows go to FillRows unchanged; nothing here checks that they are
        ' non-negative or in range.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxLicenseServerDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByLicenseServerKey(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Boolean Implements IxLicenseServerDataAdapter.FillByLicenseServerKey
        ' Reports the outcome as a Boolean; the two-argument Fill overload with the same key
        ' raises DataNotFoundException instead.
        Return FillByKey(dataSet, licenseServerKey)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xLicenseServerDataSet) As Integer Implements IxLicenseServerDataAdapter.Fill
        ' Passes exactly what the untyped Fill passes. An xLicenseServerDataSet argument binds to
        ' this overload.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no licence-server value has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Integer Implements IxLicenseServerDataAdapter.Fill
        Return FillOrThrow(dataSet, licenseServerKey)
    End Function
End Class
End Namespace
