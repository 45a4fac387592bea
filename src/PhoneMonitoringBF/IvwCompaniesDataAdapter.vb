' Defines a search-only contract for company view data: fills and pages with no criteria, a
' five-criteria search offered as a count, a paged fill and a full fill, and a Filter string. It
' has no Update, so it gives no way to write changes back.
Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwCompaniesDataAdapter

        Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwCompaniesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer
        ''' <summary>
        ''' The criteria come in the same order as in GetRecordCount, followed by startRow and
        ''' maxRows. Pass identical criteria to both when the count should describe these pages.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer
        ''' <summary>
        ''' Filter is readable and writable on the adapter rather than passed with each call, so its
        ''' value belongs to the adapter instance and not to any one call.
        ''' </summary>
        Property Filter() As String

    End Interface 'IvwCompaniesDataAdapter 
End Namespace
