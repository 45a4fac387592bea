Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwcContactsDataAdapter

        Function FillPage(ByVal dataSet As vwcContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwcContactsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal intCompanyID As Long) As Integer
        ''' <summary>
        ''' intCompanyID, a Long despite its prefix, is the only search value; GetRecordCount takes
        ''' it alone.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwcContactsDataSet, ByVal intCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwcContactsDataSet, ByVal intCompanyID As Long) As Integer
        Property Filter() As String

    End Interface 'IvwcContactsDataAdapter 
End Namespace
