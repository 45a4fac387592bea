Namespace PhoneMonitoringBF

''' <summary>
''' Finds the keys of the suburbs with a name, in name order.
''' </summary>
Public Class vwcSuburbsDataAdapter
    Inherits SearchDataAdapter
    Implements IvwcSuburbsDataAdapter

    Public Sub New()
        ' Only SuburbID is selected, yet the order uses SuburbName, which the query reads without
        ' returning. With the same table, order and Search as vwSuburbsDataAdapter, both adapters
        ' return the same suburbs in the same order, this one without names.
        MyBase.New("xSuburbs", New String() {"SuburbID"}, "TM1.[SuburbID]", "[xSuburbs] TM1 WITH (NOLOCK)", "TM1.[SuburbName], TM1.[SuburbID]")
    End Sub

    ''' <summary>
    ''' Overridden only to bind the interface's Filter to the base property.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwcSuburbsDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed overloads for callers with a vwcSuburbsDataSet; they forward to the base like the
    ''' DataSet overrides below.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwcSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwcSuburbsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwcSuburbsDataSet) As Integer Implements IvwcSuburbsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwcSuburbsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwcSuburbsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strSuburb matches the start of the suburb's name; an empty one matches every suburb.
    ''' </summary>
    Public Function GetRecordCount(ByVal strSuburb As String) As Integer Implements IvwcSuburbsDataAdapter.GetRecordCount
        ' Same Search as the filtered fills, so the count matches the rows they return.
        Return CountRows(Search(strSuburb))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwcSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwcSuburbsDataAdapter.FillPage
        Return FillRows(dataSet, Search(strSuburb), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwcSuburbsDataSet, ByVal strSuburb As String) As Integer Implements IvwcSuburbsDataAdapter.Fill
        ' Same FillRows as the filtered FillPage, from row 0 with -1 for maxRows in place of a
        ' page size.
        Return FillRows(dataSet, Search(strSuburb), 0, -1)
    End Function

    Private Shared Function Search(ByVal strSuburb As String) As SearchCondition
        ' Filters on SuburbName even though the result holds only keys.
        Return New SearchCondition().StartsWith("TM1.[SuburbName]", strSuburb)
    End Function
End Class
End Namespace
