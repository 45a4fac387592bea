Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwUsersByExactUserNameDataAdapter

        Function FillPage(ByVal dataSet As vwUsersByExactUserNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwUsersByExactUserNameDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strUserName As String) As Integer
        ''' <summary>
        ''' strUserName is the only search value; GetRecordCount takes it alone, so count and page
        ''' use one argument. Typed and untyped Fill overloads resolve on the argument's declared
        ''' type.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwUsersByExactUserNameDataSet, ByVal strUserName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwUsersByExactUserNameDataSet, ByVal strUserName As String) As Integer
        Property Filter() As String

    End Interface 'IvwUsersByExactUserNameDataAdapter 
End Namespace
