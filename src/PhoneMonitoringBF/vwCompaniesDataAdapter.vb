Namespace PhoneMonitoringBF

''' <summary>
''' Finds companies, with the name of their company type, in name order.
''' </summary>
Public Class vwCompaniesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwCompaniesDataAdapter

    Public Sub New()
        ' The ten result names match the ten select expressions position by position, and also the
        ' ten columns vwCompaniesDataSet adds. Only CompanyTypeName comes from T2. The LEFT JOIN
        ' keeps a company with no matching xCompanyTypes row and leaves its T2 values null. NOLOCK
        ' reads without shared locks, and ordering by ID after name fixes the order of equal names
        ' across pages.
        MyBase.New("xCompanies", New String() {"CompanyID", "CompanyCode", "CompanyName", "CompanyABN", "CompanyDate", "CompanyIsActive", "CompanyNote", "CompanyTypeName", "CompanyWebsite", "CompanyTypeID"},
                   "TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], T2.[CompanyTypeName], TM1.[CompanyWebsite], TM1.[CompanyTypeID]",
                   "([xCompanies] TM1 WITH (NOLOCK) LEFT JOIN [xCompanyTypes] T2 WITH (NOLOCK) ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])",
                   "TM1.[CompanyName], TM1.[CompanyID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter; both accessors forward to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwCompaniesDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The typed overload only narrows the argument type; it calls the same base FillPage as the
    ''' DataSet override, and no company search arguments are applied by either.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompaniesDataSet) As Integer Implements IvwCompaniesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwCompaniesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strCode, strName and strCompanyType match the start of the company's code, its name and its
    ''' type's name (an empty one matches every company); blnIsActive must equal whether the
    ''' company is active and blnShow whether its type is shown.
    ''' </summary>
    Public Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer Implements IvwCompaniesDataAdapter.GetRecordCount
        ' Builds the condition through the same Search as FillPage and Fill, so one set of five
        ' arguments filters the count and the rows alike.
        Return CountRows(Search(strCode, strName, strCompanyType, blnIsActive, blnShow))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strCode, strName, strCompanyType, blnIsActive, blnShow), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer Implements IvwCompaniesDataAdapter.Fill
        ' A start of 0 and a maxRows of -1 go to FillRows in place of paging values.
        Return FillRows(dataSet, Search(strCode, strName, strCompanyType, blnIsActive, blnShow), 0, -1)
    End Function

    Private Shared Function Search(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As SearchCondition
        ' Three prefix tests and two equality tests are chained onto one SearchCondition.
        ' T2.[CompanyTypeShow] is tested although it is not selected, so the filter reaches into
        ' the joined type table.
        Return New SearchCondition().StartsWith("TM1.[CompanyCode]", strCode).StartsWith("TM1.[CompanyName]", strName).StartsWith("T2.[CompanyTypeName]", strCompanyType) _
            .Equal("TM1.[CompanyIsActive]", blnIsActive).Equal("T2.[CompanyTypeShow]", blnShow)
    End Function
End Class
End Namespace
