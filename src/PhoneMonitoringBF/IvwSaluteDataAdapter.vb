Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwSaluteDataAdapter

        Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwSaluteDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strSalute As String) As Integer
        ''' <summary>
        ''' strSalute is the only search value, shared by GetRecordCount and both search fills.
        ''' Declare the argument as vwSaluteDataSet to reach the typed overloads.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String) As Integer
        Property Filter() As String

    End Interface 'IvwSaluteDataAdapter 
End Namespace
