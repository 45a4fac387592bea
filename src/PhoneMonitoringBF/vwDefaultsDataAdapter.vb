Namespace PhoneMonitoringBF

''' <summary>
''' Finds defaults by key, in key order.
''' </summary>
Public Class vwDefaultsDataAdapter
    Inherits SearchDataAdapter
    Implements IvwDefaultsDataAdapter

    Public Sub New()
        ' The three column names, the select list and xDefaultsDataTable agree in order. Ordering
        ' by key and then DefaultID settles ties between equal keys. With NOLOCK, uncommitted rows
        ' can be read.
        MyBase.New("xDefaults", New String() {"DefaultID", "DefaultKey", "DefaultValue"}, "TM1.[DefaultID], TM1.[DefaultKey], TM1.[DefaultValue]",
                   "[xDefaults] TM1 WITH (NOLOCK)", "TM1.[DefaultKey], TM1.[DefaultID]")
    End Sub

    ''' <summary>
    ''' Re-declared only to bind the interface's Filter; the base class holds the behavior.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwDefaultsDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    Public Overloads Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        ' Calling Me.FillPage here would choose this overload again and recurse; MyBase reaches
        ' the base version directly.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwDefaultsDataSet) As Integer Implements IvwDefaultsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        ' Exists only for the interface's DataSet-typed FillPage and adds nothing to the base
        ' call.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwDefaultsDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strKey matches the start of the default's key; an empty one matches every default.
    ''' </summary>
    Public Function GetRecordCount(ByVal strKey As String) As Integer Implements IvwDefaultsDataAdapter.GetRecordCount
        ' Uses the same Search as the filtered FillPage and Fill, so for an equal strKey the count
        ' lines up with their rows, barring changes between calls.
        Return CountRows(Search(strKey))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        Return FillRows(dataSet, Search(strKey), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String) As Integer Implements IvwDefaultsDataAdapter.Fill
        ' Makes the filtered FillPage's call with startRow 0 and maxRows -1.
        Return FillRows(dataSet, Search(strKey), 0, -1)
    End Function

    Private Shared Function Search(ByVal strKey As String) As SearchCondition
        ' Sets one condition, on DefaultKey only, so DefaultValue is never searched. The column
        ' name uses the constructor's TM1 alias.
        Return New SearchCondition().StartsWith("TM1.[DefaultKey]", strKey)
    End Function
End Class
End Namespace
