Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxUsersDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer
        ''' <summary>
        ''' The privilegeID comes before startRow and maxRows, as in every paged fill by key.
        ''' </summary>
        Function FillPageByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' Returns Integer. IxPrivilegesDataAdapter.FillByPrivilegeID returns Boolean.
        ''' </summary>
        Function FillByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long) As Integer

        ''' <summary>
        ''' Returns Boolean. IxErrorLoggingDataAdapter has a FillByUserID that returns Integer, so
        ''' the interface type of the variable decides which kind of result comes back.
        ''' </summary>
        Function FillByUserID(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Boolean
        Function Fill(ByVal dataSet As xUsersDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByUserID but returns Integer.
        ''' </summary>
        Function Fill(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Integer
    End Interface 'IxUsersDataAdapter

End Namespace
