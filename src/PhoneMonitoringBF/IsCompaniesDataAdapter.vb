Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IsCompaniesDataAdapter

        ''' <summary>
        ''' Overloads resolve on declared type: a variable typed DataSet selects the untyped
        ''' FillPage even when it holds an sCompaniesDataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As sCompaniesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer
        ''' <summary>
        ''' GetRecordCount takes strCode and strName in the same order as this search; keep the
        ''' values identical when sizing pages.
        ''' </summary>
        Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String) As Integer
        Property Filter() As String

    End Interface 'IsCompaniesDataAdapter 
End Namespace
