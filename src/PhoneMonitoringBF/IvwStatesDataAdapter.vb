Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwStatesDataAdapter

        Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwStatesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strName As String) As Integer
        ''' <summary>
        ''' strName is the sole search value for count, page and full search. A DataSet-typed
        ''' argument selects the untyped Fill and FillPage instead.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwStatesDataSet, ByVal strName As String) As Integer
        Property Filter() As String

    End Interface 'IvwStatesDataAdapter 
End Namespace
