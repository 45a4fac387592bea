Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xDepartment table through an xDepartmentDataSet. Contacts refer to a
''' department.
''' </summary>
Public Class xDepartmentDataAdapter
    Inherits TableDataAdapter
    Implements IxDepartmentDataAdapter

    Public Sub New()
        ' The four names and DbTypes pair by position: DepartmentID is Int64, DepartmentCode and
        ' DepartmentName are AnsiString, and DepartmentIsActive is Boolean. True matches an
        ' auto-incremented Int64 key, as in the other such adapters. "xContacts=DepartmentID"
        ' names the table and column that point at this one, the same column xContactsDataAdapter
        ' filters by.
        MyBase.New("xDepartment", True, New String() {"DepartmentID", "DepartmentCode", "DepartmentName", "DepartmentIsActive"}, New DbType() {DbType.Int64, DbType.AnsiString, DbType.AnsiString, DbType.Boolean},
                   New String() {}, New String() {"xContacts=DepartmentID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxDepartmentDataAdapter.Update
        ' The DataSet is handed to UpdateRows as given.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxDepartmentDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxDepartmentDataAdapter.FillPage
        ' No filter column or value is passed, so the page covers all departments. GetRecordCount
        ' gives the matching total.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxDepartmentDataAdapter.Fill
        ' The start row is 0 and the row limit is -1, the unpaged pair.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByDepartmentID(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Boolean Implements IxDepartmentDataAdapter.FillByDepartmentID
        ' The Boolean comes straight from FillByKey. The keyed Fill overload is the one documented
        ' to throw when no row matches.
        Return FillByKey(dataSet, departmentID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xDepartmentDataSet) As Integer Implements IxDepartmentDataAdapter.Fill
        ' This overload is picked over Fill(DataSet) when the argument is typed
        ' xDepartmentDataSet; both make the same call.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no department has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Integer Implements IxDepartmentDataAdapter.Fill
        ' The key is DepartmentID; no filter column is passed.
        Return FillOrThrow(dataSet, departmentID)
    End Function
End Class
End Namespace
