Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xErrorLogging table through an xErrorLoggingDataSet. Each entry refers to the
''' user it was recorded against.
''' </summary>
Public Class xErrorLoggingDataAdapter
    Inherits TableDataAdapter
    Implements IxErrorLoggingDataAdapter

    Public Sub New()
        ' Column names and DbTypes pair by position, key first, so LogDescription is sent as Int32
        ' to match its typed column. "UserID=xUsers" ties this table's UserID column to xUsers.
        ' The True flag matches the other adapters here whose key column is auto-numbered.
        MyBase.New("xErrorLogging", True, New String() {"LogId", "LogDescription", "LogDate", "UserID"}, New DbType() {DbType.Int64, DbType.Int32, DbType.DateTime, DbType.Int64},
                   New String() {"UserID=xUsers"}, New String() {})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxErrorLoggingDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxErrorLoggingDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xErrorLoggingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxErrorLoggingDataAdapter.FillPage
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxErrorLoggingDataAdapter.Fill
        ' Start 0 and maximum -1 are the same arguments the typed overload below passes. An
        ' xErrorLoggingDataSet argument binds to that overload.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function GetRecordCountByUserID(ByVal userID As Long) As Integer Implements IxErrorLoggingDataAdapter.GetRecordCountByUserID
        ' The column-and-value pair is the same one that FillByUserID and FillPageByUserID pass,
        ' so a count and a page for one user use one filter. "UserID" must match the name listed
        ' in the constructor.
        Return CountRows("UserID", userID)
    End Function

    Public Function FillPageByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxErrorLoggingDataAdapter.FillPageByUserID
        Return FillRows(dataSet, "UserID", userID, startRow, maxRows)
    End Function

    Public Function FillByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long) As Integer Implements IxErrorLoggingDataAdapter.FillByUserID
        Return FillRows(dataSet, "UserID", userID, 0, -1)
    End Function

    Public Function FillByLogId(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Boolean Implements IxErrorLoggingDataAdapter.FillByLogId
        ' Reports the outcome as a Boolean. The two-argument Fill overload with the same key goes
        ' through FillOrThrow and raises DataNotFoundException instead.
        Return FillByKey(dataSet, logId)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xErrorLoggingDataSet) As Integer Implements IxErrorLoggingDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no entry has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Integer Implements IxErrorLoggingDataAdapter.Fill
        Return FillOrThrow(dataSet, logId)
    End Function
End Class
End Namespace
