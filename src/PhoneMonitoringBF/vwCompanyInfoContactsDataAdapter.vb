Namespace PhoneMonitoringBF

''' <summary>
''' Finds a company's active or inactive contacts, with the name of their salutation, in name
''' order.
''' </summary>
Public Class vwCompanyInfoContactsDataAdapter
    Inherits SearchDataAdapter
    Implements IvwCompanyInfoContactsDataAdapter

    Public Sub New()
        ' Thirteen result names match the select expressions in order, and also the columns
        ' vwCompanyInfoContactsDataSet adds. SalutationName is the only value from T2. The LEFT
        ' JOIN keeps contacts whose SalutationID has no xSalutation row, with a null salutation.
        ' Rows sort by last name, then first name, then ID, so contacts sharing a full name keep
        ' one order across pages.
        MyBase.New("xContacts", New String() {"ContactID", "ContactCode", "ContactPosition", "SalutationName", "ContactFirstName", "ContactLastName", "ContactPhone1", "ContactPhone2", "ContactMobile", "ContactFax", "ContactEmail", "ContactNote", "ContactIsActive"},
                   "TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], T2.[SalutationName], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote], TM1.[ContactIsActive]",
                   "([xContacts] TM1 WITH (NOLOCK) LEFT JOIN [xSalutation] T2 WITH (NOLOCK) ON T2.[SalutationID] = TM1.[SalutationID])",
                   "TM1.[ContactLastName], TM1.[ContactFirstName], TM1.[ContactID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter, forwarding both ways to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwCompanyInfoContactsDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed and DataSet overloads of FillPage and Fill end in the same base methods. The company
    ''' and active arguments apply only in the overloads further down.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyInfoContactsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet) As Integer Implements IvwCompanyInfoContactsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyInfoContactsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwCompanyInfoContactsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' intCompanyID must equal the contact's company and blnActive whether the contact is active.
    ''' </summary>
    Public Function GetRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer Implements IvwCompanyInfoContactsDataAdapter.GetRecordCount
        ' intCompanyID is an Integer, so only company IDs up to 2,147,483,647 can be passed,
        ' though the company DataSets hold CompanyID as Int64.
        Return CountRows(Search(intCompanyID, blnActive))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyInfoContactsDataAdapter.FillPage
        Return FillRows(dataSet, Search(intCompanyID, blnActive), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer Implements IvwCompanyInfoContactsDataAdapter.Fill
        ' Fill is FillRows from start 0 with a maxRows of -1, built on the same Search as the
        ' count.
        Return FillRows(dataSet, Search(intCompanyID, blnActive), 0, -1)
    End Function

    Private Shared Function Search(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As SearchCondition
        ' Both equality tests are always added. TM1.[CompanyID] is filtered on but not selected,
        ' so the result rows do not carry the company.
        Return New SearchCondition().Equal("TM1.[CompanyID]", intCompanyID).Equal("TM1.[ContactIsActive]", blnActive)
    End Function
End Class
End Namespace
