Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwConfigurationsDataAdapter

        Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwConfigurationsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer
        ''' <summary>
        ''' strKey, strValue and strPC are three adjacent Strings, so a positional mix-up compiles
        ''' silently; named arguments make the intent checkable. GetRecordCount takes them in the
        ''' same order.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer
        Property Filter() As String

    End Interface 'IvwConfigurationsDataAdapter 
End Namespace
