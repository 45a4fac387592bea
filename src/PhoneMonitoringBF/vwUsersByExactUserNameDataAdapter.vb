Namespace PhoneMonitoringBF

''' <summary>
''' Finds the users with exactly one user name, with their privilege.
''' </summary>
Public Class vwUsersByExactUserNameDataAdapter
    Inherits SearchDataAdapter
    Implements IvwUsersByExactUserNameDataAdapter

    Public Sub New()
        ' LEFT JOIN keeps users whose PrivilegeID has no xPrivileges row; they come back with no
        ' PrivilegeDescription. PrivilegeID is read from TM1, not T2, so it keeps the user's own
        ' value even when the join finds nothing. The name array follows the select list's order
        ' and matches vwUsersByExactUserNameDataSet's columns.
        MyBase.New("xUsers", New String() {"UserID", "UserName", "UserPassword", "PrivilegeDescription", "PrivilegeID", "UserIsActive"},
                   "TM1.[UserID], TM1.[UserName], TM1.[UserPassword], T2.[PrivilegeDescription], TM1.[PrivilegeID], TM1.[UserIsActive]",
                   "[xUsers] TM1 WITH (NOLOCK) LEFT JOIN [xPrivileges] T2 WITH (NOLOCK) ON T2.[PrivilegeID] = TM1.[PrivilegeID]",
                   "TM1.[UserName], TM1.[UserID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter; get and set pass straight to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwUsersByExactUserNameDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed overloads for interface callers holding a vwUsersByExactUserNameDataSet; they reach
    ''' the same base methods as the DataSet overrides below.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwUsersByExactUserNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersByExactUserNameDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwUsersByExactUserNameDataSet) As Integer Implements IvwUsersByExactUserNameDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersByExactUserNameDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwUsersByExactUserNameDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strUserName matches the whole user name exactly.
    ''' </summary>
    Public Function GetRecordCount(ByVal strUserName As String) As Integer Implements IvwUsersByExactUserNameDataAdapter.GetRecordCount
        ' Counts with the same Search as the filtered FillPage and Fill, so the count matches the
        ' rows those calls can return.
        Return CountRows(Search(strUserName))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwUsersByExactUserNameDataSet, ByVal strUserName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersByExactUserNameDataAdapter.FillPage
        Return FillRows(dataSet, Search(strUserName), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwUsersByExactUserNameDataSet, ByVal strUserName As String) As Integer Implements IvwUsersByExactUserNameDataAdapter.Fill
        ' Same FillRows call as the filtered FillPage, from row 0 with -1 for maxRows in place of
        ' a page size.
        Return FillRows(dataSet, Search(strUserName), 0, -1)
    End Function

    Private Shared Function Search(ByVal strUserName As String) As SearchCondition
        ' Equal, where vwUsersDataAdapter uses StartsWith, so "ad" finds a user named "ad" but not
        ' one named "admin". When several users share the name, the order's final UserID settles
        ' their order.
        Return New SearchCondition().Equal("TM1.[UserName]", strUserName)
    End Function
End Class
End Namespace
