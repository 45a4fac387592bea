Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwCompanyTypeByBlnShowDataAdapter

        Function FillPage(ByVal dataSet As vwCompanyTypeByBlnShowDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwCompanyTypeByBlnShowDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal blnShow As Boolean) As Integer
        ''' <summary>
        ''' blnShow is a Boolean and cannot be Nothing, so each search asks for True or False; only
        ''' the Fill and FillPage forms without search values omit it.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCompanyTypeByBlnShowDataSet, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwCompanyTypeByBlnShowDataSet, ByVal blnShow As Boolean) As Integer
        Property Filter() As String

    End Interface 'IvwCompanyTypeByBlnShowDataAdapter 
End Namespace
