Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwDepartmentDataAdapter

        Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwDepartmentDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal blnIsActive As Boolean) As Integer
        ''' <summary>
        ''' strCode and strName are adjacent Strings, so swapping them compiles; blnIsActive always
        ''' carries True or False. GetRecordCount takes the same three values in the same order.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String, ByVal blnIsActive As Boolean) As Integer
        Property Filter() As String

    End Interface 'IvwDepartmentDataAdapter 
End Namespace
