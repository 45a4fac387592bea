Namespace PhoneMonitoringBF

''' <summary>
''' Finds the user that logs on with a user name and password, with the level and description of
''' the user's privilege.
''' </summary>
Public Class sLogonDataAdapter
    Inherits SearchDataAdapter
    Implements IsLogonDataAdapter

    ''' <summary>
    ''' The base receives five things: the table name that sLogonDataSet.xUsers also uses, the
    ''' result column names, the select list, the FROM clause, and UserID as the order. Each name in
    ''' the array matches the select expression at the same place.
    ''' </summary>
    Public Sub New()
        ' The LEFT JOIN keeps a user whose PrivilegeID matches no xPrivileges row, and that user's
        ' privilege columns come back as DBNull. NOLOCK reads without shared locks, so rows from
        ' uncommitted changes can be seen.
        MyBase.New("xUsers", New String() {"UserID", "PrivilegeLevel", "PrivilegeDescription", "UserIsActive"},
                   "TM1.[UserID], T2.[PrivilegeLevel], T2.[PrivilegeDescription], TM1.[UserIsActive]",
                   "[xUsers] TM1 WITH (NOLOCK) LEFT JOIN [xPrivileges] T2 WITH (NOLOCK) ON T2.[PrivilegeID] = TM1.[PrivilegeID]",
                   "TM1.[UserID]")
    End Sub

    ''' <summary>
    ''' Passes straight through to the base so that the interface can expose Filter.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IsLogonDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' This typed overload only narrows the parameter for the interface. It reaches the same base
    ''' FillPage as the DataSet overload further down.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As sLogonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsLogonDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As sLogonDataSet) As Integer Implements IsLogonDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsLogonDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IsLogonDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strName and strPassword match the user's name and password exactly; blnIsActive matches the
    ''' user's active flag, so True finds only an active user.
    ''' </summary>
    Public Function GetRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer Implements IsLogonDataAdapter.GetRecordCount
        ' Search builds a new condition on each call. The count therefore applies the same three
        ' conditions as the Fill and FillPage overloads below, and agrees with them on which users
        ' match.
        Return CountRows(Search(strName, strPassword, blnIsActive))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsLogonDataAdapter.FillPage
        ' startRow and maxRows pass to FillRows unchanged.
        Return FillRows(dataSet, Search(strName, strPassword, blnIsActive), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer Implements IsLogonDataAdapter.Fill
        ' Differs from the FillPage above only in passing 0 and -1 as startRow and maxRows.
        Return FillRows(dataSet, Search(strName, strPassword, blnIsActive), 0, -1)
    End Function

    ''' <summary>
    ''' This method is Shared and keeps no state. A change made here reaches the count and both
    ''' fills. Passing False for blnIsActive finds only inactive users, not every user.
    ''' </summary>
    Private Shared Function Search(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As SearchCondition
        Return New SearchCondition().Equal("TM1.[UserName]", strName) _
            .Equal("TM1.[UserPassword]", strPassword) _
            .Equal("TM1.[UserIsActive]", blnIsActive)
    End Function
End Class
End Namespace
