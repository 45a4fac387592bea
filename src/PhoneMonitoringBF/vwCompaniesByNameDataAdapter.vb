Namespace PhoneMonitoringBF

''' <summary>
''' Finds companies by name, in name order.
''' </summary>
Public Class vwCompaniesByNameDataAdapter
    Inherits SearchDataAdapter
    Implements IvwCompaniesByNameDataAdapter

    Public Sub New()
        ' Passes, in order, the table name, the result column names, a select list that matches
        ' those names position by position, the FROM source and the ORDER BY list. NOLOCK is the
        ' SQL Server hint for reading without shared locks, so rows of uncommitted transactions
        ' can appear. Ordering by ID after name gives companies with equal names one fixed order,
        ' so pages cut by startRow neither repeat nor skip them.
        MyBase.New("xCompanies", New String() {"CompanyID", "CompanyName"}, "TM1.[CompanyID], TM1.[CompanyName]", "[xCompanies] TM1 WITH (NOLOCK)", "TM1.[CompanyName], TM1.[CompanyID]")
    End Sub

    ''' <summary>
    ''' Overridden only so this class can bind the interface's Filter; both accessors pass straight
    ''' to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwCompaniesByNameDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' This typed overload and the DataSet override below reach the same base FillPage, and neither
    ''' builds a SearchCondition here.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwCompaniesByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesByNameDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompaniesByNameDataSet) As Integer Implements IvwCompaniesByNameDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesByNameDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwCompaniesByNameDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strCompanyName matches the start of the company's name; an empty one matches every company.
    ''' </summary>
    Public Function GetRecordCount(ByVal strCompanyName As String) As Integer Implements IvwCompaniesByNameDataAdapter.GetRecordCount
        ' Uses the same Search as the FillPage and Fill overloads below, so for one prefix the
        ' count and the fetched rows share a filter.
        Return CountRows(Search(strCompanyName))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwCompaniesByNameDataSet, ByVal strCompanyName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesByNameDataAdapter.FillPage
        Return FillRows(dataSet, Search(strCompanyName), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompaniesByNameDataSet, ByVal strCompanyName As String) As Integer Implements IvwCompaniesByNameDataAdapter.Fill
        ' Calls FillRows with a start of 0 and a maxRows of -1, where FillPage passes the caller's
        ' own bounds.
        Return FillRows(dataSet, Search(strCompanyName), 0, -1)
    End Function

    Private Shared Function Search(ByVal strCompanyName As String) As SearchCondition
        Return New SearchCondition().StartsWith("TM1.[CompanyName]", strCompanyName)
    End Function
End Class
End Namespace
