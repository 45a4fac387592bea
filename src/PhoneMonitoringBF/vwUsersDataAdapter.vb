Namespace PhoneMonitoringBF

''' <summary>
''' Finds users by name, privilege description and active flag, in name order.
''' </summary>
Public Class vwUsersDataAdapter
    Inherits SearchDataAdapter
    Implements IvwUsersDataAdapter

    Public Sub New()
        ' Same columns, join and order as vwUsersByExactUserNameDataAdapter; the two adapters
        ' differ only in Search. The LEFT JOIN keeps users without a matching xPrivileges row, and
        ' PrivilegeID comes from TM1 so it survives a failed join. Ending the order with UserID
        ' keeps users with the same name in a fixed order.
        MyBase.New("xUsers", New String() {"UserID", "UserName", "UserPassword", "PrivilegeDescription", "PrivilegeID", "UserIsActive"},
                   "TM1.[UserID], TM1.[UserName], TM1.[UserPassword], T2.[PrivilegeDescription], TM1.[PrivilegeID], TM1.[UserIsActive]",
                   "[xUsers] TM1 WITH (NOLOCK) LEFT JOIN [xPrivileges] T2 WITH (NOLOCK) ON T2.[PrivilegeID] = TM1.[PrivilegeID]",
                   "TM1.[UserName], TM1.[UserID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter to the base property.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwUsersDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed overloads for callers with a vwUsersDataSet; they forward to the base just as the
    ''' DataSet overrides below do.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwUsersDataSet) As Integer Implements IvwUsersDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwUsersDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strName matches the start of the user's name and strDescription the start of the description
    ''' of the user's privilege; an empty one matches every user. blnIsActive matches the active flag.
    ''' </summary>
    Public Function GetRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwUsersDataAdapter.GetRecordCount
        ' Shares Search with the filtered FillPage and Fill, so the count and the filled rows use
        ' one condition, as paging needs.
        Return CountRows(Search(strName, strDescription, blnIsActive))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        Return FillRows(dataSet, Search(strName, strDescription, blnIsActive), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwUsersDataAdapter.Fill
        ' Same FillRows call as the filtered FillPage, from row 0 with -1 for maxRows in place of
        ' a page size.
        Return FillRows(dataSet, Search(strName, strDescription, blnIsActive), 0, -1)
    End Function

    Private Shared Function Search(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As SearchCondition
        ' The description test is on T2, the joined xPrivileges table, not on xUsers. blnIsActive
        ' is a Boolean and Equal is always added, so each call finds either active or inactive
        ' users, never both; for example False lists only inactive users whose names start with
        ' strName.
        Return New SearchCondition().StartsWith("TM1.[UserName]", strName) _
            .StartsWith("T2.[PrivilegeDescription]", strDescription) _
            .Equal("TM1.[UserIsActive]", blnIsActive)
    End Function
End Class
End Namespace
