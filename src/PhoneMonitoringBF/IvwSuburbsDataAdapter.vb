Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwSuburbsDataAdapter

        Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwSuburbsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strSuburb As String) As Integer
        ''' <summary>
        ''' strSuburb is the only search value. This interface comes from GetvwSuburbsDataAdapter;
        ''' GetvwcSuburbsDataAdapter on the factory returns a different one.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String) As Integer
        Property Filter() As String

    End Interface 'IvwSuburbsDataAdapter 
End Namespace
