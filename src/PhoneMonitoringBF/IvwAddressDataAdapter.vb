Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwAddressDataAdapter

        Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwAddressDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal intCompanyID As Integer) As Integer
        ''' <summary>
        ''' intCompanyID is an Integer while companyID on ICompanyTradeAsDataAdapter is Long, so
        ''' passing the same ID to both needs a narrowing conversion here.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer) As Integer
        Property Filter() As String

    End Interface 'IvwAddressDataAdapter 
End Namespace
