Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxContactsDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' Only a typed overload exists for paging.
        ''' </summary>
        Function FillPage(ByVal dataSet As xContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByDepartmentID(ByVal departmentID As Long) As Integer
        ''' <summary>
        ''' Three foreign keys (DepartmentID, SalutationID and CompanyID) each get a count, a paged
        ''' fill and a full fill.
        ''' </summary>
        Function FillPageByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' Returns Integer. IxDepartmentDataAdapter.FillByDepartmentID returns Boolean and takes
        ''' xDepartmentDataSet.
        ''' </summary>
        Function FillByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long) As Integer
        Function GetRecordCountBySalutationID(ByVal salutationID As Long) As Integer
        Function FillPageBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' Returns Integer, while IxSalutationDataAdapter.FillBySalutationID returns Boolean.
        ''' </summary>
        Function FillBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long) As Integer
        Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
        Function FillPageByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' IxAddressesDataAdapter also has a FillByCompanyID that returns Integer, so code that
        ''' fills both by one company calls the same name on two interfaces with different dataset
        ''' types.
        ''' </summary>
        Function FillByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long) As Integer

        ''' <summary>
        ''' Returns Boolean, unlike the Integer returned by the Fill overload below that takes the
        ''' same contactID.
        ''' </summary>
        Function FillByContactID(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Boolean
        Function Fill(ByVal dataSet As xContactsDataSet) As Integer
        Function Fill(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Integer
    End Interface 'IxContactsDataAdapter

End Namespace
