Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwDefaultsDataAdapter

        Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwDefaultsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strKey As String) As Integer
        ''' <summary>
        ''' strKey is the only search value here, whereas IvwLicensesDataAdapter and
        ''' IvwConfigurationsDataAdapter also take strValue; check the argument count when switching
        ''' adapters.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String) As Integer
        Property Filter() As String

    End Interface 'IvwDefaultsDataAdapter 
End Namespace
