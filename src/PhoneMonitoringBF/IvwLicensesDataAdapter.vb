Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwLicensesDataAdapter

        Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwLicensesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strKey As String, ByVal strValue As String) As Integer
        ''' <summary>
        ''' strKey and strValue are adjacent Strings, so swapping them compiles; named arguments
        ''' guard the order. GetRecordCount takes the same pair in the same order.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String) As Integer
        Property Filter() As String

    End Interface 'IvwLicensesDataAdapter 
End Namespace
