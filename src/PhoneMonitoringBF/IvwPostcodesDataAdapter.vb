Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwPostcodesDataAdapter

        Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwPostcodesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strPostcodeNumber As String) As Integer
        ''' <summary>
        ''' Because strPostcodeNumber is a String, any leading zeros the caller supplies are passed
        ''' unchanged; converting from an Integer first would drop them, turning 0800 into 800.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String) As Integer
        Property Filter() As String

    End Interface 'IvwPostcodesDataAdapter 
End Namespace
