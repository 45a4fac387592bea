Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwCompanyInfoContactsDataAdapter

        Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer
        ''' <summary>
        ''' intCompanyID is an Integer, so a Long company ID needs narrowing; values above
        ''' Integer.MaxValue (2147483647) throw OverflowException on conversion. blnActive always
        ''' carries True or False.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer
        Property Filter() As String

    End Interface 'IvwCompanyInfoContactsDataAdapter 
End Namespace
