Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwStatusDataAdapter

        Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwStatusDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strStatus As String) As Integer
        ''' <summary>
        ''' strStatus is the only search value; the count and both search fills take it alone. Typed
        ''' and untyped overloads resolve on the argument's declared type.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String) As Integer
        Property Filter() As String

    End Interface 'IvwStatusDataAdapter 
End Namespace
