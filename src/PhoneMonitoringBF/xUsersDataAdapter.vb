Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xUsers table through an xUsersDataSet. Each user has a privilege; calls,
''' messages, user details and the error log refer to a user.
''' </summary>
Public Class xUsersDataAdapter
    Inherits TableDataAdapter
    Implements IxUsersDataAdapter

    Public Sub New()
        ' The five names pair with the five DbTypes by position. PrivilegeID=xPrivileges ties each
        ' user's PrivilegeID to the xPrivileges table. In the child list, Call and CallMessage
        ' each appear twice, because each refers to a user through two different columns.
        MyBase.New("xUsers", True, New String() {"UserID", "UserName", "UserPassword", "UserIsActive", "PrivilegeID"},
                   New DbType() {DbType.Int64, DbType.AnsiString, DbType.AnsiString, DbType.Boolean, DbType.Int64},
                   New String() {"PrivilegeID=xPrivileges"},
                   New String() {"Call=UserID", "Call=xUserLoggedByUserID", "CallMessage=xUsersFromUserID", "CallMessage=xUsersToUserID",
                                 "UserInfo=UserID", "xErrorLogging=UserID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxUsersDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxUsersDataAdapter.GetRecordCount
        ' With no filter column or value, this counts every row that the unfiltered Fill reads.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxUsersDataAdapter.FillPage
        ' The caller's start and limit pass straight through to FillRows.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxUsersDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function GetRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer Implements IxUsersDataAdapter.GetRecordCountByPrivilegeID
        ' Uses the same column and value as FillPageByPrivilegeID, so the count sizes the pages.
        ' For example, 45 users with one privilege at 20 a page make three pages. The third page
        ' starts at 40, because the whole-table reads start at 0.
        Return CountRows("PrivilegeID", privilegeID)
    End Function

    Public Function FillPageByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxUsersDataAdapter.FillPageByPrivilegeID
        ' The filter pair goes before the paging values in FillRows, so only the users with this
        ' privilege are paged.
        Return FillRows(dataSet, "PrivilegeID", privilegeID, startRow, maxRows)
    End Function

    Public Function FillByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long) As Integer Implements IxUsersDataAdapter.FillByPrivilegeID
        ' The same filter as the paged read, with the start of 0 and limit of -1 that Fill uses.
        Return FillRows(dataSet, "PrivilegeID", privilegeID, 0, -1)
    End Function

    Public Function FillByUserID(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Boolean Implements IxUsersDataAdapter.FillByUserID
        ' Returns FillByKey's Boolean, where the Fill overload for a user key returns a count.
        Return FillByKey(dataSet, userID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xUsersDataSet) As Integer Implements IxUsersDataAdapter.Fill
        ' Code holding an xUsersDataSet binds here. It makes the same unfiltered call as the
        ' DataSet override.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no user has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Integer Implements IxUsersDataAdapter.Fill
        Return FillOrThrow(dataSet, userID)
    End Function
End Class
End Namespace
