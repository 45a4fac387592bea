Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwCountriesDataAdapter

        ''' <summary>
        ''' Typed and untyped overloads resolve on the argument's declared type.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwCountriesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer
        ''' <summary>
        ''' strCode precedes strName, both Strings, so a positional swap compiles silently. The
        ''' count, page and full search share this order.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String) As Integer
        Property Filter() As String

    End Interface 'IvwCountriesDataAdapter 
End Namespace
