Namespace PhoneMonitoringBF

''' <summary>
''' Finds the contacts of a company, in name order.
''' </summary>
Public Class vwcContactsDataAdapter
    Inherits SearchDataAdapter
    Implements IvwcContactsDataAdapter

    Public Sub New()
        ' CompanyID is filtered on in Search but not selected, so the rows carry no company; a
        ' caller must keep the ID it asked with. Ordering by last name, then first name, then
        ' ContactID gives a fixed order even for contacts with the same full name. The name array
        ' matches vwcContactsDataSet's columns.
        MyBase.New("xContacts", New String() {"ContactID", "ContactFirstName", "ContactLastName"},
                   "TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName]",
                   "[xContacts] TM1 WITH (NOLOCK)",
                   "TM1.[ContactLastName], TM1.[ContactFirstName], TM1.[ContactID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter; both accessors pass straight through.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwcContactsDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed overloads for callers with a vwcContactsDataSet; same base calls as the DataSet
    ''' overrides below.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwcContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwcContactsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwcContactsDataSet) As Integer Implements IvwcContactsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwcContactsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwcContactsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' intCompanyID must equal the contact's company.
    ''' </summary>
    Public Function GetRecordCount(ByVal intCompanyID As Long) As Integer Implements IvwcContactsDataAdapter.GetRecordCount
        ' Uses the same Search as the filtered FillPage and Fill, so the count equals the number
        ' of rows those calls can return for this company.
        Return CountRows(Search(intCompanyID))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwcContactsDataSet, ByVal intCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwcContactsDataAdapter.FillPage
        Return FillRows(dataSet, Search(intCompanyID), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwcContactsDataSet, ByVal intCompanyID As Long) As Integer Implements IvwcContactsDataAdapter.Fill
        ' Same FillRows as the filtered FillPage, from row 0 with -1 for maxRows in place of a
        ' page size.
        Return FillRows(dataSet, Search(intCompanyID), 0, -1)
    End Function

    Private Shared Function Search(ByVal intCompanyID As Long) As SearchCondition
        ' Equal on a Long, so one call only ever reaches a single company's contacts.
        Return New SearchCondition().Equal("TM1.[CompanyID]", intCompanyID)
    End Function
End Class
End Namespace
