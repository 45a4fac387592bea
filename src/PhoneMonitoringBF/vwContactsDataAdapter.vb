Namespace PhoneMonitoringBF

''' <summary>
''' Finds contacts by code and name, with the name of their salutation, in name order.
''' </summary>
Public Class vwContactsDataAdapter
    Inherits SearchDataAdapter
    Implements IvwContactsDataAdapter

    Public Sub New()
        ' The column list, the select list and xContactsDataTable name the same sixteen columns in
        ' the same order. The LEFT JOIN keeps contacts with no matching xSalutation row, and their
        ' SalutationName comes back null. Sorting by last name, then first name, then ContactID
        ' keeps contacts with equal names in a fixed order from page to page. NOLOCK reads skip
        ' shared locks, so uncommitted rows can appear.
        MyBase.New("xContacts", New String() {"ContactID", "ContactCode", "ContactPosition", "ContactFirstName", "ContactLastName", "ContactInitials", "ContactPhone1", "ContactPhone2", "ContactMobile", "ContactFax", "ContactEmail", "ContactNote", "ContactIsActive", "SalutationName", "CompanyID", "DepartmentID"},
                   "TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[ContactInitials], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote], TM1.[ContactIsActive], T2.[SalutationName], TM1.[CompanyID], TM1.[DepartmentID]",
                   "([xContacts] TM1 WITH (NOLOCK) LEFT JOIN [xSalutation] T2 WITH (NOLOCK) ON T2.[SalutationID] = TM1.[SalutationID])",
                   "TM1.[ContactLastName], TM1.[ContactFirstName], TM1.[ContactID]")
    End Sub

    ''' <summary>
    ''' Present only to bind the interface's Filter; both accessors defer to the base class.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwContactsDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    Public Overloads Function FillPage(ByVal dataSet As vwContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwContactsDataAdapter.FillPage
        ' Calling through MyBase is what stops this overload from choosing itself again;
        ' Me.FillPage with a typed set would recurse forever.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwContactsDataSet) As Integer Implements IvwContactsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwContactsDataAdapter.FillPage
        ' Binds the interface's DataSet-typed FillPage; all the work is in the base class.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwContactsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strCode, strFirstName and strLastName match the start of the contact's code, first name and
    ''' last name; an empty one matches every contact.
    ''' </summary>
    Public Function GetRecordCount(ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String) As Integer Implements IvwContactsDataAdapter.GetRecordCount
        ' The count and the filtered FillPage share Search, so a caller paging with the same code
        ' and names can use this count as the total, barring changes in between.
        Return CountRows(Search(strCode, strFirstName, strLastName))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwContactsDataSet, ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwContactsDataAdapter.FillPage
        Return FillRows(dataSet, Search(strCode, strFirstName, strLastName), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwContactsDataSet, ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String) As Integer Implements IvwContactsDataAdapter.Fill
        ' Same as the filtered FillPage with startRow 0 and maxRows -1.
        Return FillRows(dataSet, Search(strCode, strFirstName, strLastName), 0, -1)
    End Function

    Private Shared Function Search(ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String) As SearchCondition
        ' The column names carry the TM1 alias from the constructor's from clause, so renaming the
        ' alias there means renaming it here. Only xContacts columns are searched, never the
        ' joined salutation.
        Return New SearchCondition().StartsWith("TM1.[ContactCode]", strCode).StartsWith("TM1.[ContactFirstName]", strFirstName).StartsWith("TM1.[ContactLastName]", strLastName)
    End Function
End Class
End Namespace
