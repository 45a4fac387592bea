Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xContacts table through an xContactsDataSet, picture included. Each contact
''' has a salutation, a company and a department; calls refer to a contact.
''' </summary>
Public Class xContactsDataAdapter
    Inherits TableDataAdapter
    Implements IxContactsDataAdapter

    Public Sub New()
        ' The 17 names and 17 DbTypes pair up by position, in the same order as the columns
        ' xContactsDataSet adds. For example, the last pair is ContactPicture with Binary,
        ' matching that column's Byte() type. The fourth array lists "column=table" entries for
        ' the three tables this one points at. The fifth lists "table=column" for Call, which
        ' points here through ContactID; note that the order is reversed between the two arrays.
        MyBase.New("xContacts", True,
                   New String() {"ContactID", "ContactCode", "ContactPosition", "ContactFirstName", "ContactLastName", "ContactInitials",
                                 "ContactPhone1", "ContactPhone2", "ContactMobile", "ContactFax", "ContactEmail", "ContactNote",
                                 "ContactIsActive", "SalutationID", "CompanyID", "DepartmentID", "ContactPicture"},
                   New DbType() {DbType.Int64, DbType.AnsiString, DbType.AnsiString, DbType.AnsiString, DbType.AnsiString, DbType.AnsiString,
                                 DbType.AnsiString, DbType.AnsiString, DbType.AnsiString, DbType.AnsiString, DbType.AnsiString, DbType.AnsiString,
                                 DbType.Boolean, DbType.Int64, DbType.Int64, DbType.Int64, DbType.Binary},
                   New String() {"SalutationID=xSalutation", "CompanyID=xCompanies", "DepartmentID=xDepartment"}, New String() {"Call=ContactID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxContactsDataAdapter.Update
        ' The DataSet goes to UpdateRows as given, picture bytes included, with no check here of
        ' which tables it holds.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxContactsDataAdapter.GetRecordCount
        ' The unfiltered count, matching the unfiltered FillPage below.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPage
        ' No filter column or value is passed, so the page is taken over all contacts.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxContactsDataAdapter.Fill
        ' The start row is 0 and the row limit is -1, the pair every unpaged fill in this class
        ' uses.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function GetRecordCountByDepartmentID(ByVal departmentID As Long) As Integer Implements IxContactsDataAdapter.GetRecordCountByDepartmentID
        ' Counts only the rows whose DepartmentID equals the value. The column is named as a
        ' string, so it must match the name in the constructor's list exactly; a typo is not
        ' caught at compile time.
        Return CountRows("DepartmentID", departmentID)
    End Function

    Public Function FillPageByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageByDepartmentID
        ' This takes the same filter as GetRecordCountByDepartmentID, so the two together page
        ' through one department. For example, with 45 matching contacts and pages of 20, calls
        ' with startRow 0, 20 and 40 cover them, taking 0 as the first row as the unpaged fills
        ' do.
        Return FillRows(dataSet, "DepartmentID", departmentID, startRow, maxRows)
    End Function

    Public Function FillByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long) As Integer Implements IxContactsDataAdapter.FillByDepartmentID
        ' Same filter with no paging: start row 0 and row limit -1.
        Return FillRows(dataSet, "DepartmentID", departmentID, 0, -1)
    End Function

    Public Function GetRecordCountBySalutationID(ByVal salutationID As Long) As Integer Implements IxContactsDataAdapter.GetRecordCountBySalutationID
        ' Counts the contacts with this SalutationID; pair it with FillPageBySalutationID to page
        ' them.
        Return CountRows("SalutationID", salutationID)
    End Function

    Public Function FillPageBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageBySalutationID
        ' The filter column and value are the same as in the count above, so page totals agree
        ' with it.
        Return FillRows(dataSet, "SalutationID", salutationID, startRow, maxRows)
    End Function

    Public Function FillBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long) As Integer Implements IxContactsDataAdapter.FillBySalutationID
        ' Same filter as the paged version, unpaged.
        Return FillRows(dataSet, "SalutationID", salutationID, 0, -1)
    End Function

    Public Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer Implements IxContactsDataAdapter.GetRecordCountByCompanyID
        ' Counts the contacts with this CompanyID, the filter FillPageByCompanyID also uses.
        Return CountRows("CompanyID", companyID)
    End Function

    Public Function FillPageByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageByCompanyID
        ' Passes "CompanyID" and the value as the filter, together with the caller's window.
        Return FillRows(dataSet, "CompanyID", companyID, startRow, maxRows)
    End Function

    Public Function FillByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long) As Integer Implements IxContactsDataAdapter.FillByCompanyID
        ' Returns every contact of the company in one call, with start row 0 and row limit -1.
        Return FillRows(dataSet, "CompanyID", companyID, 0, -1)
    End Function

    Public Function FillByContactID(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Boolean Implements IxContactsDataAdapter.FillByContactID
        ' The Boolean comes straight from FillByKey. The keyed Fill overload below is the one
        ' documented to throw.
        Return FillByKey(dataSet, contactID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xContactsDataSet) As Integer Implements IxContactsDataAdapter.Fill
        ' VB picks this overload over Fill(DataSet) for an xContactsDataSet argument; both make
        ' the same unfiltered call.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no contact has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Integer Implements IxContactsDataAdapter.Fill
        ' The key passed is the ContactID; no filter column is involved.
        Return FillOrThrow(dataSet, contactID)
    End Function
End Class
End Namespace
