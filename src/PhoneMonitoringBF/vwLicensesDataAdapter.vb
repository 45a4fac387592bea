Namespace PhoneMonitoringBF

''' <summary>
''' Finds stored licence values by key and value, in key order. It checks no licence.
''' </summary>
Public Class vwLicensesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwLicensesDataAdapter

    ''' <summary>
    ''' The arguments are, in order: the table name, the column names, the select list, the FROM
    ''' clause and the ORDER BY. The column names match the select list and the xLicensesDataTable
    ''' columns, in the same order. Search refers to the alias TM1, so that alias must stay as it is
    ''' here. The SQL Server NOLOCK hint reads without shared locks, so uncommitted rows can show
    ''' up.
    ''' </summary>
    Public Sub New()
        MyBase.New("xLicenses", New String() {"LicenseKey", "LicenseValue"}, "TM1.[LicenseKey], TM1.[LicenseValue]",
                   "[xLicenses] TM1 WITH (NOLOCK)", "TM1.[LicenseKey]")
    End Sub

    ''' <summary>
    ''' Filter is overridden only so this class can carry the Implements clause, since Visual Basic
    ''' maps interface members only to members declared here. Both accessors just pass through to
    ''' the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwLicensesDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The vwLicensesDataSet argument widens to DataSet. Through MyBase it reaches the base DataSet
    ''' overload directly and skips this class's override.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLicensesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwLicensesDataSet) As Integer Implements IvwLicensesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' This override, like the plain Fill below, only forwards so the interface's DataSet overload
    ''' has a member here to bind to.
    ''' </summary>
    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLicensesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwLicensesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strKey and strValue match the start of the key and of the value; an empty one leaves its
    ''' column out.
    ''' </summary>
    Public Function GetRecordCount(ByVal strKey As String, ByVal strValue As String) As Integer Implements IvwLicensesDataAdapter.GetRecordCount
        ' The count is built from the same Search as FillPage and Fill. It therefore counts the
        ' same rows those methods page through.
        Return CountRows(Search(strKey, strValue))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLicensesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strKey, strValue), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String) As Integer Implements IvwLicensesDataAdapter.Fill
        ' Fill is FillRows starting at row 0 with maxRows -1. It makes the same call as
        ' FillPage(dataSet, strKey, strValue, 0, -1).
        Return FillRows(dataSet, Search(strKey, strValue), 0, -1)
    End Function

    Private Shared Function Search(ByVal strKey As String, ByVal strValue As String) As SearchCondition
        ' Each StartsWith returns the condition, so both prefixes go onto one SearchCondition. The
        ' column texts use the TM1 alias from the constructor's FROM clause.
        Return New SearchCondition().StartsWith("TM1.[LicenseKey]", strKey).StartsWith("TM1.[LicenseValue]", strValue)
    End Function
End Class
End Namespace
