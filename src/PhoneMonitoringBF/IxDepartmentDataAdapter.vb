Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxDepartmentDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' There is no FillPage for a plain DataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. IxContactsDataAdapter has a FillByDepartmentID that returns Integer and
        ''' fills xContactsDataSet.
        ''' </summary>
        Function FillByDepartmentID(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Boolean
        Function Fill(ByVal dataSet As xDepartmentDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByDepartmentID above, so a call passing a Long key
        ''' picks between the two only by name.
        ''' </summary>
        Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Integer
    End Interface 'IxDepartmentDataAdapter

End Namespace
