Namespace PhoneMonitoringBF

''' <summary>
''' Finds the company types that are shown, or those that are hidden, in name order.
''' </summary>
Public Class vwCompanyTypeByBlnShowDataAdapter
    Inherits SearchDataAdapter
    Implements IvwCompanyTypeByBlnShowDataAdapter

    Public Sub New()
        ' The three result names match the select list in order and the columns of
        ' vwCompanyTypeByBlnShowDataSet. Unlike vwCompanyTypesDataAdapter, this adapter selects
        ' CompanyTypeShow as well as filtering on it. NOLOCK reads without shared locks, and ID
        ' after name fixes the order of types with equal names.
        MyBase.New("xCompanyTypes", New String() {"CompanyTypeID", "CompanyTypeName", "CompanyTypeShow"},
                   "TM1.[CompanyTypeID], TM1.[CompanyTypeName], TM1.[CompanyTypeShow]",
                   "[xCompanyTypes] TM1 WITH (NOLOCK)",
                   "TM1.[CompanyTypeName], TM1.[CompanyTypeID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter; get and set forward to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwCompanyTypeByBlnShowDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Reaches the same base FillPage as the DataSet override below, without a show condition.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwCompanyTypeByBlnShowDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypeByBlnShowDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompanyTypeByBlnShowDataSet) As Integer Implements IvwCompanyTypeByBlnShowDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypeByBlnShowDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwCompanyTypeByBlnShowDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' blnShow must equal whether the type is shown.
    ''' </summary>
    Public Function GetRecordCount(ByVal blnShow As Boolean) As Integer Implements IvwCompanyTypeByBlnShowDataAdapter.GetRecordCount
        ' Counts with the same Search as the show-based FillPage and Fill, so the count covers the
        ' rows they fetch for that flag.
        Return CountRows(Search(blnShow))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwCompanyTypeByBlnShowDataSet, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypeByBlnShowDataAdapter.FillPage
        Return FillRows(dataSet, Search(blnShow), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompanyTypeByBlnShowDataSet, ByVal blnShow As Boolean) As Integer Implements IvwCompanyTypeByBlnShowDataAdapter.Fill
        ' Start 0 and maxRows -1 are handed to FillRows in place of caller paging values.
        Return FillRows(dataSet, Search(blnShow), 0, -1)
    End Function

    Private Shared Function Search(ByVal blnShow As Boolean) As SearchCondition
        ' The one condition is an equality test on the show flag, built fresh on each call.
        Return New SearchCondition().Equal("TM1.[CompanyTypeShow]", blnShow)
    End Function
End Class
End Namespace
