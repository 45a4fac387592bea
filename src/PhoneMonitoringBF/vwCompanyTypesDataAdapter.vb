Namespace PhoneMonitoringBF

''' <summary>
''' Finds company types by name and show flag, in name order.
''' </summary>
Public Class vwCompanyTypesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwCompanyTypesDataAdapter

    Public Sub New()
        ' Selects only ID and name, so CompanyTypeShow is filtered on but not returned;
        ' vwCompanyTypeByBlnShowDataAdapter is the one that selects it. NOLOCK reads without
        ' shared locks, and sorting by ID after name gives types sharing a name one order across
        ' pages.
        MyBase.New("xCompanyTypes", New String() {"CompanyTypeID", "CompanyTypeName"},
                   "TM1.[CompanyTypeID], TM1.[CompanyTypeName]",
                   "[xCompanyTypes] TM1 WITH (NOLOCK)",
                   "TM1.[CompanyTypeName], TM1.[CompanyTypeID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter; both accessors forward to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwCompanyTypesDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed and DataSet overloads share the base FillPage. The name and show arguments apply only
    ''' in the overloads further down.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompanyTypesDataSet) As Integer Implements IvwCompanyTypesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwCompanyTypesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strCompanyType matches the start of the type's name (an empty one matches every type);
    ''' blnShow must equal whether the type is shown.
    ''' </summary>
    Public Function GetRecordCount(ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer Implements IvwCompanyTypesDataAdapter.GetRecordCount
        ' Counts through the same Search that the name-and-show FillPage and Fill use, so for
        ' equal arguments they share one filter.
        Return CountRows(Search(strCompanyType, blnShow))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strCompanyType, blnShow), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer Implements IvwCompanyTypesDataAdapter.Fill
        ' Fill passes FillRows a start of 0 and a maxRows of -1 in place of caller paging values.
        Return FillRows(dataSet, Search(strCompanyType, blnShow), 0, -1)
    End Function

    Private Shared Function Search(ByVal strCompanyType As String, ByVal blnShow As Boolean) As SearchCondition
        ' The prefix test on the name and the equality test on the show flag are chained onto one
        ' fresh SearchCondition per call.
        Return New SearchCondition().StartsWith("TM1.[CompanyTypeName]", strCompanyType).Equal("TM1.[CompanyTypeShow]", blnShow)
    End Function
End Class
End Namespace
