Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxPrivilegesDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' No FillPage overload takes a plain DataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxUsersDataAdapter has a FillByPrivilegeID that returns Integer, with
        ''' its own count and paged fill by privilege.
        ''' </summary>
        Function FillByPrivilegeID(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Boolean
        Function Fill(ByVal dataSet As xPrivilegesDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByPrivilegeID but returns Integer.
        ''' </summary>
        Function Fill(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Integer
    End Interface 'IxPrivilegesDataAdapter

End Namespace
