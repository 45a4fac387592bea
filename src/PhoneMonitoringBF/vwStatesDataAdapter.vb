Namespace PhoneMonitoringBF

''' <summary>
''' Finds states by name, in name order.
''' </summary>
Public Class vwStatesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwStatesDataAdapter

    Public Sub New()
        ' The column names, the select list and the xStatesDataTable columns all list StateID and
        ' then StateName. The ORDER BY adds StateID after the name, so rows with equal names keep
        ' a fixed order across pages. The NOLOCK hint lets uncommitted rows be read.
        MyBase.New("xStates", New String() {"StateID", "StateName"}, "TM1.[StateID], TM1.[StateName]", "[xStates] TM1 WITH (NOLOCK)", "TM1.[StateName], TM1.[StateID]")
    End Sub

    ''' <summary>
    ''' Filter is overridden only so the Implements clause sits on a member of this class, and it
    ''' forwards to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwStatesDataAdapter.Filter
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
    Public Overloads Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwStatesDataSet) As Integer Implements IvwStatesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' This override and Fill below only forward to the base. They give the interface's DataSet
    ''' overloads a member declared here.
    ''' </summary>
    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwStatesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strName matches the start of the state's name; an empty one matches every state.
    ''' </summary>
    Public Function GetRecordCount(ByVal strName As String) As Integer Implements IvwStatesDataAdapter.GetRecordCount
        ' The count shares Search with the filtered FillPage and Fill, so it agrees with the rows
        ' they return.
        Return CountRows(Search(strName))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strName), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwStatesDataSet, ByVal strName As String) As Integer Implements IvwStatesDataAdapter.Fill
        ' Fill makes the same FillRows call as FillPage with startRow 0 and maxRows -1.
        Return FillRows(dataSet, Search(strName), 0, -1)
    End Function

    Private Shared Function Search(ByVal strName As String) As SearchCondition
        ' Only StateName is searched. The column text depends on the TM1 alias set in the
        ' constructor.
        Return New SearchCondition().StartsWith("TM1.[StateName]", strName)
    End Function
End Class
End Namespace
