Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xLicenses table through an xLicensesDataSet. It only stores the values; it checks none.
''' </summary>
Public Class xLicensesDataAdapter
    Inherits TableDataAdapter
    Implements IxLicensesDataAdapter

    Public Sub New()
        ' Same shape as the xLicenseServer adapter: string key first, names and DbTypes paired by
        ' position, AnsiString for the text columns, a False flag and no related tables.
        MyBase.New("xLicenses", False, New String() {"LicenseKey", "LicenseValue", "LicenseDate"}, New DbType() {DbType.AnsiString, DbType.AnsiString, DbType.DateTime},
                   New String() {}, New String() {})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxLicensesDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxLicensesDataAdapter.GetRecordCount
        ' Counts with no filter column or value, the same Nothing pair that Fill and FillPage
        ' pass.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxLicensesDataAdapter.FillPage
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxLicensesDataAdapter.Fill
        ' Start 0 and maximum -1 are the same arguments the typed Fill overload uses, so the two
        ' calls cannot differ in what they load.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByLicenseKey(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Boolean Implements IxLicensesDataAdapter.FillByLicenseKey
        ' The key string is passed on as given; this method does no trimming or case change.
        Return FillByKey(dataSet, licenseKey)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xLicensesDataSet) As Integer Implements IxLicensesDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no licence has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Integer Implements IxLicensesDataAdapter.Fill
        ' Unlike FillByLicenseKey, which returns a Boolean, this overload routes through
        ' FillOrThrow.
        Return FillOrThrow(dataSet, licenseKey)
    End Function
End Class
End Namespace
