Namespace PhoneMonitoringBF

''' <summary>
''' Finds suburbs by name, in name order.
''' </summary>
Public Class vwSuburbsDataAdapter
    Inherits SearchDataAdapter
    Implements IvwSuburbsDataAdapter

    Public Sub New()
        ' The name array lists the same columns, in the same order, as the select list and
        ' vwSuburbsDataSet's table. Ending the order with SuburbID makes it total, so suburbs that
        ' share a name come back in the same order on each call. WITH (NOLOCK) lets the read go
        ' ahead without waiting on locks that writers hold.
        MyBase.New("xSuburbs", New String() {"SuburbID", "SuburbName"}, "TM1.[SuburbID], TM1.[SuburbName]", "[xSuburbs] TM1 WITH (NOLOCK)", "TM1.[SuburbName], TM1.[SuburbID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter to the base property; both accessors pass
    ''' straight through.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwSuburbsDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The typed overloads let interface callers pass a vwSuburbsDataSet; they forward to the same
    ''' base methods as the DataSet overrides below.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuburbsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwSuburbsDataSet) As Integer Implements IvwSuburbsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuburbsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwSuburbsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strSuburb matches the start of the suburb's name; an empty one matches every suburb.
    ''' </summary>
    Public Function GetRecordCount(ByVal strSuburb As String) As Integer Implements IvwSuburbsDataAdapter.GetRecordCount
        ' Uses the same Search as the filtered FillPage and Fill, so the count covers exactly the
        ' rows those calls draw from, which is what a caller needs to work out how many pages
        ' there are.
        Return CountRows(Search(strSuburb))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuburbsDataAdapter.FillPage
        Return FillRows(dataSet, Search(strSuburb), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String) As Integer Implements IvwSuburbsDataAdapter.Fill
        ' Takes the same FillRows path as the filtered FillPage, starting at row 0 and passing -1
        ' for maxRows instead of a page size.
        Return FillRows(dataSet, Search(strSuburb), 0, -1)
    End Function

    ''' <summary>
    ''' Shared because it reads no instance state; each call makes a new SearchCondition, so
    ''' counting and filling never share one.
    ''' </summary>
    Private Shared Function Search(ByVal strSuburb As String) As SearchCondition
        Return New SearchCondition().StartsWith("TM1.[SuburbName]", strSuburb)
    End Function
End Class
End Namespace
