Namespace PhoneMonitoringBF

''' <summary>
''' Finds privileges by description, in description order.
''' </summary>
Public Class vwPrivilegesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwPrivilegesDataAdapter

    Public Sub New()
        ' The column names, the select list and the xPrivilegesDataTable columns all use the same
        ' three columns in the same order. The ORDER BY adds PrivilegeID after the description, so
        ' equal descriptions keep a fixed order across pages. The NOLOCK hint allows uncommitted
        ' rows to be read.
        MyBase.New("xPrivileges", New String() {"PrivilegeID", "PrivilegeLevel", "PrivilegeDescription"},
                   "TM1.[PrivilegeID], TM1.[PrivilegeLevel], TM1.[PrivilegeDescription]",
                   "[xPrivileges] TM1 WITH (NOLOCK)",
                   "TM1.[PrivilegeDescription], TM1.[PrivilegeID]")
    End Sub

    ''' <summary>
    ''' Filter is overridden only so the Implements clause can sit on a member of this class, and
    ''' both accessors forward to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwPrivilegesDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The typed argument widens to DataSet. MyBase sends it to the base overload and skips this
    ''' class's override.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPrivilegesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwPrivilegesDataSet) As Integer Implements IvwPrivilegesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' This override and Fill below only forward to the base. They exist to bind the interface's
    ''' DataSet overloads.
    ''' </summary>
    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPrivilegesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwPrivilegesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strDescription matches the start of the privilege's description; an empty one matches every
    ''' privilege.
    ''' </summary>
    Public Function GetRecordCount(ByVal strDescription As String) As Integer Implements IvwPrivilegesDataAdapter.GetRecordCount
        ' The count shares Search with the filtered FillPage and Fill, so it counts the rows they
        ' return.
        Return CountRows(Search(strDescription))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwPrivilegesDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPrivilegesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strDescription), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwPrivilegesDataSet, ByVal strDescription As String) As Integer Implements IvwPrivilegesDataAdapter.Fill
        ' Fill makes the same FillRows call as FillPage with startRow 0 and maxRows -1.
        Return FillRows(dataSet, Search(strDescription), 0, -1)
    End Function

    Private Shared Function Search(ByVal strDescription As String) As SearchCondition
        ' Only the description is searched, and PrivilegeLevel takes no part in matching. The
        ' column text depends on the TM1 alias from the constructor.
        Return New SearchCondition().StartsWith("TM1.[PrivilegeDescription]", strDescription)
    End Function
End Class
End Namespace
