Namespace PhoneMonitoringBF

''' <summary>
''' Finds configuration values by key, value and PC, in key order.
''' </summary>
Public Class vwConfigurationsDataAdapter
    Inherits SearchDataAdapter
    Implements IvwConfigurationsDataAdapter

    Public Sub New()
        ' The column names, the select list and xConfigurationsDataTable list the same three
        ' columns in one order, and Search's column names use the TM1 alias set here. WITH
        ' (NOLOCK) reads without shared locks, so rows from uncommitted work can appear. Rows are
        ' ordered by key alone, with no second column to settle ties.
        MyBase.New("xConfigurations", New String() {"ConfigurationKey", "ConfigurationValue", "ConfigurationPC"}, "TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC]",
                   "[xConfigurations] TM1 WITH (NOLOCK)", "TM1.[ConfigurationKey]")
    End Sub

    ''' <summary>
    ''' Overridden only so the interface's Filter binds here; get and set pass straight to the base
    ''' class.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwConfigurationsDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    Public Overloads Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
        ' MyBase matters here: Me.FillPage with a vwConfigurationsDataSet would pick this same
        ' overload again and recurse without end.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwConfigurationsDataSet) As Integer Implements IvwConfigurationsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' Declared only so the interface's DataSet-typed FillPage binds here; the body is the base
    ''' call unchanged.
    ''' </summary>
    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwConfigurationsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strKey, strValue and strPC match the start of the key, the value and the PC; an empty one
    ''' leaves its column out.
    ''' </summary>
    Public Function GetRecordCount(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer Implements IvwConfigurationsDataAdapter.GetRecordCount
        ' Uses the same Search as the filtered FillPage and Fill, so equal arguments give a count
        ' that matches the rows those calls fill, barring changes between calls.
        Return CountRows(Search(strKey, strValue, strPC))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
        Return FillRows(dataSet, Search(strKey, strValue, strPC), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer Implements IvwConfigurationsDataAdapter.Fill
        ' Takes the filtered FillPage's path with startRow 0 and maxRows -1.
        Return FillRows(dataSet, Search(strKey, strValue, strPC), 0, -1)
    End Function

    ''' <summary>
    ''' Builds a fresh SearchCondition on each call, so nothing from one search carries into the
    ''' next.
    ''' </summary>
    Private Shared Function Search(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As SearchCondition
        Return New SearchCondition().StartsWith("TM1.[ConfigurationKey]", strKey).StartsWith("TM1.[ConfigurationValue]", strValue).StartsWith("TM1.[ConfigurationPC]", strPC)
    End Function
End Class
End Namespace
