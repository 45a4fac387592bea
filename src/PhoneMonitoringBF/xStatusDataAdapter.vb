Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xStatus table through an xStatusDataSet.
''' </summary>
Public Class xStatusDataAdapter
    Inherits TableDataAdapter
    Implements IxStatusDataAdapter

    Public Sub New()
        ' The names and DbTypes match up by position. Both reference lists are empty, unlike those
        ' of the states and suburbs adapters.
        MyBase.New("xStatus", True, New String() {"StatusID", "StatusName"}, New DbType() {DbType.Int64, DbType.AnsiString},
                   New String() {}, New String() {})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxStatusDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxStatusDataAdapter.GetRecordCount
        ' With Nothing as both filter column and value, the count covers the same unfiltered rows
        ' that Fill and FillPage read.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxStatusDataAdapter.FillPage
        ' Passes the caller's start and limit through, where Fill passes 0 and -1 for the whole
        ' read.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxStatusDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByStatusID(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Boolean Implements IxStatusDataAdapter.FillByStatusID
        ' The result is FillByKey's Boolean rather than the row count that the Fill overload for a
        ' key returns.
        Return FillByKey(dataSet, statusID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xStatusDataSet) As Integer Implements IxStatusDataAdapter.Fill
        ' Code holding an xStatusDataSet binds to this overload. It makes the same unfiltered
        ' FillRows call as the DataSet override.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no status has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Integer Implements IxStatusDataAdapter.Fill
        Return FillOrThrow(dataSet, statusID)
    End Function
End Class
End Namespace
