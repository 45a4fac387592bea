Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwcSuburbsDataAdapter

        Function FillPage(ByVal dataSet As vwcSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwcSuburbsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strSuburb As String) As Integer
        ''' <summary>
        ''' strSuburb is the only search value; the rows found carry only SuburbID. This interface
        ''' comes from GetvwcSuburbsDataAdapter; GetvwSuburbsDataAdapter returns IvwSuburbsDataAdapter.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwcSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwcSuburbsDataSet, ByVal strSuburb As String) As Integer
        Property Filter() As String

    End Interface 'IvwcSuburbsDataAdapter 
End Namespace
