Namespace PhoneMonitoringBF

''' <summary>
''' Finds companies by code and name, in name order.
''' </summary>
Public Class sCompaniesDataAdapter
    Inherits SearchDataAdapter
    Implements IsCompaniesDataAdapter

    Public Sub New()
        ' The three column names match the three select expressions in order; CompanyID follows
        ' CompanyName in the order text so companies with equal names keep a fixed order across
        ' pages.
        MyBase.New("xCompanies", New String() {"CompanyID", "CompanyCode", "CompanyName"},
                   "TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName]",
                   "[xCompanies] TM1 WITH (NOLOCK)",
                   "TM1.[CompanyName], TM1.[CompanyID]")
    End Sub

    ''' <summary>
    ''' Forwards to the base so the interface's Filter and the base's stay one value.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IsCompaniesDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' These overloads take no code or name and pass straight to the base, so no condition from
    ''' Search is applied.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsCompaniesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As sCompaniesDataSet) As Integer Implements IsCompaniesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsCompaniesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IsCompaniesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strCode and strName match the start of the company's code and name; an empty one matches
    ''' every company.
    ''' </summary>
    Public Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer Implements IsCompaniesDataAdapter.GetRecordCount
        ' Count and fills share Search, so the count matches the rows the paged fill can return
        ' for the same code and name.
        Return CountRows(Search(strCode, strName))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsCompaniesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strCode, strName), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String) As Integer Implements IsCompaniesDataAdapter.Fill
        ' Start 0 and limit -1 are passed where FillPage passes the caller's paging values.
        Return FillRows(dataSet, Search(strCode, strName), 0, -1)
    End Function

    Private Shared Function Search(ByVal strCode As String, ByVal strName As String) As SearchCondition
        ' Shared and rebuilt on each call; each StartsWith is called on the condition the previous
        ' call returned, so one condition carries both columns, each qualified with TM1, the alias
        ' of xCompanies in the FROM text.
        Return New SearchCondition().StartsWith("TM1.[CompanyCode]", strCode).StartsWith("TM1.[CompanyName]", strName)
    End Function
End Class
End Namespace
