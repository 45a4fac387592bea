Namespace PhoneMonitoringBF

''' <summary>
''' Finds salutations by name, in name order.
''' </summary>
Public Class vwSaluteDataAdapter
    Inherits SearchDataAdapter
    Implements IvwSaluteDataAdapter

    Public Sub New()
        ' The arguments are the table name, the column names, the select list, the FROM clause and
        ' the ORDER BY. SalutationID follows the name in the ORDER BY, so equal names keep a fixed
        ' order from page to page. The NOLOCK hint reads without shared locks, so uncommitted rows
        ' may appear.
        MyBase.New("xSalutation", New String() {"SalutationID", "SalutationName"},
                   "TM1.[SalutationID], TM1.[SalutationName]",
                   "[xSalutation] TM1 WITH (NOLOCK)",
                   "TM1.[SalutationName], TM1.[SalutationID]")
    End Sub

    ''' <summary>
    ''' Filter is overridden only to carry the Implements clause, and both accessors pass straight
    ''' through to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwSaluteDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The typed argument widens to DataSet. MyBase goes directly to the base overload and skips
    ''' this class's override.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaluteDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwSaluteDataSet) As Integer Implements IvwSaluteDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' This override and Fill below only forward to the base, so the interface's DataSet overloads
    ''' bind to members declared here.
    ''' </summary>
    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaluteDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwSaluteDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strSalute matches the start of the salutation's name; an empty one matches every salutation.
    ''' </summary>
    Public Function GetRecordCount(ByVal strSalute As String) As Integer Implements IvwSaluteDataAdapter.GetRecordCount
        ' Search is shared with the filtered FillPage and Fill, so the count matches the rows they
        ' return.
        Return CountRows(Search(strSalute))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaluteDataAdapter.FillPage
        Return FillRows(dataSet, Search(strSalute), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String) As Integer Implements IvwSaluteDataAdapter.Fill
        ' This is the same call as FillPage(dataSet, strSalute, 0, -1).
        Return FillRows(dataSet, Search(strSalute), 0, -1)
    End Function

    Private Shared Function Search(ByVal strSalute As String) As SearchCondition
        ' Only SalutationName is searched. The column text relies on the TM1 alias from the
        ' constructor's FROM clause.
        Return New SearchCondition().StartsWith("TM1.[SalutationName]", strSalute)
    End Function
End Class
End Namespace
