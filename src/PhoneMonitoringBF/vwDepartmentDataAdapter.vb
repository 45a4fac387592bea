Namespace PhoneMonitoringBF

''' <summary>
''' Finds departments by code, name and active flag, in name order.
''' </summary>
Public Class vwDepartmentDataAdapter
    Inherits SearchDataAdapter
    Implements IvwDepartmentDataAdapter

    Public Sub New()
        ' The name list, the select list and xDepartmentDataTable give the same four columns in
        ' the same order. Sorting by name and then DepartmentID keeps equal names in a stable
        ' order across pages. NOLOCK reads skip shared locks, so uncommitted rows can appear.
        MyBase.New("xDepartment", New String() {"DepartmentID", "DepartmentCode", "DepartmentName", "DepartmentIsActive"},
                   "TM1.[DepartmentID], TM1.[DepartmentCode], TM1.[DepartmentName], TM1.[DepartmentIsActive]",
                   "[xDepartment] TM1 WITH (NOLOCK)",
                   "TM1.[DepartmentName], TM1.[DepartmentID]")
    End Sub

    ''' <summary>
    ''' Present only to bind the interface's Filter; both accessors pass to the base class.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwDepartmentDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    Public Overloads Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentDataAdapter.FillPage
        ' MyBase keeps this overload from calling itself: Me.FillPage with a vwDepartmentDataSet
        ' would resolve to this overload again.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwDepartmentDataSet) As Integer Implements IvwDepartmentDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentDataAdapter.FillPage
        ' Binds the interface's DataSet-typed FillPage; the body is just the base call.
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwDepartmentDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strCode and strName match the start of the department's code and name; an empty one matches
    ''' every department. blnIsActive matches the active flag.
    ''' </summary>
    Public Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal blnIsActive As Boolean) As Integer Implements IvwDepartmentDataAdapter.GetRecordCount
        ' Built from the same Search as the filtered FillPage and Fill, so with equal arguments
        ' the count matches what they load, barring changes between calls.
        Return CountRows(Search(strCode, strName, blnIsActive))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentDataAdapter.FillPage
        Return FillRows(dataSet, Search(strCode, strName, blnIsActive), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String, ByVal blnIsActive As Boolean) As Integer Implements IvwDepartmentDataAdapter.Fill
        ' Runs the filtered FillPage with startRow 0 and maxRows -1.
        Return FillRows(dataSet, Search(strCode, strName, blnIsActive), 0, -1)
    End Function

    ''' <summary>
    ''' blnIsActive is a plain Boolean, so every call passes True or False and no argument value
    ''' stands for either state. The condition's column names use the TM1 alias from the
    ''' constructor.
    ''' </summary>
    Private Shared Function Search(ByVal strCode As String, ByVal strName As String, ByVal blnIsActive As Boolean) As SearchCondition
        Return New SearchCondition().StartsWith("TM1.[DepartmentCode]", strCode) _
            .StartsWith("TM1.[DepartmentName]", strName) _
            .Equal("TM1.[DepartmentIsActive]", blnIsActive)
    End Function
End Class
End Namespace
