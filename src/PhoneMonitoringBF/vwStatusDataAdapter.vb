Namespace PhoneMonitoringBF

''' <summary>
''' Finds status values by name, in name order.
''' </summary>
Public Class vwStatusDataAdapter
    Inherits SearchDataAdapter
    Implements IvwStatusDataAdapter

    Public Sub New()
        ' The arguments are the table name, the column names, the select list, the FROM clause and
        ' the ORDER BY. StatusID after the name keeps rows with equal names in a fixed order from
        ' page to page. The NOLOCK hint reads without shared locks, so uncommitted rows may
        ' appear.
        MyBase.New("xStatus", New String() {"StatusID", "StatusName"}, "TM1.[StatusID], TM1.[StatusName]",
                   "[xStatus] TM1 WITH (NOLOCK)", "TM1.[StatusName], TM1.[StatusID]")
    End Sub

    ''' <summary>
    ''' Filter is overridden only to carry the Implements clause, and both accessors pass through to
    ''' the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwStatusDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The typed argument widens to DataSet. MyBase reaches the base overload directly and skips
    ''' this class's override.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatusDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwStatusDataSet) As Integer Implements IvwStatusDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' This override and Fill below only forward to the base, so the interface's DataSet overloads
    ''' have members declared here to bind to.
    ''' </summary>
    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatusDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwStatusDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strStatus matches the start of the status name; an empty one matches every status.
    ''' </summary>
    Public Function GetRecordCount(ByVal strStatus As String) As Integer Implements IvwStatusDataAdapter.GetRecordCount
        ' The count is built from the same Search as the filtered FillPage and Fill. It therefore
        ' counts exactly the rows they page through.
        Return CountRows(Search(strStatus))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatusDataAdapter.FillPage
        Return FillRows(dataSet, Search(strStatus), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String) As Integer Implements IvwStatusDataAdapter.Fill
        ' This is the same call as FillPage(dataSet, strStatus, 0, -1).
        Return FillRows(dataSet, Search(strStatus), 0, -1)
    End Function

    Private Shared Function Search(ByVal strStatus As String) As SearchCondition
        ' Only StatusName is searched. The column text relies on the TM1 alias from the
        ' constructor's FROM clause, so renaming the alias there breaks this condition.
        Return New SearchCondition().StartsWith("TM1.[StatusName]", strStatus)
    End Function
End Class
End Namespace
