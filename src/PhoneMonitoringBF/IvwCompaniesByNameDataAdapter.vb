Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwCompaniesByNameDataAdapter

        Function FillPage(ByVal dataSet As vwCompaniesByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwCompaniesByNameDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strCompanyName As String) As Integer
        ''' <summary>
        ''' Only strCompanyName narrows this search; GetRecordCount takes the same single value.
        ''' Pass a vwCompaniesByNameDataSet variable to reach the typed overload rather than the
        ''' DataSet one.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCompaniesByNameDataSet, ByVal strCompanyName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwCompaniesByNameDataSet, ByVal strCompanyName As String) As Integer
        Property Filter() As String

    End Interface 'IvwCompaniesByNameDataAdapter 
End Namespace
