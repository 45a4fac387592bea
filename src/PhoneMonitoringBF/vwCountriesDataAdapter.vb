Namespace PhoneMonitoringBF

''' <summary>
''' Finds countries by code and name, in name order.
''' </summary>
Public Class vwCountriesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwCountriesDataAdapter

    Public Sub New()
        ' CountryID, CountryCode and CountryName appear in the same order in the column list, the
        ' select list and xCountriesDataTable. Ordering by name and then CountryID keeps equal
        ' names in a fixed order across pages. WITH (NOLOCK) takes no shared locks, so uncommitted
        ' rows can be read.
        MyBase.New("xCountries", New String() {"CountryID", "CountryCode", "CountryName"}, "TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName]", "[xCountries] TM1 WITH (NOLOCK)", "TM1.[CountryName], TM1.[CountryID]")
    End Sub

    ''' <summary>
    ''' Only binds the interface's Filter to the base class property.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwCountriesDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    Public Overloads Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
        ' Goes through MyBase because Me.FillPage with a vwCountriesDataSet would resolve to this
        ' overload again and never return.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCountriesDataSet) As Integer Implements IvwCountriesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwCountriesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strCode and strName match the start of the country's code and name; an empty one leaves
    ''' that column out.
    ''' </summary>
    Public Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer Implements IvwCountriesDataAdapter.GetRecordCount
        ' Shares Search with the filtered FillPage and Fill, so the same code and name give a
        ' count that matches what those calls load, barring changes in between.
        Return CountRows(Search(strCode, strName))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strCode, strName), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String) As Integer Implements IvwCountriesDataAdapter.Fill
        ' Differs from the filtered FillPage only in passing startRow 0 and maxRows -1.
        Return FillRows(dataSet, Search(strCode, strName), 0, -1)
    End Function

    Private Shared Function Search(ByVal strCode As String, ByVal strName As String) As SearchCondition
        ' Builds a new condition on each call over the code and name columns, which are named
        ' through the constructor's TM1 alias.
        Return New SearchCondition().StartsWith("TM1.[CountryCode]", strCode).StartsWith("TM1.[CountryName]", strName)
    End Function
End Class
End Namespace
