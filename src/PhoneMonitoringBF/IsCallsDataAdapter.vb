Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IsCallsDataAdapter

        Function FillPage(ByVal dataSet As sCallsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As sCallsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal dtCallStartDate As Date, ByVal dtCallEndDate As Date, ByVal strCompanyName As String) As Integer
        ''' <summary>
        ''' Date is a value type, so neither bound can be Nothing; passing Nothing sends
        ''' Date.MinValue. The count, page and full search share the same three criteria in the same
        ''' order.
        ''' </summary>
        Function FillPage(ByVal dataSet As sCallsDataSet, ByVal dtCallStartDate As Date, ByVal dtCallEndDate As Date, ByVal strCompanyName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As sCallsDataSet, ByVal dtCallStartDate As Date, ByVal dtCallEndDate As Date, ByVal strCompanyName As String) As Integer
        Property Filter() As String

    End Interface 'IsCallsDataAdapter 
End Namespace
